''' <summary>
''' The startup sequence against the server stand-in and its sample data, each test on a fresh
''' database file.
''' </summary>
Public Class FormInitTests
    Implements IDisposable

    Private m_szDatabase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")

    Public Sub New()
        Environment.SetEnvironmentVariable("LANLETRA_DATABASE", m_szDatabase)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("LANLETRA_DATABASE", Nothing)
        Environment.SetEnvironmentVariable("LANLETRA_ACCOUNT", Nothing)
        Environment.SetEnvironmentVariable("LANLETRA_INI", Nothing)
        IO.File.Delete(m_szDatabase)
    End Sub

    ' Logs in as Form1 does and runs FormInitThread to its end.
    Private Function RunInit(ByVal A As AppData) As Boolean
        A.m_Lanletra = New Lanletra
        Assert.Equal("OK", A.m_Lanletra.LoginFromWeb("MemberGridMaint"))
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
        Dim A As New AppData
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
        Dim A As New AppData
        Assert.False(RunInit(A))
        Assert.Equal("No authorization to run this program.", A.m_szLastError)
    End Sub

    <Fact>
    Public Sub ServerSettings_SetGridletsAndMigrationCounty()
        Dim A As New AppData
        A.m_Lanletra = New Lanletra
        A.m_Lanletra.LoginFromWeb("MemberGridMaint")
        Assert.False(A.Gridlets)
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-gridlets.ini")
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-migration.ini")
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Assert.True(A.Gridlets)
        Assert.True(A.IsMigrationCounty("12019"))
        Assert.Equal(New Date(2040, 7, 1, 8, 0, 0), A.GetMigrationDate("12019"))
        Assert.False(A.LOAD_LANLETRA_INI("ERR;no settings"))
    End Sub

End Class
