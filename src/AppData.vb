' Holds the application's session state. This covers the active server connection and its Lanletra
' client, the server list and account kept in an INI file beside the executable, and settings
' parsed from INI text supplied by the server. It also holds per-member county count lookups.
' SetConnectionInfo is the only method that writes m_ConnectionInfo and it rebuilds m_Lanletra
' each time. SwitchToMigrationServer saves the current connection before moving to the migration
' host, and SwitchToMainServer restores it, so the two are meant to be called in that order as a
' pair. The migration helpers, Gridlets and GET_SQL_MEMBER_GRIDS only see server settings once
' LOAD_LANLETRA_INI has run.
Option Strict On


Public Class AppData

    ''' <summary>
    ''' The active connection. It is private and changed only through SetConnectionInfo, and the
    ''' Server* properties read it.
    ''' </summary>
    Private m_ConnectionInfo As New ConnectionInfo
    Public m_Lanletra As Lanletra = Nothing

    ''' <summary>
    ''' A saved copy of the main connection, held while the migration server is active.
    ''' SwitchToMainServer resets it to a blank ConnectionInfo.
    ''' </summary>
    Private m_ConnectionInfoMainServer As New ConnectionInfo
    Public m_szThisEXEName As String = ""
    Public m_szVersion As String = ""
    Public m_szVersionOnServer As String = ""
    Public m_szDisclaimer As String = String.Empty
    Public m_bOrthosEnabled As Boolean = False
    Public m_Ortho_Adjustments As New COrthoAdjustments
    Public m_szOrthoWarning As String = String.Empty

    Public m_szInGroup As String = ""
    Public m_DS_USER As System.Data.DataSet = Nothing
    Public m_DS_MemberCodes As System.Data.DataSet = Nothing
    Public m_DS_Counties As System.Data.DataSet = Nothing

    Public m_szLastError As String = ""

    ''' <summary>
    ''' Entries are "host" or "host:port" strings. INI_LoadDefaults removes duplicates, and
    ''' INI_SaveDefaults puts the current host first.
    ''' </summary>
    Public m_DefaultServers As New ArrayList(10)
    Public m_DefaultAccount As String = ""

    ''' <summary>
    ''' Keys are member ID, a dot, then state and county codes joined together. For example, member
    ''' 12, st "48" and co "113" give "12.48113"; values are counts.
    ''' </summary>
    Public m_HASH_ShapeCounts As New System.Collections.Hashtable(512)
    Public m_HASH_GridCounts As New System.Collections.Hashtable(512)
    ''' <summary>
    ''' While this is True, the grid count lookups report Unknown or -1 instead of reading
    ''' m_HASH_GridCounts. Nothing in this class sets it to False.
    ''' </summary>
    Public m_bGridCountsDeferred As Boolean = True

    Public m_bForceFutureBirth As Boolean = False
    Public m_TimeSpan_FutureBirth As New System.TimeSpan

    Public m_bQuickMapGridding As Boolean = False
    Public m_bQuickMapGridlets As Boolean = False

    Public m_szServerName As String = ""
    Public m_szCenterName As String = ""
    Public m_szDefaultState As String = ""
    Public m_szDefaultST As String = ""
    Public m_szCenterCompany As String = ""
    Private m_szMigrationServer As String = String.Empty
    Private m_szMigrationNotifyMessage As String = String.Empty
    ''' <summary>
    ''' Holds CMigrationCounty entries, filled by AddMigrationCountyAndDate for each
    ''' migration_county line in the server INI.
    ''' </summary>
    Private m_MigrationServer_Counties As New ArrayList


    Public Sub SwitchToMigrationServer()

        ' A new object is created and filled field by field because SetConnectionInfo overwrites
        ' m_ConnectionInfo's fields in place. Sharing the reference would make the saved copy
        ' change along with the active one.
        Me.m_ConnectionInfoMainServer = New ConnectionInfo
        Me.m_ConnectionInfoMainServer.m_szServer = Me.m_ConnectionInfo.m_szServer
        Me.m_ConnectionInfoMainServer.m_nPort = Me.m_ConnectionInfo.m_nPort
        Me.m_ConnectionInfoMainServer.m_szUsername = Me.m_ConnectionInfo.m_szUsername
        Me.m_ConnectionInfoMainServer.m_szPassword = Me.m_ConnectionInfo.m_szPassword
        Me.m_ConnectionInfoMainServer.m_szLoginTime = Me.m_ConnectionInfo.m_szLoginTime
        ' Only the host changes; the port, credentials and login time carry over from the main
        ' connection. A second call before SwitchToMainServer would overwrite the saved main
        ' values with the migration ones.
        Me.SetConnectionInfo(Me.m_szMigrationServer, Me.m_ConnectionInfoMainServer.m_nPort, Me.m_ConnectionInfoMainServer.m_szUsername, _
            Me.m_ConnectionInfoMainServer.m_szPassword, Me.m_ConnectionInfoMainServer.m_szLoginTime)

    End Sub

    Public Sub SwitchToMainServer()
        Me.SetConnectionInfo(Me.m_ConnectionInfoMainServer.m_szServer, Me.m_ConnectionInfoMainServer.m_nPort, Me.m_ConnectionInfoMainServer.m_szUsername, _
                Me.m_ConnectionInfoMainServer.m_szPassword, Me.m_ConnectionInfoMainServer.m_szLoginTime)
        ' Clears the saved copy. Calling again without an intervening SwitchToMigrationServer
        ' would apply the fields of a freshly constructed ConnectionInfo.
        Me.m_ConnectionInfoMainServer = New ConnectionInfo
    End Sub

    ''' <summary>
    ''' Returns the server's notice text for a migration county, or "" when the FIPS is not listed.
    ''' The loop does not stop at the first match, so for a repeated FIPS the last entry's date is
    ''' used.
    ''' </summary>
    Public Function GetUserMigrationNotifyMessage(ByVal szFIPS As String) As String
        Dim bFound As Boolean = False
        Dim dtMigrationDate As DateTime

        For Each cmc As CMigrationCounty In Me.m_MigrationServer_Counties
            If (cmc.m_szFIPS = szFIPS) Then
                dtMigrationDate = cmc.m_dtMigrationDate
                bFound = True
            End If
        Next

        If (bFound = False) Then Return ""

        ' Literal backslash-n pairs from the INI value become real line breaks, and $D becomes the
        ' migration date in the culture's general short "g" format.
        Dim szMsg As String = Me.m_szMigrationNotifyMessage.Replace("\n", Microsoft.VisualBasic.vbCrLf)
        szMsg = szMsg.Replace("$D", dtMigrationDate.ToString("g"))
        Return szMsg

    End Function

    Public Sub AddMigrationCountyAndDate(ByVal szData As String)
        ' Expects "FIPS,date". If there is no comma, indexing szSplit(1) throws. An unparseable
        ' date throws FormatException, and the exception reaches the LOAD_LANLETRA_INI caller.
        Dim szSplit() As String = szData.Split(CChar(","))
        Dim CMC As New CMigrationCounty(szSplit(0).Trim(), DateTime.Parse(szSplit(1).Trim()))
        Me.m_MigrationServer_Counties.Add(CMC)
    End Sub

    ''' <summary>
    ''' When the FIPS is absent, Return Nothing yields DateTime.MinValue. Callers can check
    ''' IsMigrationCounty first to tell the cases apart. As with the notice message, the last
    ''' duplicate wins.
    ''' </summary>
    Public Function GetMigrationDate(ByVal szFIPS As String) As DateTime
        Dim bFound As Boolean = False
        Dim dtMigrationDate As DateTime

        For Each cmc As CMigrationCounty In Me.m_MigrationServer_Counties
            If (cmc.m_szFIPS = szFIPS) Then
                dtMigrationDate = cmc.m_dtMigrationDate
                bFound = True
            End If
        Next

        If (bFound = False) Then Return Nothing

        Return dtMigrationDate

    End Function

    ''' <summary>
    ''' Uses an exact, case-sensitive string comparison against the stored FIPS codes.
    ''' </summary>
    Public Function IsMigrationCounty(ByVal szFIPS As String) As Boolean

        For Each cmc As CMigrationCounty In Me.m_MigrationServer_Counties
            If (cmc.m_szFIPS = szFIPS) Then

                Return True

            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' "ST LOUIS" becomes "ST. LOUIS". The prefix test is case-sensitive, so "St Louis" is returned
    ''' unchanged, and a Nothing argument throws.
    ''' </summary>
    Public Shared Function FixCountyName(ByVal szCounty As String) As String

        If (szCounty.StartsWith("ST ")) Then
            Return String.Format("ST. {0}", szCounty.Substring(3))
        Else
            Return szCounty
        End If

    End Function


    Public ReadOnly Property Gridlets() As Boolean
        Get
            ' Gridlet output requires both server flags; either one False disables it.
            Return (Me.m_bQuickMapGridding And Me.m_bQuickMapGridlets)
        End Get
    End Property

    ''' <summary>
    ''' Overwrites all five connection fields and then replaces m_Lanletra. CShort throws
    ''' OverflowException for ports above 32767, and by then the connection fields have already been
    ''' updated.
    ''' </summary>
    Public Function SetConnectionInfo(ByVal szServer As String, ByVal nPort As Integer, ByVal szUsername As String, ByVal szPassword As String, ByVal szLoginTime As String) As Object

        Me.m_ConnectionInfo.m_szServer = szServer
        Me.m_ConnectionInfo.m_nPort = nPort
        Me.m_ConnectionInfo.m_szUsername = szUsername
        Me.m_ConnectionInfo.m_szPassword = szPassword
        Me.m_ConnectionInfo.m_szLoginTime = szLoginTime

        Me.m_Lanletra = Nothing
        Me.m_Lanletra = New Lanletra(szServer, CShort(nPort), szUsername, szPassword)

    End Function

    Public ReadOnly Property ServerHostname() As String
        Get
            Return Me.m_ConnectionInfo.m_szServer
        End Get
    End Property

    Public ReadOnly Property ServerPort() As Integer
        Get
            Return Me.m_ConnectionInfo.m_nPort
        End Get
    End Property

    Public ReadOnly Property ServerUsername() As String
        Get
            Return Me.m_ConnectionInfo.m_szUsername
        End Get
    End Property

    Public ReadOnly Property ServerPassword() As String
        Get
            Return Me.m_ConnectionInfo.m_szPassword
        End Get
    End Property

    Public ReadOnly Property ServerLoginTime() As String
        Get
            Return Me.m_ConnectionInfo.m_szLoginTime
        End Get
    End Property

    ''' <summary>
    ''' Steps back one day at a time from the current moment until the weekday matches. If today
    ''' already matches, it returns now. Asking for Monday on a Wednesday takes two steps. The time
    ''' of day is kept from DateTime.Now.
    ''' </summary>
    Public Function GetPreviousDayOfWeek(ByVal theDay As DayOfWeek) As DateTime

        Dim dtCalculatedDate As DateTime
        Dim tsOneDay As New TimeSpan(1, 0, 0, 0)

        dtCalculatedDate = DateTime.Now

        While (Not (dtCalculatedDate.DayOfWeek = theDay))
            dtCalculatedDate = dtCalculatedDate.Subtract(tsOneDay)
        End While

        Return dtCalculatedDate

    End Function

    ''' <summary>
    ''' Takes the folder of argument zero, including its trailing backslash, so "C:\Apps\Tool.exe"
    ''' gives "C:\Apps\". With no backslash the result is "", so the INI name resolves against the
    ''' current directory.
    ''' </summary>
    Public Shared Function GetApplicationPath() As String

        Dim szCommandLineArgs() As String = System.Environment.GetCommandLineArgs()

        Dim nIdx As Integer
        Dim szApplicationPath As String = ""

        If (szCommandLineArgs.Length > 0) Then
            nIdx = szCommandLineArgs(0).LastIndexOf("\")
            If (nIdx >= 0) Then
                szApplicationPath = szCommandLineArgs(0).Substring(0, nIdx + 1)
            End If
        End If

        Return szApplicationPath

    End Function

    ''' <summary>
    ''' Reads only the SERVERS and ACCOUNT keys. Keys must match exactly, with no trimming or case
    ''' folding. A missing file leaves the current values unchanged.
    ''' </summary>
    Public Sub INI_LoadDefaults()
        Dim RDR As System.IO.StreamReader
        Dim nLine As Integer
        Dim I As Integer
        Dim X As Integer
        Dim szLine As String
        Dim szSplit() As String = Nothing
        Dim bFound As Boolean
        Dim szFilename As String = GetApplicationPath() & "MbrGridMaint.INI"

        Try
            If (Not (System.IO.File.Exists(szFilename))) Then Exit Sub

            RDR = New System.IO.StreamReader(szFilename)

            szLine = RDR.ReadLine()
            nLine = 1

            While (Not (szLine Is Nothing))
                ' The limit of 2 keeps any further '=' characters inside the value.
                szSplit = szLine.Split("=".ToCharArray(), 2)
                If (szSplit.Length = 2) Then
                    Select Case szSplit(0)
                        Case "SERVERS"
                            szLine = szSplit(1)
                            szSplit = szLine.Split(",".ToCharArray())
                            ' A SERVERS line replaces the whole list. The inner loop drops exact
                            ' duplicates, so "a,b,a" loads as [a, b].
                            Me.m_DefaultServers = New ArrayList(10)
                            For I = 0 To Microsoft.VisualBasic.UBound(szSplit)
                                bFound = False
                                For X = 0 To Me.m_DefaultServers.Count - 1
                                    If (CStr(Me.m_DefaultServers(X)) = szSplit(I)) Then
                                        bFound = True
                                    End If
                                Next
                                If (Not (bFound)) Then
                                    Me.m_DefaultServers.Add(szSplit(I))
                                End If
                            Next

                        Case "ACCOUNT"
                            Me.m_DefaultAccount = szSplit(1)

                    End Select
                End If
                szLine = RDR.ReadLine()
                nLine = nLine + 1
            End While

            RDR.Close()

        Catch exErr As System.Exception
            ' Read errors are swallowed, so any values read before the failure stay in place.
            Try
                RDR.Close()
            Catch exErr2 As System.Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Moves the current Lanletra host to the front of m_DefaultServers, which keeps the list in
    ''' most-recent-first order. It then overwrites the INI with one SERVERS line and one ACCOUNT
    ''' line. For example, [b, a] with current host a becomes [a, b].
    ''' </summary>
    Public Sub INI_SaveDefaults()
        Dim WDR As System.IO.StreamWriter
        Dim nServerIdx As Integer
        Dim sbServers As System.Text.StringBuilder
        Dim szHostname As String
        Dim szFilename As String = GetApplicationPath() & "MbrGridMaint.INI"

        ' Needs m_Lanletra, so SetConnectionInfo must have run first. Port 80 is left off the host,
        ' and other ports are saved as "host:port".
        If (Me.m_Lanletra.web_port = 80) Then
            szHostname = Me.m_Lanletra.web_host.ToLower
        Else
            szHostname = Me.m_Lanletra.web_host.ToLower & ":" & Me.m_Lanletra.web_port.ToString
        End If

        ' search for default.
        For nServerIdx = 0 To Me.m_DefaultServers.Count - 1
            ' Removing inside the loop is harmless because Exit For follows at once. The
            ' comparison is case-sensitive against the lowercased host, so a mixed-case saved
            ' entry is not matched and stays in the list.
            If (CStr(Me.m_DefaultServers(nServerIdx)) = szHostname) Then
                Me.m_DefaultServers.RemoveAt(nServerIdx)

                Exit For
            End If
        Next

        Me.m_DefaultServers.Insert(0, szHostname)

        sbServers = New System.Text.StringBuilder(512)

        For nServerIdx = 0 To Me.m_DefaultServers.Count - 1
            If (nServerIdx > 0) Then
                sbServers.Append(",")
            End If
            sbServers.Append(CStr(Me.m_DefaultServers(nServerIdx)))
        Next

        Try
            ' False overwrites the file. Write failures are swallowed, so the caller gets no
            ' signal.
            WDR = New System.IO.StreamWriter(szFilename, False)
            WDR.WriteLine("SERVERS=" & sbServers.ToString)
            WDR.WriteLine("ACCOUNT=" & Me.m_Lanletra.account)
            WDR.Close()
        Catch exErr As System.Exception
            Try
                WDR.Close()
            Catch exErr2 As System.Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Expects exactly one argument. The payload lies between its last '?' and its first '#'. It is
    ''' hex-decoded, then its first six characters and the remainder go to Crypto.f. The result must
    ''' split into six comma-separated fields: host, port, username, password, time and app name.
    ''' The time must lie within 24 hours of local now, either way. Any exception becomes False,
    ''' with its message placed in szError.
    ''' </summary>
    Public Shared Function ParseCommandLineArguments(ByRef szHost As String, ByRef nPort As Integer, ByRef szUsername As String, ByRef szPassword As String, _
                        ByRef szDateTime As String, ByRef szAppName As String, ByRef szError As String) As Boolean
        Try
            szError = ""
            Dim szArray As String() = System.Environment.GetCommandLineArgs()
            ' A missing argument returns False with szError left empty. This lets the caller tell
            ' a plain launch apart from a malformed link.
            If (szArray.Length <> 2) Then
                Return False
            End If

            Dim nQMarkIdx As Integer = szArray(1).LastIndexOf("?")
            Dim nPounceIdx As Integer = szArray(1).IndexOf("#")

            Dim szCodeData As String = ""

            ' The '#' must come at least two characters after the '?', so the payload is never
            ' empty. "x?AB12#" yields "AB12".
            If ((nQMarkIdx >= 0) And (nPounceIdx > nQMarkIdx + 1)) Then
                szCodeData = szArray(1).Substring(nQMarkIdx + 1, nPounceIdx - nQMarkIdx - 1)
            Else
                szError = String.Format("Invalid Argument Format (2) ({0},{1})", nQMarkIdx, nPounceIdx)
                Return False
            End If

            Dim szHex As String = Crypto.HexDecode(szCodeData)
            ' Substring(0, 6) throws if the decoded text has fewer than six characters. The outer
            ' Catch reports that through szError.
            Dim sz6 As String = szHex.Substring(0, 6)
            Dim szFDecrypted As String = Crypto.f(sz6, False, szHex.Substring(6))

            Dim szInData As String() = szFDecrypted.Split(",".ToCharArray())
            If (szInData.Length <> 6) Then
                szError = String.Format("Invalid Argument Format (3)({0})", szInData.Length)
                Return False
            End If

            ' The ByRef outputs are assigned before the time check, so on an expired link the
            ' caller's variables already hold the parsed values.
            szHost = szInData(0)
            ' Val reads leading digits only; non-numeric text gives port 0.
            nPort = CInt(Val(szInData(1)))
            szUsername = szInData(2)
            szPassword = szInData(3)
            szDateTime = szInData(4)
            szAppName = szInData(5)

            Dim dtParamTime As DateTime = DateTime.Parse(szDateTime)
            Dim dtRightNow As DateTime = Now()
            Dim tsDiff As TimeSpan = dtParamTime.Subtract(dtRightNow)

            ' A time 30 hours ahead gives TotalHours 30 and fails. A difference of exactly 24
            ' hours passes.
            If ((tsDiff.TotalHours > 24) Or (tsDiff.TotalHours < -24)) Then
                szError = String.Format("Application Link Expired!{0}{0}Verify your computer is set to the correct time.{0}You can get the offical time from www.time.gov{0}If running from a web page, hit refresh.", vbCrLf)
                Return False
            End If

        Catch exErr As System.Exception
            szError = exErr.Message
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Each row needs member_id, st, co and CNT columns. Hashtable.Add throws on a duplicate key,
    ''' so repeated rows or a second load without clearing fail partway through.
    ''' </summary>
    Public Sub LOAD_ShapeCounts(ByRef DS As DataSet)

        Dim DR As DataRow

        For Each DR In DS.Tables(0).Rows
            Dim szKey As String
            Dim nCount As Integer

            szKey = String.Format("{0}.{1}{2}", DR("member_id"), DR("st"), DR("co"))
            nCount = CInt(DR("CNT"))

            Me.m_HASH_ShapeCounts.Add(szKey, nCount)

        Next

    End Sub

    ''' <summary>
    ''' A missing key returns 0, so "no shapes" and "not loaded" look the same to the caller.
    ''' </summary>
    Public Function GetShapeCountForMemberCounty(ByVal nMemberID As Integer, ByVal szST As String, ByVal szCO As String) As Integer
        Dim szKey As String = String.Format("{0}.{1}{2}", nMemberID, szST, szCO)
        If (Not (Me.m_HASH_ShapeCounts.ContainsKey(szKey))) Then
            Return 0
        End If
        Return CInt(Me.m_HASH_ShapeCounts(szKey))
    End Function

    ''' <summary>
    ''' Builds the same key format as LOAD_ShapeCounts and has the same duplicate-key behaviour. It
    ''' does not change m_bGridCountsDeferred.
    ''' </summary>
    Public Sub LOAD_GridCounts(ByRef DS As DataSet)

        Dim DR As DataRow

        For Each DR In DS.Tables(0).Rows
            Dim szKey As String
            Dim nCount As Integer

            szKey = String.Format("{0}.{1}{2}", DR("member_id"), DR("st"), DR("co"))
            nCount = CInt(DR("CNT"))

            Me.m_HASH_GridCounts.Add(szKey, nCount)

        Next

    End Sub

    ''' <summary>
    ''' Scans every key for the "ID." prefix. The trailing dot stops member 1 from matching keys
    ''' that start with "12.". Returns Unknown while counts are deferred.
    ''' </summary>
    Public Function MemberGridSelectionStatus(ByVal nMemberID As Integer) As GridSelectionStatus
        Dim szSearchKey As String
        Dim szCurrKey As String

        If (Me.m_bGridCountsDeferred = True) Then
            Return GridSelectionStatus.Unknown
        End If

        szSearchKey = String.Format("{0}.", nMemberID)

        For Each szCurrKey In Me.m_HASH_GridCounts.Keys
            If (szCurrKey.StartsWith(szSearchKey)) Then
                Return GridSelectionStatus.Grids
            End If
        Next

        Return GridSelectionStatus.No_Grids

    End Function

    ''' <summary>
    ''' Returns -1 while deferred, 0 when the county has no entry, and otherwise the stored count.
    ''' </summary>
    Public Function GetGridCountForMemberCounty(ByVal nMemberID As Integer, ByVal szST As String, ByVal szCO As String) As Integer
        Dim szKey As String = String.Format("{0}.{1}{2}", nMemberID, szST, szCO)
        If (Me.m_bGridCountsDeferred = True) Then
            Return -1
        End If
        If (Not (Me.m_HASH_GridCounts.ContainsKey(szKey))) Then
            Return 0
        End If
        Return CInt(Me.m_HASH_GridCounts(szKey))
    End Function

    ''' <summary>
    ''' szCountyFilter is appended verbatim after the member condition. It must be empty or text
    ''' that can legally follow it, such as an AND clause. When Gridlets is True, the gridlet column
    ''' is inserted at position 1, which shifts every later column by one.
    ''' </summary>
    Public Function GET_SQL_MEMBER_GRIDS(ByVal bPolygonRemarks As Boolean, ByVal nMemberID As Integer, ByVal szCountyFilter As String) As String

        Dim szGridlet As String = ""
        If (Me.Gridlets) Then
            szGridlet = "PM.[gridlet], "
        End If

        Dim szSQL As String
        ' The LEFT OUTER JOIN keeps polygons that have no remark for this member; their remark
        ' column comes back null.
        If (bPolygonRemarks) Then
            szSQL = String.Format("SELECT PM.[polygon], {0} P.[name], PM.[birth], PM.[death], MPR.[remark] FROM [Polygons] P WITH (NOLOCK INDEX(polygon)), [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)) LEFT OUTER JOIN [Member_Polygon_Remarks] MPR WITH (NOLOCK INDEX(polygon)) ON PM.[polygon] = MPR.[polygon] AND PM.[member_id] = MPR.[member_id] WHERE P.[polygon] = PM.[polygon] AND PM.[member_id] = {1} {2}", _
                        szGridlet, nMemberID, szCountyFilter)
        Else
            szSQL = String.Format("SELECT PM.[polygon], {0} P.[name], PM.[birth], PM.[death] FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)), [Polygons] P WITH (NOLOCK INDEX(polygon)) WHERE P.[polygon] = PM.[polygon] AND PM.[member_id] = {1} {2}", _
                        szGridlet, nMemberID, szCountyFilter)
        End If

        Return szSQL

    End Function

    ''' <summary>
    ''' Parses key=value text sent by the server. Returns False for Nothing, empty text or text
    ''' starting with "ERR", and True otherwise. Keys are compared in lowercase, unknown keys are
    ''' ignored, and a repeated key keeps its last value. The exception is migration_county, which
    ''' appends an entry each time.
    ''' </summary>
    Public Function LOAD_LANLETRA_INI(ByRef szINI As String) As Boolean

        Dim RDR As System.IO.StringReader
        Dim szLine As String
        Dim szSplit() As String
        Dim szInterested As String
        Dim szValue As String

        If (szINI Is Nothing) Then Return False
        If (szINI.Length = 0) Then Return False
        If (szINI.StartsWith("ERR")) Then Return False

        RDR = New System.IO.StringReader(szINI)

        szLine = RDR.ReadLine()
        While (Not (szLine Is Nothing))
            szLine = szLine.Trim()
            If (szLine.Length = 0) Then
            ElseIf (szLine.StartsWith("[")) Then
            ElseIf (szLine.StartsWith(";")) Then
            ElseIf (szLine.StartsWith("'")) Then
            ElseIf (Not (szLine.IndexOf("=") >= 0)) Then
            Else
                ' The split keeps later '=' characters in the value. The key is not trimmed, so
                ' "name = x" gives the key "name " and matches nothing.
                szSplit = szLine.Trim().Split("=".ToCharArray(), 2)
                If (Not (szSplit.Length = 2)) Then
                Else
                    szInterested = szSplit(0).ToLower
                    szValue = szSplit(1)

                    If (szInterested = "name") Then
                        Me.m_szServerName = szValue
                    ElseIf (szInterested = "center") Then
                        Me.m_szCenterName = szValue
                    ElseIf (szInterested = "defaultstate") Then
                        Me.m_szDefaultState = szValue.ToUpper
                    ElseIf (szInterested = "defaultst") Then
                        Me.m_szDefaultST = szValue
                    ElseIf (szInterested = "company") Then
                        Me.m_szCenterCompany = szValue

                    ElseIf (szInterested = "qmgridding") Then
                        ' Only "true", in any case, turns the flag on; any other value turns it
                        ' off.
                        If (szValue.ToLower = "true") Then
                            Me.m_bQuickMapGridding = True
                        Else
                            Me.m_bQuickMapGridding = False
                        End If
                    ElseIf (szInterested = "qmgridlets") Then
                        If (szValue.ToLower = "true") Then
                            Me.m_bQuickMapGridlets = True
                        Else
                            Me.m_bQuickMapGridlets = False
                        End If
                    ElseIf (szInterested = "migration_server") Then
                        Me.m_szMigrationServer = szValue.Trim
                    ElseIf (szInterested = "migration_county") Then
                        ' A malformed entry throws out of this method. Settings parsed before it
                        ' stay applied, and the method returns no result.
                        AddMigrationCountyAndDate(szValue)
                    ElseIf (szInterested = "migration_notify_message") Then
                        Me.m_szMigrationNotifyMessage = szValue.Trim
                    ElseIf (szInterested = "gridpoly_maint_force_future_birth") Then
                        Me.m_bForceFutureBirth = True
                        ' The flag is set before parsing. A value TimeSpan.Parse rejects throws
                        ' with m_bForceFutureBirth already True.
                        Me.m_TimeSpan_FutureBirth = TimeSpan.Parse(szValue.Trim)
                    ElseIf (szInterested = "grid_poly_maint_orthos") Then
                        Me.m_bOrthosEnabled = Global_Functions.StringIsTrue(szValue)
                    ElseIf (szInterested = "grid_poly_maint_ortho_warning") Then
                        ' Literal backslash-n pairs become line breaks, the same way the migration
                        ' notice is handled.
                        Me.m_szOrthoWarning = szValue.Trim.Replace("\n", vbCrLf)
                    End If

                End If


            End If
            szLine = RDR.ReadLine()
        End While

        RDR.Close()
        RDR = Nothing

        Return True

    End Function

End Class
