''' <summary>
''' The startup sequence against the server stand-in and its sample data, each test on a fresh
''' database file.
''' </summary>
Public Class FormInitTests
    Inherits SampleTest

    <Fact>
    Public Sub PerformInit_StopsForUserWithoutAuthorization()
        Environment.SetEnvironmentVariable("LANLETRA_ACCOUNT", "GUEST")
        Dim P As New MbrGridMain_INIT_PARAMS
        P.m_AppData = Login()
        ' The GUEST account has no authorization: RunWorker returns False and leaves the reason in
        ' m_szLastError.
        Assert.False(RunWorker(New FormInitThread, P))
        Assert.Equal("No authorization to run this program.", P.m_AppData.m_szLastError)
    End Sub

    <Fact>
    Public Sub ServerSettings_SetGridletsAndMigrationCounty()
        Dim A As AppData = Login()
        Assert.False(A.Gridlets)
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-gridlets.ini")
        ' Each call reloads the settings the server returns for "GetIni;" after the settings file
        ' is switched, and returns True once they are read.
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Assert.True(A.Gridlets)
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-migration.ini")
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Assert.True(A.IsMigrationCounty("12019"))
        Assert.Equal(New Date(2040, 7, 1, 8, 0, 0), A.GetMigrationDate("12019"))
        ' A reply that begins with "ERR;" is refused, and the call returns False.
        Assert.False(A.LOAD_LANLETRA_INI("ERR;no settings"))
    End Sub

End Class
