' Runs the program's startup loading on a background thread while a small form shows progress
' text. The form starts a one-shot timer on load, and its tick copies the shared AppData and the
' Parsley flag into a parameter object and starts FormInitThread. Run calls PerformInit and
' reports through the StatusUpdate, Started and Stopped events. PerformInit connects, loads server
' settings, checks the user's group authorization, then fills member codes, counties, shape counts
' and, unless deferred, grid counts into AppData. When Stopped arrives the form stores the result
' in m_bSuccess and closes, so callers read m_bSuccess and AppData afterwards.
Option Strict On
Option Explicit On 

Imports System.Threading

Public Class FormInit

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Must be set before the form loads, because the worker thread both reads settings from this
    ''' object and fills it with results.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Stays False until the Stopped event reports an outcome, so a form closed any other way reads
    ''' as a failed init.
    ''' </summary>
    Public m_bSuccess As Boolean = False
    ''' <summary>
    ''' When False, PerformInit skips the four ParsleyEx connection attempts and goes straight to
    ''' storing connection info.
    ''' </summary>
    Public m_bDoParsley As Boolean = True
    Public m_szLastError As String = ""

    Private Sub FormInit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tick is delivered through the message loop after Load returns, so the worker starts
        ' only once the form is running.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled before anything else so the timer fires only once and only one init thread is
        ' created.
        Timer1.Enabled = False
        Dim theParams As New MbrGridMain_INIT_PARAMS
        theParams.m_AppData = m_AppData
        theParams.m_bDoParsley = m_bDoParsley
        m_InitThread = New FormInitThread()
        m_InitThread.Start(theParams)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the thread's Started, Stopped and
    ''' StatusUpdate events.
    ''' </summary>
    Public WithEvents m_InitThread As FormInitThread = Nothing

    Private Sub FormInitThread_OnStarted() Handles m_InitThread.Started
    End Sub
    Private Sub FormInitThread_OnStopped(ByVal bSuccess As Boolean) Handles m_InitThread.Stopped
        ' The result is copied before Close so it is already set when the form has closed.
        m_bSuccess = bSuccess
        Me.Close()
    End Sub

    'status update
    Private Sub FormInitThread_OnStatusUpdate(ByVal szStatus As String) Handles m_InitThread.StatusUpdate
        labelStatus.Text = szStatus
    End Sub

End Class

''' <summary>
''' Carries the form's settings to the worker; it is handed over before the thread starts and read
''' there.
''' </summary>
Public Class MbrGridMain_INIT_PARAMS
    Public m_bDoParsley As Boolean
    Public m_AppData As AppData = Nothing
End Class

''' <summary>
''' Wraps one dedicated thread that runs PerformInit; all of its events are raised from that thread,
''' not the form's thread.
''' </summary>
Public Class FormInitThread

    'events that tell the world what's happening (use these for status updates)
    Public Event StatusUpdate(ByVal szStatus As String)
    Public Event Started()
    Public Event Stopped(ByVal bSuccess As Boolean)

    'instance variables
    Private m_Thread As Thread
    Private m_InitParam As MbrGridMain_INIT_PARAMS = Nothing

    Public Sub New()
    End Sub
    Public Sub Start(ByVal theParam As MbrGridMain_INIT_PARAMS)
        ' Stored before the thread starts because Run and everything it calls read m_InitParam.
        m_InitParam = theParam
        Dim threadStart As New ThreadStart(AddressOf Run)
        m_Thread = New Thread(threadStart)
        m_Thread.Name = "Init_Thread"
        m_Thread.Start()
    End Sub

    ''' <summary>
    ''' Raises Started and then Stopped on every path; an exception in PerformInit is turned into a
    ''' failure whose message, source and stack trace go into AppData.m_szLastError.
    ''' </summary>
    Public Sub Run()
        Dim bSuccess As Boolean = False
        'fire off started event
        RaiseEvent Started()
        Try
            'do stuff
            bSuccess = PerformInit()
        Catch th As Exception
            m_InitParam.m_AppData.m_szLastError = th.Message + vbCrLf + vbCrLf + th.Source + vbCrLf + vbCrLf + th.StackTrace
            bSuccess = False
        End Try
        RaiseEvent Stopped(bSuccess)
    End Sub

    ''' <summary>
    ''' Runs the query up to four times, 250 ms apart, stopping at the first DataSet that
    ''' ValidateDataSet accepts. DS is ByRef and any earlier DataSet in it is disposed first, so the
    ''' caller's variable holds the last attempt's result even when False is returned.
    ''' </summary>
    Private Function HELPER_GetDataSet(ByVal szSQL As String, ByRef DS As DataSet, Optional ByVal nMaxTries As Integer = 4) As Boolean
        Dim bResult As Boolean = False
        Dim i As Integer = 0
        For i = 1 To 4
            If DS IsNot Nothing Then DS.Dispose() : DS = Nothing
            DS = m_InitParam.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
            If ValidateDataSet(DS) Then
                bResult = True
                Exit For
            End If
            Thread.Sleep(250)
        Next i
        Return bResult
    End Function
    ''' <summary>
    ''' Every failure writes AppData.m_szLastError and leaves through Exit Function, which returns
    ''' the Boolean default False. Steps run in order because later queries depend on the ini
    ''' settings, the user's group and the member list.
    ''' </summary>
    Public Function PerformInit() As Boolean

        Dim DS_TEMP As DataSet
        Dim DR As DataRow
        Dim szTemp As String

        'connect to parsley server
        If m_InitParam.m_bDoParsley Then
            Dim szPort As String = ""
            Dim bResult As Boolean = False
            Dim i As Integer = 0
            ' Same pattern as HELPER_GetDataSet: four tries with a 250 ms pause after each
            ' failure, about one second in all before giving up.
            For i = 1 To 4
                If Lanletra.ParsleyEx(m_InitParam.m_AppData.ServerHostname, m_InitParam.m_AppData.ServerPort, szPort) Then
                    'success!
                    bResult = True
                    Exit For
                End If
                Thread.Sleep(250)
            Next
            If bResult = False Then
                m_InitParam.m_AppData.m_szLastError = "Error Communicating With Server"
                Exit Function
            End If
        End If

        'update config info for future use
        m_InitParam.m_AppData.SetConnectionInfo( _
                m_InitParam.m_AppData.m_Lanletra.web_host, _
                m_InitParam.m_AppData.m_Lanletra.web_port, _
                m_InitParam.m_AppData.m_Lanletra.account.ToUpper, _
                m_InitParam.m_AppData.m_Lanletra.password, CStr(Now))

        RaiseEvent StatusUpdate("Loading Compression Library")
        m_InitParam.m_AppData.m_Lanletra.GetDLLEx("Xceed.Compression.dll", _
                   "/LanletraWeb")


        RaiseEvent StatusUpdate("Getting System Variables")
        szTemp = m_InitParam.m_AppData.m_Lanletra.GetCommand("GetIni;", True)

        ' Server settings must load before any database query below; without them init stops here.
        If m_InitParam.m_AppData.LOAD_LANLETRA_INI(szTemp) = False Then
            m_InitParam.m_AppData.m_szLastError = "Error: Failed to get server settings"
            Exit Function
        End If


        'Get user info
        RaiseEvent StatusUpdate("Getting Account Information")
        'Get account info from db
        szTemp = String.Format("SELECT * FROM [Users] WHERE [account]='{0}'", Replace(m_InitParam.m_AppData.ServerUsername, "'", "''"))
        If Not HELPER_GetDataSet(szTemp, DS_TEMP) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading User Data"
            Exit Function
        End If
        m_InitParam.m_AppData.m_DS_USER = DS_TEMP
        ' Takes the first row, so an account with no Users row throws here and Run reports it as a
        ' failure.
        DR = DS_TEMP.Tables(0).Rows(0)
        m_InitParam.m_AppData.m_szInGroup = CType(DR.Item("ingroup"), String)
        ' Only cleared, not disposed, because AppData.m_DS_USER now holds the same DataSet.
        DS_TEMP = Nothing

        'Check if this user is authorized to run this program.
        RaiseEvent StatusUpdate("Checking Authorization")
        szTemp = "SELECT [id] FROM [Group_Programs] where [program]='Member Grid Maintenance' and [ingroup]='" + m_InitParam.m_AppData.m_szInGroup.Replace("'", "''") + "'"
        If Not HELPER_GetDataSet(szTemp, DS_TEMP) Then
            m_InitParam.m_AppData.m_szLastError = "Error checking authorization for this program."
            Exit Function
        End If

        ' The query succeeded but no Group_Programs row names this program for the user's group.
        If DS_TEMP.Tables(0).Rows.Count = 0 Then
            m_InitParam.m_AppData.m_szLastError = "No authorization to run this program."
            Exit Function
        End If

        DS_TEMP.Dispose()
        DS_TEMP = Nothing

        'load chooser information
        RaiseEvent StatusUpdate("Getting Member Codes")
        ' The second OR branch pairs a User_Members row with member_id -1 with every Members row,
        ' so such an account gets all members; DISTINCT removes duplicates where both branches
        ' match the same member.
        szTemp = String.Format("SELECT DISTINCT [Members].[member_id], [Members].[code], [Members].[name], [User_Members].[read_only] " +
                               "FROM [User_Members], [Members] " +
                               "WHERE ([User_Members].[account]='{0}' AND [User_Members].[member_id] = [Members].[member_id]) OR ([User_Members].[account]='{0}' AND [User_Members].[member_id] = -1) " +
                               "ORDER BY [Members].[code]",
                    Replace(m_InitParam.m_AppData.m_Lanletra.account, "'", "''"))

        If Not HELPER_GetDataSet(szTemp, m_InitParam.m_AppData.m_DS_MemberCodes) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading Member Codes"
            Exit Function
        End If
        ' An empty member list stops init, since the shape and grid count queries are built from
        ' it.
        If m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0).Rows.Count <= 0 Then
            m_InitParam.m_AppData.m_szLastError = "Error: No Member Codes Assigned To This Account"
            Exit Function
        End If

        'load counties
        RaiseEvent StatusUpdate("Getting Counties")
        szTemp = "SELECT [States].[st], [Counties].[co], [States].[state], [Counties].[county] " +
                 "FROM [States], [Counties] " +
                 "WHERE [States].[st] = [Counties].[st] " +
                 "ORDER BY [States].[st], [Counties].[co]"

        If Not HELPER_GetDataSet(szTemp, m_InitParam.m_AppData.m_DS_Counties) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading Counties"
            Exit Function
        End If

        'Get shape counts
        If m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0).Rows.Count > 48 Then
            RaiseEvent StatusUpdate("Getting Polygon Counts (All Members)")
            'use syntax that does everybody...
            szTemp = "SELECT [member_id], [st], [co], COUNT(*) AS [CNT] FROM [Shapes] GROUP BY [member_id], [st], [co]"
        Else
            RaiseEvent StatusUpdate("Getting Polygon Counts")
            Dim SB As New System.Text.StringBuilder(1024)
            Dim DT_TEMP As DataTable = m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0)
            Dim bFirst As Boolean = True
            SB.Append("SELECT [member_id], [st], [co], COUNT(*) AS [CNT] FROM [Shapes]")
            SB.Append(" WHERE [member_id] IN (")
            For Each DR In DT_TEMP.Rows
                If bFirst Then
                    bFirst = False
                Else
                    SB.Append(",")
                End If
                ' Ids are written as integers and need no quoting; members 3 and 7 give "WHERE
                ' [member_id] IN (3,7)".
                SB.AppendFormat("{0}", CInt(DR.Item("member_id")))
            Next
            SB.Append(") GROUP BY [member_id], [st], [co]")
            szTemp = SB.ToString
        End If

        If Not HELPER_GetDataSet(szTemp, DS_TEMP) Then
            m_InitParam.m_AppData.m_szLastError = "Error Loading Shape Counts [1]"
            Exit Function
        End If

        'stores in the application data for this run
        m_InitParam.m_AppData.LOAD_ShapeCounts(DS_TEMP)
        DS_TEMP.Dispose()

        'defer the grid counts for now
        If m_InitParam.m_AppData.m_szCenterName = "UNCC" Then
            m_InitParam.m_AppData.m_bGridCountsDeferred = True
            Return True
        End If

        ' A failure to load the disclaimer does not fail init; it falls back to an empty string.
        If HELPER_GetGridCounts() Then
            'get disclaimer
            Try
                m_InitParam.m_AppData.m_szDisclaimer = m_InitParam.m_AppData.m_Lanletra.GetPage("/newtinweb/MemberGridMaint_DISCLAIMER.txt")
            Catch ex As Exception
                m_InitParam.m_AppData.m_szDisclaimer = ""
            End Try
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Loads per-member grid counts by state and county for up to 50 members; larger lists only set
    ''' the deferred flag and still return True.
    ''' </summary>
    Public Function HELPER_GetGridCounts() As Boolean
        'need to get grid counts for everybody

        Dim DT_TEMP As DataTable = m_InitParam.m_AppData.m_DS_MemberCodes.Tables(0)
        Dim DR As DataRow

        'extract member IDs
        Dim nMemberCount As Integer = DT_TEMP.Rows.Count
        Dim AL As New ArrayList(nMemberCount + 1)
        For Each DR In DT_TEMP.Rows
            AL.Add(CInt(DR.Item("member_id")))
        Next

        If nMemberCount <= 50 Then
            'get the grid counts
            RaiseEvent StatusUpdate(String.Format("Getting Grid Counts ({0} Member{1})", nMemberCount, IIf(nMemberCount = 1, "", "s")))

            Dim SB As New System.Text.StringBuilder(1024)
            SB.Length = 0
            SB.Append("SELECT PM.[member_id], P.[st], P.[co], COUNT(*) AS [CNT] FROM [Polygon_Members] PM (NOLOCK) JOIN [Polygons] P (NOLOCK) ON PM.[polygon] = P.[polygon]")
            If m_InitParam.m_AppData.m_szDefaultState = "MI" Then
                ' For MI the join itself is limited to polygons whose map starts with QM, so other
                ' maps are not counted.
                SB.Append(" AND P.[map] LIKE 'QM%'")
            End If
            SB.Append(" WHERE PM.[member_id] IN (")
            Dim bFirst As Boolean = True
            For Each DR In DT_TEMP.Rows
                If bFirst Then
                    bFirst = False
                Else
                    SB.Append(",")
                End If
                SB.AppendFormat("{0}", CInt(DR.Item("member_id")))
            Next
            SB.Append(") GROUP BY PM.[member_id], P.[st], P.[co]")
            Dim szSQL As String = SB.ToString

            ' This first result is passed ByRef to HELPER_GetDataSet, which disposes it on its
            ' first pass and runs the same query again.
            Dim DS_TEMP As DataSet = m_InitParam.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
            If Not HELPER_GetDataSet(szSQL, DS_TEMP) Then
                m_InitParam.m_AppData.m_szLastError = "Error Loading Grid Counts"
                Return False
            End If
            'call INIT code to store all of this information in structures in applicationdata
            m_InitParam.m_AppData.LOAD_GridCounts(DS_TEMP)
            DS_TEMP.Dispose()
            ' Cleared so later code knows the grid counts are loaded rather than deferred.
            m_InitParam.m_AppData.m_bGridCountsDeferred = False
        Else
            'set this flag
            m_InitParam.m_AppData.m_bGridCountsDeferred = True
        End If
        Return True
    End Function

End Class
