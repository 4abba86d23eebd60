' Stands in for the Lanletra client library (also called Newtin), its sign-in service and the
' center's server behind it. The server's work is done in-process on an SQLite database
' (Mono.Data.Sqlite) made from Lanletra.sql when its file does not exist yet. Settings come from
' Lanletra.settings in the stubs folder beside the program; an environment variable
' LANLETRA_<KEY> overrides each of them.

''' <summary>
''' One client object, shared by every caller through AppData.m_Lanletra. GetCommand and GetSqlDs
''' run on worker threads, so every database call holds one lock.
''' </summary>
Public Class Lanletra

    Public web_host As String = ""
    Public web_port As Integer = 0
    Public account As String = ""
    Public password As String = ""

    Private Shared m_Lock As New Object

    ' A lock lasts ten minutes unless refreshed.
    Private Const LOCK_MINUTES As Integer = 10

    Public Sub New()
    End Sub

    Public Sub New(ByVal szHost As String, ByVal nPort As Short, ByVal szAccount As String, ByVal szPassword As String)
        Me.web_host = szHost
        Me.web_port = nPort
        Me.account = szAccount
        Me.password = szPassword
    End Sub

    ''' <summary>
    ''' The environment variable LANLETRA_KEY first, else the key's line in Lanletra.settings.
    ''' </summary>
    Private Shared Function Setting(ByVal szKey As String) As String
        Dim szValue As String = Environment.GetEnvironmentVariable("LANLETRA_" & szKey.ToUpper)
        If szValue IsNot Nothing Then Return szValue
        For Each szLine As String In System.IO.File.ReadAllLines(StubPath("Lanletra.settings"))
            If szLine.StartsWith(szKey & "=") Then Return szLine.Substring(szKey.Length + 1).Trim
        Next
        Return ""
    End Function

    ' A relative file name is taken from the stubs folder beside the program.
    Private Shared Function StubPath(ByVal szFile As String) As String
        Return System.IO.Path.Combine(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stubs"), szFile)
    End Function

    ' Opens the database, loading Lanletra.sql into it when the file is new. Call holding m_Lock.
    Private Shared Function Open() As Mono.Data.Sqlite.SqliteConnection
        Dim szFile As String = StubPath(Setting("database"))
        Dim bNew As Boolean = Not System.IO.File.Exists(szFile)
        Dim CN As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & szFile)
        CN.Open()
        If bNew Then
            Using CMD As New Mono.Data.Sqlite.SqliteCommand(System.IO.File.ReadAllText(StubPath("Lanletra.sql")), CN)
                CMD.ExecuteNonQuery()
            End Using
        End If
        Return CN
    End Function

    ' Runs one statement with @0, @1 ... bound to the values given.
    Private Shared Function Run(ByVal CN As Mono.Data.Sqlite.SqliteConnection, ByVal szSQL As String, ByVal ParamArray Values() As Object) As Object
        Using CMD As New Mono.Data.Sqlite.SqliteCommand(szSQL, CN)
            For I As Integer = 0 To Values.Length - 1
                CMD.Parameters.AddWithValue("@" & I, Values(I))
            Next
            If szSQL.StartsWith("SELECT") Then Return CMD.ExecuteScalar()
            Return CMD.ExecuteNonQuery()
        End Using
    End Function

    '=== sign-in ===

    Public Function LiveUpdate() As String
        Return "WEB"
    End Function

    ''' <summary>
    ''' Fills host, port, account and password from the settings and opens the database; returns
    ''' "OK" or the error text.
    ''' </summary>
    Public Function LoginFromWeb(ByVal szAppName As String) As String
        Try
            Me.web_host = Setting("host")
            Me.web_port = CInt(Setting("port"))
            Me.account = Setting("account")
            Me.password = Setting("password")
            SyncLock m_Lock
                Open().Dispose()
            End SyncLock
        Catch ex As Exception
            Return "Login failed: " & ex.Message
        End Try
        Return "OK"
    End Function

    Public Shared Function ParsleyEx(ByVal szHost As String, ByVal nPort As Integer, ByRef szPort As String) As Boolean
        szPort = nPort.ToString
        Return True
    End Function

    ' The compression library it fetched is used by nothing else.
    Public Sub GetDLLEx(ByVal szFile As String, ByVal szWebPath As String)
    End Sub

    ' A page is a file of the stubs folder with the path's file name.
    Public Function GetPage(ByVal szPath As String) As String
        Return System.IO.File.ReadAllText(StubPath(System.IO.Path.GetFileName(szPath)))
    End Function

    '=== SQL ===

    ''' <summary>
    ''' Runs a T-SQL batch: one DataTable per statement that returns rows, EXEC of the GS_
    ''' procedures done in code. Nothing on any failure.
    ''' </summary>
    Public Function GetSqlDs(ByVal szSQL As String, ByVal bFlag As Boolean) As DataSet
        Dim DS As New DataSet
        szSQL = System.Text.RegularExpressions.Regex.Replace(szSQL, "WITH \(NOLOCK,? ?INDEX\(\w+\)\)|\(NOLOCK\)", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        szSQL = System.Text.RegularExpressions.Regex.Replace(szSQL, "GetDate\(\)", "datetime('now','localtime')", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Try
            SyncLock m_Lock
                Using CN As Mono.Data.Sqlite.SqliteConnection = Open()
                    ' Statements end at a ";" outside quotes.
                    For Each szStatement As String In System.Text.RegularExpressions.Regex.Split(szSQL, ";(?=(?:[^']*'[^']*')*[^']*$)")
                        szStatement = szStatement.Trim
                        If szStatement.Length = 0 Then Continue For
                        Dim DT As New DataTable
                        If szStatement.ToUpper.StartsWith("EXEC ") Then
                            DT = Me.Exec(CN, szStatement)
                        Else
                            Call New Mono.Data.Sqlite.SqliteDataAdapter(szStatement, CN).Fill(DT)
                        End If
                        If DT.Columns.Count > 0 Then DS.Tables.Add(DT)
                    Next
                End Using
            End SyncLock
        Catch ex As Exception
            Return Nothing
        End Try
        Return DS
    End Function

    ''' <summary>
    ''' GS_PostGridSelection (account, member_id, st, co, grid, birth, death [, remark|NULL]),
    ''' GS_PostQMGridSelection (the same with the gridlet after the grid) and GS_DeleteGridSelection
    ''' (account, member code, st, co, 'A'). One row: grid, result (1 = done), message.
    ''' </summary>
    Private Function Exec(ByVal CN As Mono.Data.Sqlite.SqliteConnection, ByVal szStatement As String) As DataTable
        Dim M As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(szStatement, "^EXEC\s+(\w+)\s*(.*)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        Dim A As New ArrayList
        For Each MA As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(M.Groups(2).Value, "'((?:[^']|'')*)'|([^,\s]+)")
            If MA.Groups(1).Success Then
                A.Add(MA.Groups(1).Value.Replace("''", "'"))
            ElseIf MA.Value.ToUpper = "NULL" Then
                A.Add(Nothing)
            Else
                A.Add(MA.Value)
            End If
        Next
        Dim DT As New DataTable
        DT.Columns.Add("grid")
        DT.Columns.Add("result", GetType(Integer))
        DT.Columns.Add("message")
        Dim szProc As String = M.Groups(1).Value.ToUpper
        If szProc = "GS_DELETEGRIDSELECTION" Then
            Const IN_COUNTY As String = " WHERE [member_id] IN (SELECT [member_id] FROM [Members] WHERE [code]=@0) AND [polygon] IN (SELECT [polygon] FROM [Polygons] WHERE [st]=@1 AND [co]=@2)"
            Run(CN, "DELETE FROM [Member_Polygon_Remarks]" & IN_COUNTY, A(1), A(2), A(3))
            Dim nDeleted As Object = Run(CN, "DELETE FROM [Polygon_Members]" & IN_COUNTY, A(1), A(2), A(3))
            DT.Rows.Add("", 1, String.Format("{0} grid selections deleted", nDeleted))
            Return DT
        End If
        If szProc = "GS_POSTGRIDSELECTION" Then A.Insert(5, "255")
        If szProc <> "GS_POSTQMGRIDSELECTION" And szProc <> "GS_POSTGRIDSELECTION" Then Throw New Exception("Unknown procedure " & szProc)
        ' A: account, member_id, st, co, grid, gridlet, birth, death [, remark]
        Dim oPolygon As Object = Run(CN, "SELECT [polygon] FROM [Polygons] WHERE [st]=@0 AND [co]=@1 AND [name]=@2", A(2), A(3), A(4))
        If oPolygon Is Nothing Then
            DT.Rows.Add(A(4), 0, String.Format("Grid {0} not found", A(4)))
            Return DT
        End If
        Run(CN, "INSERT OR REPLACE INTO [Polygon_Members] ([polygon],[member_id],[gridlet],[birth],[death]) VALUES (@0,@1,@2,@3,@4)", _
            oPolygon, CInt(A(1)), CInt(A(5)), DateTime.Parse(A(6), Globalization.CultureInfo.InvariantCulture), DateTime.Parse(A(7), Globalization.CultureInfo.InvariantCulture))
        If A.Count > 8 AndAlso A(8) Is Nothing Then
            Run(CN, "DELETE FROM [Member_Polygon_Remarks] WHERE [polygon]=@0 AND [member_id]=@1", oPolygon, CInt(A(1)))
        ElseIf A.Count > 8 Then
            Run(CN, "INSERT OR REPLACE INTO [Member_Polygon_Remarks] ([polygon],[member_id],[remark]) VALUES (@0,@1,@2)", oPolygon, CInt(A(1)), A(8))
        End If
        DT.Rows.Add(A(4), 1, "")
        Return DT
    End Function

    '=== locks, owned by the account until they expire ===

    Public Function Lock_Add(ByVal szLock As String, ByRef szInfo As String) As Boolean
        Return Me.Lock(szLock, szInfo)
    End Function

    Public Function Lock_Refresh(ByVal szLock As String, ByRef szWho As String) As Boolean
        Return Me.Lock(szLock, szWho)
    End Function

    Public Function Lock_Delete(ByVal szLock As String, ByRef szInfo As String) As Boolean
        SyncLock m_Lock
            Using CN As Mono.Data.Sqlite.SqliteConnection = Open()
                Run(CN, "DELETE FROM [Locks] WHERE [lock]=@0 AND [owner]=@1", szLock, Me.account)
            End Using
        End SyncLock
        Return True
    End Function

    ' Takes or extends the lock unless another account holds it unexpired; szWho gets the holder.
    Private Function Lock(ByVal szLock As String, ByRef szWho As String) As Boolean
        SyncLock m_Lock
            Using CN As Mono.Data.Sqlite.SqliteConnection = Open()
                Run(CN, "DELETE FROM [Locks] WHERE [expires]<@0", Now.Ticks)
                Dim oOwner As Object = Run(CN, "SELECT [owner] FROM [Locks] WHERE [lock]=@0 AND [owner]<>@1", szLock, Me.account)
                If oOwner IsNot Nothing Then
                    szWho = String.Format("Locked by {0}", oOwner)
                    Return False
                End If
                Run(CN, "INSERT OR REPLACE INTO [Locks] ([lock],[owner],[expires]) VALUES (@0,@1,@2)", szLock, Me.account, Now.AddMinutes(LOCK_MINUTES).Ticks)
            End Using
        End SyncLock
        szWho = ""
        Return True
    End Function

End Class
