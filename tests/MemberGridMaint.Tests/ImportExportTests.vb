''' <summary>
''' Manage (QuickMapImportExport) opened from Form1 for ACME, as the ADMIN account opens it, on a
''' fresh sample database; its buttons run and the boxes they open answered.
''' </summary>
Public Class ImportExportTests
    Inherits SampleTest

    ''' <summary>
    ''' Each test gets its own folder named by a new GUID. xUnit builds a new instance for every
    ''' test, and the constructor creates the folder.
    ''' </summary>
    Private m_szFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        IO.Directory.CreateDirectory(m_szFolder)
        ' Starts the main window with the member already chosen, so the Manage button has a member
        ' to work on.
        m_F = m_M.Start("ACME", Nothing)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        ' The folder is deleted after the base disposal, together with everything the test wrote
        ' into it.
        IO.Directory.Delete(m_szFolder, True)
    End Sub

    ' Opens Manage; Steps runs on it with the given counties checked, other forms go to Other.
    Private Sub Manage(ByVal Counties() As String, ByVal Steps As Action(Of QuickMapImportExport), Optional ByVal Other As Action(Of Form) = Nothing)
        ' Run passes each form that opens while the click runs to this handler. The click on the
        ' main window's button is what opens Manage.
        m_M.Run(Sub(F)
                    If TypeOf F Is QuickMapImportExport Then
                        For Each item As ListViewItem In Modal.Ctl(Of ListView)(F, "ListViewCounty").Items
                            ' Checks exactly the named counties and unchecks all the others. A
                            ' name must match the row text, such as "CLAY, FL".
                            item.Checked = Counties.Contains(item.Text)
                        Next
                        ' Finally closes Manage even if a step or an assert throws, so the click
                        ' that opened it can return.
                        Try
                            Steps(CType(F, QuickMapImportExport))
                        Finally
                            F.Close()
                        End Try
                    ElseIf Other IsNot Nothing Then
                        ' Dialogs opened by Manage's buttons go to Other. When Other is Nothing,
                        ' Run is left to deal with them.
                        Other(F)
                    End If
                End Sub, Sub() Modal.Click(m_F, "btnImportExport_Click"))
    End Sub

    Private Function Counts(ByVal Q As QuickMapImportExport) As String()
        ' Reads the third column (index 2) of each county row, in list order: the grid count that
        ' Manage shows.
        Return Modal.Ctl(Of ListView)(Q, "ListViewCounty").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text).ToArray()
    End Function

    ' ACME's grid names in a county, from the server's tables.
    Private Function ServerGrids(ByVal szCO As String) As String()
        Dim DS As DataSet = m_F.m_AppData.m_Lanletra.GetSqlDs("SELECT P.[co], P.[name] FROM [Polygon_Members] PM JOIN [Polygons] P ON P.[polygon] = PM.[polygon] WHERE PM.[member_id] = 1 ORDER BY P.[name]", False)
        ' The query sorts by name, and the rows are filtered by county code in memory on the first
        ' column.
        Return DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) CStr(r(0)) = szCO).Select(Function(r) CStr(r(1))).ToArray()
    End Function

    <Fact>
    Public Sub CheckAllAndNone_SetTheButtons()
        Dim bImportAll, bExportAll, bExportNone As Boolean
        Dim szCounts() As String = Nothing
        Manage(New String() {}, Sub(Q)
                                    szCounts = Counts(Q)
                                    Modal.Click(Q, "btnCheckAll_Click")
                                    bImportAll = Modal.Ctl(Of Button)(Q, "btnImport").Enabled
                                    bExportAll = Modal.Ctl(Of Button)(Q, "btnExport").Enabled
                                    Modal.Click(Q, "btnUnCheckAll_Click")
                                    bExportNone = Modal.Ctl(Of Button)(Q, "btnExport").Enabled
                                End Sub)
        ' The counts are read before any box is checked, so they show what Manage loaded on
        ' opening.
        Assert.Equal(New String() {"1", "3"}, szCounts)
        ' With both counties checked Import stays disabled while Export is enabled. Once they are
        ' all unchecked, Export is disabled as well.
        Assert.False(bImportAll)
        Assert.True(bExportAll)
        Assert.False(bExportNone)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheCheckedCountysSelectionsOnTheServer()
        Dim szCounts() As String = Nothing
        Manage(New String() {"CLAY, FL"}, Sub(Q)
                                              Modal.Click(Q, "btnDelete_Click")
                                              szCounts = Counts(Q)
                                          End Sub)
        ' Delete first asks for confirmation, naming the member and the county, and then reports
        ' success.
        Assert.Equal(String.Format("MEMBER: ACME{0}COUNTY: CLAY, FL{0}{0}Delete All Grid Selections?", vbCrLf), m_M.Boxes(0))
        Assert.Equal("Operation Completed Successfully.", m_M.Boxes(1))
        ' Only the checked county is affected: CLAY drops to 0 in the list and on the server, and
        ' ST. JOHNS keeps its 3.
        Assert.Equal(New String() {"0", "3"}, szCounts)
        Assert.Empty(ServerGrids("019"))
        Assert.Equal(3, ServerGrids("109").Length)
    End Sub

    <Fact>
    Public Sub Export_WritesTheRowsAndDeletesAnEmptyCountysFile()
        Manage(New String() {"CLAY, FL", "ST. JOHNS, FL"}, Sub(Q) Modal.Click(Q, "btnExport_Click"),
               Sub(E)
                   ' The first OK is pressed before a folder is set. It produces "Output Folder
                   ' not specified." and leaves the options form open for the second attempt
                   ' below.
                   Modal.Ctl(Of Button)(E, "btnOK").PerformClick()
                   ' Only expired grids are asked for. CLAY has none, which brings up the warning,
                   ' and the export ends with one grid across the two counties.
                   Modal.Ctl(Of CheckBox)(E, "CheckBoxExpired").Checked = True
                   Modal.Ctl(Of CheckBox)(E, "CheckBoxActive").Checked = False
                   Modal.Ctl(Of CheckBox)(E, "CheckBoxFuture").Checked = False
                   Modal.Ctl(Of TextBox)(E, "txtFolder").Text = m_szFolder
                   Modal.Ctl(Of TextBox)(E, "txtFilename").Text = "OLD.csv"
                   Modal.Ctl(Of Button)(E, "btnOK").PerformClick()
               End Sub)
        Assert.Equal(New String() {"Output Folder not specified.", "Warning: No grids were exported for 12019 (CLAY)", "Finished: Exported 1 grids across 2 counties."}, m_M.Boxes.ToArray())
        ' The program's own file names (folder "\" name; a folder of its own only with MONO_IOMAP).
        Assert.False(IO.File.Exists(m_szFolder & "\OLD_CLAY.CSV"))
        ' The output name is the given base name, an underscore, the county name and an upper-case
        ' extension: "OLD.csv" for ST. JOHNS becomes "OLD_ST. JOHNS.CSV".
        Dim szLines() As String = IO.File.ReadAllLines(m_szFolder & "\OLD_ST. JOHNS.CSV")
        IO.File.Delete(m_szFolder & "\OLD_ST. JOHNS.CSV")
        Assert.Equal("""grid"",""FIPS"",""birth"",""death""", szLines(0))
        Assert.StartsWith("""SJ1B"",""12109"",", szLines(1))
        ' One quoted header row plus one grid row: the single expired grid.
        Assert.Equal(2, szLines.Length)
    End Sub

    ' Loads a file of the given lines into FormImport and posts it.
    Private Sub LoadAndPost(ByVal I As Form, ByVal szLines As String, ByVal bFieldNames As Boolean)
        Dim szFile As String = IO.Path.Combine(m_szFolder, "in.csv")
        ' Every call writes over the same file, so each load reads only its own lines.
        IO.File.WriteAllText(szFile, szLines)
        Modal.Ctl(Of TextBox)(I, "txtFilename").Text = szFile
        Modal.Click(I, "btnLOAD_Click")
        Modal.Ctl(Of CheckBox)(I, "CheckBoxFirstLineFieldNames").Checked = bFieldNames
        ' Post is clicked only when the form has enabled it, so a file that failed its checks is
        ' never posted.
        If Modal.Ctl(Of Button)(I, "btnPOST").Enabled Then Modal.Click(I, "btnPOST_Click")
    End Sub

    <Fact>
    Public Sub Import_ChecksTheFileThenPostsIntoOneCounty()
        Dim szCounts() As String = Nothing
        Manage(New String() {"CLAY, FL"}, Sub(Q)
                                              Modal.Click(Q, "btnImport_Click")
                                              szCounts = Counts(Q)
                                          End Sub,
               Sub(F)
                   If TypeOf F Is FormImport Then
                       ' The second line has only two fields where three are expected, which gives
                       ' the first box.
                       LoadAndPost(F, "CL1A,01/01/2020,01/01/2050" & vbLf & "CL1B,01/01/2030" & vbLf, False)
                       ' Birth after death on CL1B gives the second box.
                       LoadAndPost(F, "grid,birth,death" & vbLf & "CL1B,01/01/2030,01/01/2025" & vbLf, True)
                       ' The first line is a lone quote while field names are expected, which
                       ' gives "No field names found."
                       LoadAndPost(F, """" & vbLf & "CL1B,01/01/2030,01/01/2045" & vbLf, True)
                       ' A blank first line before the names; empty cells (between commas, at the end) stay fields.
                       ' With gridlets on (as server-gridlets.ini), a gridlet listed twice is added once.
                       CType(F, FormImport).m_AppData.m_bQuickMapGridding = True
                       CType(F, FormImport).m_AppData.m_bQuickMapGridlets = True
                       LoadAndPost(F, vbLf & "grid,note,birth,death,remark" & vbLf & "CL1B,,01/01/2030,01/01/2045," & vbLf & "ZZ9,x,01/01/2030,01/01/2045,y" & vbLf & _
                                   "CL2A-12,,01/01/2030,01/01/2045," & vbLf & "CL2A-12,,01/01/2031,01/01/2045," & vbLf, True)
                       F.Close()
                   ElseIf TypeOf F Is QuickMapPostGrids Then
                       ' The posting window that follows a successful load is closed through
                       ' ClosePosting.
                       Modal.ClosePosting(F)
                   End If
               End Sub)
        Assert.Equal(String.Format("Invalid Data on line 2:{0}{0}Found 2 fields, expected 3", vbCrLf), m_M.Boxes(0))
        Assert.Equal(String.Format("Grid CL1B:{0}{0}Grid birth value is after the death value.", vbCrLf), m_M.Boxes(1))
        Assert.Equal("No field names found.", m_M.Boxes(2))
        Assert.Equal(String.Format("Invalid Grid Detected:{0}{0}ZZ9{0}{0}Continue?", vbCrLf), m_M.Boxes(3))
        Assert.StartsWith("CONFIRM POST", m_M.Boxes(5))
        Assert.Contains("There are 1 grids that will be updated.", m_M.Boxes(5))
        ' ZZ9 never reaches the server, and the gridlet CL2A-12 is listed there as CL2A.
        Assert.Equal(New String() {"CL1A", "CL1B", "CL2A"}, ServerGrids("019"))
        ' CLAY's count goes from 1 to 3 after the post, while ST. JOHNS stays at 3.
        Assert.Equal(New String() {"3", "3"}, szCounts)
    End Sub

    <Fact>
    Public Sub Details_CountsExpiredActiveAndFutureGrids()
        Dim szDetails() As String = Nothing
        Manage(New String() {"ST. JOHNS, FL"}, Sub(Q) Modal.Click(Q, "btnDetails_Click"),
               Sub(D)
                   szDetails = New String() {"txtGrids", "txtExpired", "txtActive", "txtFuture"}.Select(Function(s) Modal.Ctl(Of TextBox)(D, s).Text).ToArray()
                   D.Close()
               End Sub)
        ' The county's 3 grids split as 1 expired, 1 active and 1 future.
        Assert.Equal(New String() {"3", "1", "1", "1"}, szDetails)
    End Sub

End Class
