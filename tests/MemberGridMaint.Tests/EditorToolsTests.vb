''' <summary>
''' The map editor's tools (E11-E18): street and intersection search, jumps, flags, reports and
''' printing, layers and the county lock, run through the editor's own handlers on the sample
''' data, each test on a fresh database file.
''' </summary>
Public Class EditorToolsTests
    Inherits SampleTest

    ''' <summary>
    ''' Sets one of the editor's fields by reflection, whether it is public or private, so a test
    ''' can preset state without going through the form. The name must exist on QuickMapGridEdit:
    ''' otherwise GetField returns Nothing and SetValue throws a NullReferenceException.
    ''' </summary>
    Private Sub SetField(ByVal szName As String, ByVal oValue As Object)
        GetType(QuickMapGridEdit).GetField(szName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).SetValue(m_Editor, oValue)
    End Sub

    <Fact>
    Public Sub StreetSearch_ListsEverySpellingAndZoomsToTheAddressRange()
        OpenEditor(Login())
        Fld("txtSearch_Address").Text = "250"
        Fld("txtSearch_Street").Text = "King"
        Click("btnSearchStreet_Click")
        Dim L As ListBox = Fld("ListBoxStreetSearch")
        ' The search lists two spellings. The second is the extended street, whose ranges are
        ' 300-398 and 301-399, so 250 can only match the first entry.
        Assert.Equal(2, L.Items.Count)
        Assert.EndsWith(":KING STREET EXT:300:398:301:399", CStr(L.Items(1)))
        ' 250 lies in KING ST's 200-298 / 201-299: the map centres on it at altitude 3000.
        Assert.Equal(0, L.SelectedIndex)
        Assert.Equal(3000, CInt(Fld("m_nAltitude")))
        Assert.Equal(-81.35, CType(Fld("m_MapCoords"), MapCoordinates).CenterX, 6)
        ' OAK LN's first segment has blank ranges; 50 lies in its second, by street and by cross.
        Fld("txtSearch_Address").Text = "50"
        Fld("txtSearch_Street").Text = "Oak"
        Click("btnSearchStreet_Click")
        Assert.Equal(1, L.SelectedIndex)
        ' The cross-street search uses the same name and the same address 50, so it must land on
        ' the same list entry as the street search.
        Fld("txtSearch_Cross").Text = "Oak"
        Click("btnSearchCross_Click")
        Assert.Equal(1, L.SelectedIndex)
    End Sub

    <Fact>
    Public Sub StreetSearch_AbbrKeepsTheDirectionOfANumberedStreet()
        ' Abbr returns fields separated by tildes, with the rebuilt name first. A leading
        ' direction ("n 5th") goes into the second field and a trailing one ("5th n") into the
        ' last, so the direction is not lost.
        Assert.Equal("N 5th~N~5th~~", New Abbr().abbr("n 5th"))
        Assert.Equal("5th N~~5th~~N", New Abbr().abbr("5th n"))
    End Sub

    <Fact>
    Public Sub StreetSearch_InAPlaceListsOnlyItsRoadsAndReportsFailures()
        OpenEditor(Login())
        Fld("ComboSearch_Place").Text = "ST AUGUSTINE"
        Fld("txtSearch_Street").Text = "SR 16"
        Click("btnSearchStreet_Click")
        Assert.Equal(1, CType(Fld("ListBoxStreetSearch"), ListBox).Items.Count)
        ' I 95 runs west of the place.
        Fld("txtSearch_Street").Text = "I 95"
        ' The failing searches open message boxes. Run with no form handler lets each box be
        ' recorded, so the three below become Boxes(0) to Boxes(2) in this order.
        m_M.Run(Nothing, Sub() Click("btnSearchStreet_Click"))
        Fld("ComboSearch_Place").Text = "NOWHERE"
        m_M.Run(Nothing, Sub() Click("btnSearchStreet_Click"))
        ' The place is cleared first, so the next failure comes from the database file and not
        ' from the place lookup. The path names a file that is not there, and the box shows the
        ' reply that begins with "ERR;".
        Fld("ComboSearch_Place").Text = ""
        Environment.SetEnvironmentVariable("LANLETRA_DATABASE", IO.Path.Combine(m_szDatabase, "missing.db"))
        m_M.Run(Nothing, Sub() Click("btnSearchStreet_Click"))
        Assert.Equal(New String() {"Street Not Found", "Place 'NOWHERE' Not Found"}, m_M.Boxes.Take(2).ToArray())
        Assert.StartsWith("ERR;", m_M.Boxes(2))
    End Sub

    <Fact>
    Public Sub IntersectionSearch_FindsTheCrossingAndCopiesItsNames()
        OpenEditor(Login())
        Fld("txtSearch_Street").Text = "King"
        Fld("txtSearch_Cross").Text = "Main"
        ' The same handler serves both Search and Find, and the button passed as sender selects
        ' which one runs.
        Click("btnSearchIntersection_Click", Fld("btnSearchIntersection"))
        Dim L As ListBox = Fld("ListBoxIntersections")
        Assert.Equal(1, L.Items.Count)
        Assert.EndsWith(":KING ST & MAIN ST", CStr(L.Items(0)))
        ' Copy puts the full names of the crossing into the search boxes, so "Main" becomes "MAIN
        ' ST" before Find compares whole names.
        Click("btnIntersectionCopy_Click")
        Assert.Equal("MAIN ST", Fld("txtSearch_Cross").Text)
        ' Find compares the full names just copied.
        Click("btnSearchIntersection_Click", Fld("btnFindIntersection"))
        Assert.Equal(1, L.Items.Count)
        Assert.Equal(29.895, CType(Fld("m_MapCoords"), MapCoordinates).CenterY, 6)
    End Sub

    <Fact>
    Public Sub Jumps_CentreOnLatLongGridAndQuad()
        OpenEditor(Login("server-lorvemex.ini"))
        Fld("txtJumpToLat").Text = "30.0"
        Fld("txtJumpToLong").Text = "-81.5"
        Click("btnJumpToLatLong_Click")
        Assert.Equal(3000, CInt(Fld("m_nAltitude")))
        Assert.Equal(-81.5, CType(Fld("m_MapCoords"), MapCoordinates).CenterX, 6)
        ' Text that is not a number leaves the view where it is.
        Fld("txtJumpToLat").Text = "north"
        Click("btnJumpToLatLong_Click")
        Assert.Equal(-81.5, CType(Fld("m_MapCoords"), MapCoordinates).CenterX, 6)
        Fld("txtJumpToGrid").Text = "sj2b"
        Click("btnJumpToGrid_Click")
        ' The typed grid code is upper-cased in the box, and the map centres on that grid.
        Assert.Equal("SJ2B", Fld("txtJumpToGrid").Text)
        Assert.Equal(29.8, CType(Fld("m_MapCoords"), MapCoordinates).CenterY, 6)
        ' Both ST AUGUSTINE quads carry number 101; the quad letters pick one.
        Fld("ComboBoxLorvemexQuad").Text = "se"
        Click("btnJumpToLorvemexQuad_Click")
        ' The quad letters typed in lower case are matched without regard to case and select the
        ' item whose m_szQuad is "SE".
        Assert.Equal("SE", CType(Fld("ComboBoxLorvemexQuad").SelectedItem, CLorvemexQuad).m_szQuad)
        Assert.Equal(29.8, CType(Fld("m_MapCoords"), MapCoordinates).CenterY, 6)
        Assert.Equal(-81.3, CType(Fld("m_MapCoords"), MapCoordinates).CenterX, 6)
    End Sub

    <Fact>
    Public Sub NearStreet_NamesTheNearestRoadAndLabelsItsRanges()
        OpenEditor(Login())
        Click("btnZoom3_Click")
        ' NearStreet is not public, so it is called by reflection with a map point. The status
        ' panel then names the nearest segment with its four range ends.
        Modal.Invoke(m_Editor, "NearStreet", New MapPoint(-81.3505, 29.92, ""))
        Assert.EndsWith(":KING ST:200:298:201:299", CType(Fld("m_StatusBarPanel_Info"), StatusBarPanel).Text)
        Dim B As Collection = Fld("m_Blocks")
        Assert.Equal(1, B.Count)
        ' The label joins the lowest and highest range ends. With 200-298 and 201-299 this gives
        ' "200-299".
        Assert.Equal("200-299", CType(B(1), QuickMapGridEdit.BlockLabels).text)
        ' OAK LN's second segment runs 1-99 and 2-100, so its label ends at 100.
        Modal.Invoke(m_Editor, "NearStreet", New MapPoint(-81.535, 29.7505, ""))
        ' A second call adds a label instead of replacing the first. In the one-based Collection
        ' it is item 2.
        Assert.Equal("1-100", CType(CType(Fld("m_Blocks"), Collection)(2), QuickMapGridEdit.BlockLabels).text)
    End Sub

    <Fact>
    Public Sub Flags_AddByLatLongShowAllAndClear()
        OpenEditor(Login())
        For Each szPoint As String In New String() {"29.75,-81.25", "29.85,-81.3"}
            ' Each entry is split on the comma into latitude and longitude, and each click adds
            ' one flag.
            Fld("txtFlagLatitude").Text = szPoint.Split(","c)(0)
            Fld("txtFlagLongitude").Text = szPoint.Split(","c)(1)
            Click("btnFlagsAddLatLong_Click")
        Next
        Dim L As ListBox = Fld("lbFlags")
        ' A flag's list text is its name, a tab, then "(latitude, longitude)".
        Assert.Equal("Flag 2" & vbTab & "(29.85, -81.3)", CStr(L.Items(1)))
        Click("btnFlagsShowAll_Click")
        ' Show All centres between the flags: latitudes 29.75 and 29.85 give a centre of 29.8.
        Assert.Equal(29.8, CType(Fld("m_MapCoords"), MapCoordinates).CenterY, 6)
        Assert.Equal(14472, CInt(Fld("m_nAltitude")))
        Click("btnFlagsClearAll_Click")
        ' Clearing must empty both the list box and m_Flags, or the two would disagree.
        Assert.Equal(0, L.Items.Count)
        Assert.Equal(0, CType(Fld("m_Flags"), ArrayList).Count)
    End Sub

    ' Sets the grid list report's choices as QuickMapGridReportStyle hands them back.
    Private Sub ReportStyle(ByVal nSort As GridSelection.GridSortOrder, ByVal bIncludeExpired As Boolean)
        SetField("m_nReportSortOrder", nSort)
        SetField("m_bReportGridDates", True)
        SetField("m_bReportIncludeExpiredGrids", bIncludeExpired)
    End Sub

    ' The grids the report lists, in its order, as its BeginPrint gathers them.
    Private Function ReportGrids() As String
        ' The BeginPrint handler is run directly, with no sender or event args, because it is what
        ' fills m_PrintData. The grids' HashKeys are joined with single spaces, so both order and
        ' membership are checked as one string.
        Modal.Invoke(m_Editor, "PrintDocument_GridListReport_BeginPrint", Nothing, Nothing)
        Return String.Join(" ", CType(Fld("m_PrintData"), ArrayList).Cast(Of GridSelection).Select(Function(G) G.HashKey))
    End Function

    <Fact>
    Public Sub GridListReport_LeavesOutExpiredGrids()
        OpenEditor(Login())
        ReportStyle(GridSelection.GridSortOrder.ByExpiresDate, False)
        ' With expired grids left out, SJ1B is missing here, though the printed report below shows
        ' it when they are included.
        Assert.Equal("SJ1A SJ2A", ReportGrids())
    End Sub

    ' Prints a print document to the default printer and gives the text of the PDF it makes.
    Private Function PrintedText(ByVal szDocument As String) As String
        ' CUPS-PDF writes each job as a new file in ~/PDF.
        Dim szFolder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' The file names are taken before printing, so the new PDF is the only one not in Before.
        Dim Before() As String = IO.Directory.GetFiles(szFolder)
        CType(Fld(szDocument), Drawing.Printing.PrintDocument).Print()
        Dim szPdf As String = Nothing
        ' Polls up to 60 times, 500 ms apart (about 30 seconds), for the PDF of this job.
        For I As Integer = 1 To 60
            szPdf = IO.Directory.GetFiles(szFolder, "*.pdf").Except(Before).FirstOrDefault()
            If szPdf IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(szPdf)
        ' Waits a little more after the file appears, so it is not read while it is still being
        ' written.
        Threading.Thread.Sleep(500)
        ' The "-" argument makes pdftotext write to standard output. Redirecting that output needs
        ' UseShellExecute set to False.
        Dim P As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & szPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' All output is read before WaitForExit, so a full output pipe cannot leave both processes
        ' waiting on each other.
        Dim szText As String = P.StandardOutput.ReadToEnd()
        P.WaitForExit()
        ' The PDF is deleted once read, so the folder does not fill with earlier jobs.
        IO.File.Delete(szPdf)
        Return szText
    End Function

    <Fact>
    Public Sub GridListReport_PrintsToThePdfPrinter()
        OpenEditor(Login())
        ReportStyle(GridSelection.GridSortOrder.ByEffectiveDate, True)
        Dim szText As String = PrintedText("PrintDocument_GridListReport")
        Assert.Contains("Grid Maintenance Report", szText)
        Assert.Contains("Member: ACME", szText)
        ' In effective-date order and with expired grids included, the asserted order is SJ1B,
        ' then SJ1A, then SJ2A.
        Assert.True(szText.IndexOf("SJ1B") < szText.IndexOf("SJ1A") And szText.IndexOf("SJ1A") < szText.IndexOf("SJ2A"), szText)
    End Sub

    ' Runs a print document into a preview and gives its page count.
    Private Function PreviewPages(ByVal szDocument As String) As Integer
        Dim D As Drawing.Printing.PrintDocument = Fld(szDocument)
        ' A PreviewPrintController keeps the pages in memory instead of sending them to a printer.
        ' The length of GetPreviewPageInfo is then the page count.
        Dim C As New Drawing.Printing.PreviewPrintController
        D.PrintController = C
        D.Print()
        Return C.GetPreviewPageInfo().Length
    End Function

    <Fact>
    Public Sub GridChangesReportAndMapImage_PrintTheChangeAndAPreviewPage()
        OpenEditor(Login())
        Dim G As GridSelection = m_Editor.m_Data.m_MemberGrids("SJ1A")
        ' Changing SJ1A's dates and remark in memory makes it a change that the changes report
        ' lists, with "Main gas line" as its old remark.
        G.Update(New Date(2030, 5, 1), New Date(2031, 5, 1), New Date(2031, 5, 1), "Line moved")
        Dim szText As String = PrintedText("PrintDocument_GridChangesReport")
        ' The changed grid with its new remark, and the old remark struck out below it.
        Assert.True(szText.IndexOf("SJ1A") < szText.IndexOf("Line moved") And szText.IndexOf("Line moved") < szText.IndexOf("Main gas line"), szText)
        Assert.Equal(1, PreviewPages("PrintDocument_PrintImage"))
    End Sub

    <Fact>
    Public Sub NewRoadsAndFade_InTheMigrationCounty()
        OpenEditor(Login("server-migration.ini"), "CLAY", "019")
        Dim C As CheckBox = Fld("CheckBox_AlternateRoadLayer")
        Assert.True(C.Visible)
        Click("btnZoom3_Click")
        ' Checking the box builds m_OrthoStreetsNewStreetsLayer for the current view.
        C.Checked = True
        Assert.NotNull(Fld("m_OrthoStreetsNewStreetsLayer"))
        ' CR 209 (A3, outlined gray at this altitude) is drawn first; PINE ST's outline stays red.
        Dim Layer As Bitmap = Fld("m_OrthoStreetsNewStreetsLayer")
        ' Converts a map point to its pixel column in the current view, then reads every pixel in
        ' that column of the layer.
        Dim nX As Integer = CInt(New MapPoint(-81.79, 29.995, "").ToPixPointF(CType(Fld("m_MapCoords"), MapCoordinates)).X)
        Dim Column() As Integer = Enumerable.Range(0, Layer.Height).Select(Function(Y) Layer.GetPixel(nX, Y).ToArgb).ToArray()
        Assert.DoesNotContain(Color.Gray.ToArgb, Column)
        Assert.Contains(Color.Red.ToArgb, Column)
        Dim Map As PictureBox = Fld("Map")
        ' Pixel (0,0) of the map image is kept, so the colour after two fades can be compared with
        ' it.
        Dim Base As Color = CType(Map.Image, Bitmap).GetPixel(0, 0)
        Assert.Equal(255, Base.A)
        Click("btnFade_Click")
        ' Fade works as a toggle: the first click halves alpha to 127, and the second brings it
        ' back to 255.
        Assert.Equal(127, CType(Map.Image, Bitmap).GetPixel(0, 0).A)
        Click("btnFade_Click")
        ' Mono keeps the pixels premultiplied, so the half-alpha round trip may lose one level.
        Dim Restored As Color = CType(Map.Image, Bitmap).GetPixel(0, 0)
        Assert.Equal(255, Restored.A)
        ' The sum of the absolute channel differences may reach 3, which allows one level of loss
        ' in each of R, G and B.
        Assert.InRange(Math.Abs(CInt(Restored.R) - Base.R) + Math.Abs(CInt(Restored.G) - Base.G) + Math.Abs(CInt(Restored.B) - Base.B), 0, 3)
    End Sub

    <Fact>
    Public Sub TownshipRange_ToggleInUtah()
        OpenEditor(Login("server-ut.ini"))
        Click("btnViewTR_Click")
        ' The first click loads two named polygons into m_TR. A second click on the same button
        ' empties the list again, as checked below.
        Assert.Equal(New String() {"T7S R29E", "T7S R30E"}, CType(Fld("m_TR"), ArrayList).Cast(Of MapPoly).Select(Function(P) P.Name).ToArray())
        Click("btnViewTRS_Click")
        Assert.Equal(2, CType(Fld("m_TRS"), ArrayList).Count)
        Click("btnViewTR_Click")
        Assert.Equal(0, CType(Fld("m_TR"), ArrayList).Count)
    End Sub

    <Fact>
    Public Sub Orthos_ShowAndHide()
        OpenEditor(Login("server-orthos.ini"))
        ' The disclaimer was accepted earlier in the session.
        m_Editor.m_Data.m_AppData.m_szOrthoWarning = ""
        Click("btnZoom3_Click")
        Click("btnImageShow_Click")
        Assert.Equal(3000, m_Editor.m_OrthoZoom)
        ' Hiding drops the image itself (m_OrthoImage becomes Nothing), not just its visibility.
        Click("btnImageHide_Click")
        Assert.Null(m_Editor.m_OrthoImage)
    End Sub

    <Fact>
    Public Sub VginOrtho_CoversTheView()
        OpenEditor(Login("server-va.ini"))
        Click("btnZoom2_Click")
        ' The streets box is checked before the image is shown, so m_OrthoStreets is built along
        ' with it.
        CType(Fld("cbOrthoStreets"), CheckBox).Checked = True
        Click("btnImageShowVGIN_Click")
        Assert.True(CBool(Fld("m_VginOrtho")))
        ' The image's coordinates must match the view's top edge to nine decimals, which shows it
        ' was fetched for exactly this view.
        Assert.Equal(CType(Fld("m_MapCoords"), MapCoordinates).Top, CType(Fld("m_OrthoCoords"), MapCoordinates).Top, 9)
        Assert.NotNull(m_Editor.m_OrthoStreets)
    End Sub

    ' The editor's lock expiry as the server holds it, Nothing when there is no lock.
    Private Function LockExpires() As Object
        ' Reads every lock row and then keeps the one whose lock string is this editor's.
        ' FirstOrDefault gives Nothing when there is no such row, which is how release is proven.
        Dim DS As DataSet = m_Editor.m_Data.m_AppData.m_Lanletra.GetSqlDs("SELECT [lock], [expires] FROM [Locks]", True)
        Return DS.Tables(0).Select().Where(Function(R) CStr(R("lock")) = m_Editor.m_szLockString).Select(Function(R) R("expires")).FirstOrDefault()
    End Function

    <Fact>
    Public Sub Lock_RefreshedWhileEditingAndReleasedOnClose()
        OpenEditor(Login())
        Assert.True(CType(Fld("Timer_LockRefresh"), Timer).Enabled)
        Assert.Equal(60000, CType(Fld("Timer_LockRefresh"), Timer).Interval)
        Dim nTaken As Long = CLng(LockExpires())
        ' A short pause, so the refreshed expiry can be later than the one recorded when the
        ' editor opened.
        Threading.Thread.Sleep(20)
        ' The tick handler is run directly instead of waiting out the 60-second interval.
        Click("Timer_LockRefresh_Tick")
        Assert.True(CLng(LockExpires()) > nTaken)
        m_Editor.Close()
        Assert.Null(LockExpires())
    End Sub

    <Fact>
    Public Sub Lock_ReadOnlySessionTakesNone()
        OpenEditor(Login(), bReadOnly:=True)
        ' In a read-only session the tick and the close both leave no lock row at all.
        Click("Timer_LockRefresh_Tick")
        m_Editor.Close()
        Assert.Null(LockExpires())
    End Sub

End Class
