''' <summary>
''' The startup sequence against the server stand-in and its sample data, each test on a fresh
''' database file.
''' </summary>
Public Class FormInitTests
    Inherits SampleTest

    ' Runs FormInitThread to its end, as Form1 does after the login.
    Private Function RunInit(ByVal A As AppData) As Boolean
        Dim P As New MbrGridMain_INIT_PARAMS
        P.m_AppData = A
        P.m_bDoParsley = False
        Dim T As New FormInitThread
        Dim Done As New Threading.ManualResetEvent(False)
        Dim bSuccess As Boolean
        AddHandler T.Stopped, Sub(b As Boolean)
                                  bSuccess = b
                                  Done.Set()
                              End Sub
        T.Start(P)
        Assert.True(Done.WaitOne(60000))
        Return bSuccess
    End Function

    <Fact>
    Public Sub PerformInit_LoadsMembersCountiesAndCounts()
        Dim A As AppData = Login()
        Assert.True(RunInit(A), A.m_szLastError)
        Assert.Equal("JSMITH", A.ServerUsername)
        Assert.Equal("ADMIN", A.m_szInGroup)
        Assert.Equal(2, A.m_DS_MemberCodes.Tables(0).Rows.Count)
        Assert.Equal(2, A.m_DS_Counties.Tables(0).Rows.Count)
        Assert.Equal(1, A.GetShapeCountForMemberCounty(1, "12", "109"))
        Assert.Equal(3, A.GetGridCountForMemberCounty(1, "12", "109"))
        Assert.Equal(GridSelectionStatus.Grids, A.MemberGridSelectionStatus(2))
        Assert.Equal("SAMPLE", A.m_szCenterName)
        Assert.NotEmpty(A.m_szDisclaimer)
    End Sub

    <Fact>
    Public Sub PerformInit_StopsForUserWithoutAuthorization()
        Environment.SetEnvironmentVariable("LANLETRA_ACCOUNT", "GUEST")
        Dim A As AppData = Login()
        Assert.False(RunInit(A))
        Assert.Equal("No authorization to run this program.", A.m_szLastError)
    End Sub

    <Fact>
    Public Sub ServerSettings_SetGridletsAndMigrationCounty()
        Dim A As AppData = Login()
        Assert.False(A.Gridlets)
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-gridlets.ini")
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Assert.True(A.Gridlets)
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-migration.ini")
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Assert.True(A.IsMigrationCounty("12019"))
        Assert.Equal(New Date(2040, 7, 1, 8, 0, 0), A.GetMigrationDate("12019"))
        Assert.False(A.LOAD_LANLETRA_INI("ERR;no settings"))
    End Sub

    <Fact>
    Public Sub PostedGrids_LoadBackWithTheirDatesAndRemarks()
        Dim A As AppData = Login()
        Assert.True(RunInit(A), A.m_szLastError)
        Dim P As FormLoadDataParams = LoadCounty(A)
        Assert.Equal(4, P.m_CountyGrids.Count)
        Assert.Equal(New String() {"SJ1A", "SJ1B", "SJ2A"}, P.m_MemberGrids.Keys.Cast(Of String).OrderBy(Function(k) k).ToArray())
        Assert.Equal("Main gas line", CType(P.m_MemberGrids("SJ1A"), GridSelection).m_szRemarks)
        Assert.Equal(1, P.m_MemberPoly.Count)

        Dim dtBirth As New Date(2030, 5, 1, 12, 0, 0)
        Dim dtDeath As New Date(2031, 5, 1, 12, 0, 0)
        CType(P.m_MemberGrids("SJ1A"), GridSelection).Update(dtBirth, dtDeath, dtDeath, "Line moved")
        P.m_MemberGrids.Add("SJ2B", New GridSelection("SJ2B", 255, True, dtBirth, dtDeath, ""))
        P.m_MemberGrids.Add("NO GRID", New GridSelection("NO GRID", 255, True, dtBirth, dtDeath, ""))
        Dim T As New QuickMapPostGridsThread
        Dim Done As New Threading.ManualResetEvent(False)
        Dim szRefused As String = ""
        AddHandler T.PostingError, Sub(szGrid As String, szReason As String) szRefused = szGrid & ": " & szReason
        AddHandler T.Stopped, Sub(b As Boolean) Done.Set()
        T.Start(P)
        Assert.True(Done.WaitOne(60000))
        Assert.True(P.m_bSuccess, P.m_szError)
        Assert.Equal("NO GRID: Grid NO GRID not found", szRefused)

        P = LoadCounty(A)
        Dim G As GridSelection = CType(P.m_MemberGrids("SJ1A"), GridSelection)
        Assert.Equal(dtBirth, G.m_dtBirth)
        Assert.Equal(dtDeath, G.m_dtDeath)
        Assert.Equal("Line moved", G.m_szRemarks)
        Assert.Equal("", CType(P.m_MemberGrids("SJ2B"), GridSelection).m_szRemarks)
        Assert.Equal(4, P.m_MemberGrids.Count)
    End Sub

End Class
