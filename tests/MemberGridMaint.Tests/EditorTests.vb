''' <summary>
''' The map editor as Form1 opens it: ACME in ST JOHNS loaded by FormLoadDataThread from the
''' stand-in, the editor shown non-modally and driven through its own handlers. Message boxes are
''' answered by a timer so that none blocks.
''' </summary>
Public Class EditorTests
    Inherits SampleTest

    ''' <summary>
    ''' xUnit builds a fresh instance for each test, so each test starts from its own login to the
    ''' default settings; the gridlet test replaces it with another settings file.
    ''' </summary>
    Private m_AppData As AppData = Login()
    ''' <summary>
    ''' Lines of the last posting box; Nothing until Post has run.
    ''' </summary>
    Private m_szPosted() As String

    ' A left click on the map at the given longitude/latitude in the current mode.
    Private Sub MapClick(ByVal dLon As Double, ByVal dLat As Double)
        Dim Map As PictureBox = CType(Fld("Map"), PictureBox)
        Dim C As PolyMap.MapCoordinates = CType(Fld("m_MapCoords"), PolyMap.MapCoordinates)
        ' Pixel y grows downward, hence Top minus latitude; with Left -81.6 and XtoLon 0.001,
        ' longitude -81.5 lands on x 100.
        Dim pt As New Point(CInt((dLon - C.Left) / C.XtoLon), CInt((C.Top - dLat) / C.YtoLat))
        ' The cursor is placed on the same point too, for any handler that reads it rather than
        ' the event's location.
        Cursor.Position = Map.PointToScreen(pt)
        Application.DoEvents()
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0)
        ' Down, up, then click: the order Windows Forms raises them for a click.
        Modal.Invoke(m_Editor, "Map_MouseDown", Map, e)
        Modal.Invoke(m_Editor, "Map_MouseUp", Map, e)
        Modal.Invoke(m_Editor, "Map_Click", Map, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    Private Function Grid(ByVal szName As String) As GridSelection
        ' Gives Nothing for a name not in the collection, which the Assert.Null checks depend on.
        Return CType(m_Editor.m_Data.m_MemberGrids(szName), GridSelection)
    End Function

    ' Posts through the editor's Post button: the changes list, then the posting box until it stops.
    ' Gives the number of changes listed and leaves the posting box's lines in m_szPosted; both boxes
    ' are disposed once the Post button's work is done.
    Private Function Post() As Integer
        Dim nChanges As Integer
        Dim Shown As New List(Of Form)
        ' The changes list is counted and confirmed; any other form is taken as the posting box,
        ' closed before its lines are read so that they are complete.
        m_M.Run(Sub(F)
                    Shown.Add(F)
                    If TypeOf F Is QuickMapViewGridChanges Then
                        nChanges = Modal.Ctl(Of ListView)(F, "ListViewChanges").Items.Count
                        Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
                    Else
                        Modal.ClosePosting(F)
                        m_szPosted = Modal.Ctl(Of ListBox)(F, "ListBoxResults").Items.Cast(Of String).ToArray()
                    End If
                End Sub, Sub() Click("btnSaveChanges_Click"))
        ' Exactly two forms, and neither left open.
        Assert.True(Shown.Count = 2 AndAlso Shown.TrueForAll(Function(B) B.IsDisposed))
        Return nChanges
    End Function

    <Fact>
    Public Sub Navigate_ZoomStepsBoxZoomAndPanelKeepTheView()
        OpenEditor(m_AppData)
        Assert.Equal("ACME in ST. JOHNS [12109] - Grid Selection Editor", m_Editor.Text)
        Dim C As PolyMap.MapCoordinates = CType(Fld("m_MapCoords"), PolyMap.MapCoordinates)
        ' The editor opens on the county view, centred at -81.4.
        Assert.Equal(-81.4, C.CenterX, 6)
        ' From the third preset, one step in leaves 2000 and one step out from there 3000.
        Click("btnZoom3_Click")
        Click("btnZoomIN_Click")
        Assert.Equal(2000, CInt(Fld("m_nAltitude")))
        Click("btnZoomOUT_Click")
        Assert.Equal(3000, CInt(Fld("m_nAltitude")))
        ' A box dragged down from the centre, widened to the map's shape, zooms in on the box.
        Dim Map As PictureBox = CType(Fld("Map"), PictureBox)
        Dim ptFrom As New Point(Map.Width \ 2, Map.Height \ 2)
        ' A 200 by 200 square widened to the map's shape is 200*W/H wide, so its centre is 100*W/H
        ' right of the start: about 133 pixels on a 400 by 300 map.
        Dim dLon As Double = C.XpixToLon(ptFrom.X + CInt(100 * Map.Width / Map.Height))
        Cursor.Position = Map.PointToScreen(ptFrom)
        Modal.Invoke(m_Editor, "Map_MouseDown", Map, New MouseEventArgs(MouseButtons.Left, 1, ptFrom.X, ptFrom.Y, 0))
        Cursor.Position = Map.PointToScreen(New Point(ptFrom.X + 200, ptFrom.Y + 200))
        ' Left held with a click count of 0 makes this a drag to the far corner.
        Modal.Invoke(m_Editor, "Map_MouseMove", Map, New MouseEventArgs(MouseButtons.Left, 0, ptFrom.X + 200, ptFrom.Y + 200, 0))
        Modal.Invoke(m_Editor, "Map_MouseUp", Map, New MouseEventArgs(MouseButtons.Left, 1, ptFrom.X + 200, ptFrom.Y + 200, 0))
        ' The box is smaller than the 3000 view, so the altitude falls.
        Assert.InRange(CInt(Fld("m_nAltitude")), 100, 2000)
        ' C was read before the zoom, so this counts on the editor changing that same object in
        ' place; three places allow for whole-pixel corners.
        Assert.Equal(dLon, C.CenterX, 3)
        ' Hiding the search panel in the county view widens the map over the same county.
        Click("btnZoomCounty_Click")
        Click("btnSearchPanel_Click")
        Assert.False(CType(Fld("PanelLeft"), Panel).Visible)
        ' Back in the county view the centre is the opening -81.4 again, on a wider map.
        Assert.Equal(-81.4, C.CenterX, 6)
        Assert.True(C.XtoLon > 0)
    End Sub

    <Fact>
    Public Sub ClickHandlers_AddDeleteModifyUndoChangeTheClickedGrids()
        OpenEditor(m_AppData)
        Click("btnModeAdd_Click")
        MapClick(-81.3, 29.8)
        ' Add on an unselected grid marks it as new.
        Assert.True(Grid("SJ2B").m_bNewSelection)
        Click("btnModeDelete_Click")
        MapClick(-81.5, 30.0)
        ' Delete expires an existing grid rather than dropping it.
        Assert.True(Grid("SJ1A").m_dtDeath <= Now)
        ' Modify gives an existing grid the update dates; remarks switched off stay as they were.
        Click("btnModeModify_Click")
        MapClick(-81.5, 29.8)
        Assert.Equal(New Date(2050, 1, 1, 15, 0, 0), Grid("SJ2A").m_dtDeath)
        Assert.True(Grid("SJ2A").m_dtBirth <= Now)
        ' Undo restores SJ1A unmodified with its stored remark and removes SJ2B, which was only
        ' new.
        Click("btnModeUndo_Click")
        MapClick(-81.5, 30.0)
        MapClick(-81.3, 29.8)
        Assert.Null(Grid("SJ2B"))
        Assert.False(Grid("SJ1A").m_bModified)
        Assert.Equal("Main gas line", Grid("SJ1A").m_szRemarks)
        ' Still enabled because the modify on SJ2A was not undone.
        Assert.True(CType(Fld("btnSaveChanges"), Button).Enabled)
    End Sub

    <Fact>
    Public Sub ShiftHeld_MovesTheMapInsteadOfGriddingUntilReleased()
        OpenEditor(m_AppData)
        Click("btnZoom3_Click")
        Click("btnModeAdd_Click")
        Dim C As PolyMap.MapCoordinates = CType(Fld("m_MapCoords"), PolyMap.MapCoordinates)
        ' 0.01 degrees east of centre, so a recentre there shows.
        Dim dLon As Double = C.CenterX + 0.01
        Dim nGrids As Integer = m_Editor.m_Data.m_MemberGrids.Count
        ' Mono's KeyValue carries the modifier bits of the Shift key going down.
        Modal.Invoke(m_Editor, "QuickMapGridEdit_KeyDown", m_Editor, New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
        Assert.Equal(QuickMapGridEdit.QuickMapMode.Move, CType(Fld("m_FormMode"), QuickMapGridEdit.QuickMapMode))
        MapClick(dLon, C.CenterY)
        ' In Move mode the click adds no grid and centres the map on the clicked longitude.
        Assert.Equal(nGrids, m_Editor.m_Data.m_MemberGrids.Count)
        Assert.Equal(dLon, CType(Fld("m_MapCoords"), PolyMap.MapCoordinates).CenterX, 3)
        ' On release the key carries no modifier bits, and the mode returns to Add.
        Modal.Invoke(m_Editor, "QuickMapGridEdit_KeyUp", m_Editor, New KeyEventArgs(Keys.ShiftKey))
        Assert.Equal(QuickMapGridEdit.QuickMapMode.GS_Add, CType(Fld("m_FormMode"), QuickMapGridEdit.QuickMapMode))
    End Sub

    <Fact>
    Public Sub RemarkAndCopy_UseTheDefaultRemarks()
        OpenEditor(m_AppData)
        CType(Fld("CheckBox_PolygonRemarks"), CheckBox).Checked = True
        CType(Fld("txtDefaultRemarks"), TextBox).Text = "Valve;pit's"
        ' Semicolons and apostrophes are stripped: "Valve;pit's" becomes "Valvepits".
        Assert.Equal("Valvepits", m_Editor.m_szDefaultRemarks)
        Click("btnModeModifyRemarks_Click")
        MapClick(-81.5, 29.8)
        Assert.Equal("Valvepits", Grid("SJ2A").m_szRemarks)
        Click("btnModeCopy_Click")
        ' Copy on SJ1A shows one box, answered with OK, and makes SJ1A's remark the default.
        m_M.Run(Sub(F) Modal.Ctl(Of Button)(F, "btnOK").PerformClick(), Sub() MapClick(-81.5, 30.0))
        Assert.Equal("Main gas line", m_Editor.m_szDefaultRemarks)
    End Sub

    <Fact>
    Public Sub Gridlets_ClickedGridletIsAddedAndPosted()
        m_AppData = Login("server-gridlets.ini")
        OpenEditor(m_AppData)
        CType(Fld("ComboBoxGridsGridlets"), ComboBox).SelectedIndex = 1
        Click("btnModeAdd_Click")
        MapClick(-81.39, 29.89)
        MapClick(-81.21, 29.71)
        Click("btnModeDelete_Click")
        ' The second gridlet is deleted while still new, so it disappears instead of expiring,
        ' leaving one change to post.
        MapClick(-81.21, 29.71)
        Assert.Null(Grid("SJ2B-44"))
        Assert.Equal(1, Post())
        ' Reloaded, the posted gridlet is no longer new.
        Assert.False(CType(LoadCounty(m_AppData).m_MemberGrids("SJ2B-00"), GridSelection).m_bNewSelection)
    End Sub

    <Fact>
    Public Sub JumpTo_WildcardRemoveAndAddCountTheMatchingGrids()
        OpenEditor(m_AppData)
        Dim txt As TextBox = CType(Fld("txtJumpToGrid"), TextBox)
        txt.Text = "SJ2B"
        ' SJ2B is not selected yet, so Remove is off.
        Assert.False(CType(Fld("btnGrid_REMOVE"), Button).Enabled)
        Click("btnGrid_ADD_Click")
        Assert.True(Grid("SJ2B").m_bNewSelection)
        txt.Text = "SJ*"
        m_M.Run(Nothing, Sub() Click("btnGrid_REMOVE_Click"))
        ' Of the SJ* grids, the just-added SJ2B is removed and two live ones expire; SJ1B's group
        ' already ended in 2021.
        Assert.Equal("Remove 1 and Expire 2 matching grids?", m_M.Boxes(0))
        m_M.Run(Nothing, Sub() Click("btnGrid_ADD_Click"))
        ' SJ2B comes back as new and all three expired grids go live.
        Assert.Equal("1 grids Added to selection, 3 grids Updated (Expired to Live)", m_M.Boxes(3))
        txt.Text = "XX*"
        Assert.False(CType(Fld("btnGrid_ADD"), Button).Enabled)
    End Sub

    <Fact>
    Public Sub GridList_RemovesTheListedGridsAndSkipsUnknownOnes()
        OpenEditor(m_AppData)
        m_M.Run(Sub(F)
                    ' Names match regardless of case; the unknown XX9 is left out of the count.
                    Modal.Ctl(Of TextBox)(F, "txtLIST").Text = "sj1a" & vbNewLine & "XX9" & vbNewLine & "SJ2A"
                    Modal.Ctl(Of Button)(F, "btnDEL").PerformClick()
                End Sub, Sub() Click("btnAddRemoveGridList_Click"))
        Assert.Equal("There were 2 of 2 grids updated.", m_M.Boxes(2))
        Assert.True(Grid("SJ1A").m_dtDeath <= Now)
        Assert.True(Grid("SJ2A").m_bModified)
        Assert.False(Grid("SJ1B").m_bModified)
    End Sub

    ' Sets a new expiry date in the grid modify dialog and presses its OK.
    Private Shared Sub NewExpiry(ByVal F As Form, ByVal dtDeath As Date)
        ' The new expiry is switched on and Never cleared before the date is set.
        Modal.Ctl(Of CheckBox)(F, "CheckBox_NEW_DEATH").Checked = True
        Modal.Ctl(Of CheckBox)(F, "CheckBox_NEW_DEATH_NEVER").Checked = False
        Modal.Ctl(Of DateTimePicker)(F, "DateTime_NEW_DEATH").Value = dtDeath
        Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
    End Sub

    <Fact>
    Public Sub ManageGrids_NewExpiryForOneDateGroup()
        OpenEditor(m_AppData)
        Dim szRows As New List(Of String)
        m_M.Run(Sub(F)
                    If TypeOf F Is FormGridManage Then
                        Dim LV As ListView = Modal.Ctl(Of ListView)(F, "ListView_Effective")
                        For Each it As ListViewItem In LV.Items
                            szRows.Add(it.Text & "," & it.SubItems(1).Text & "," & it.SubItems(4).Text)
                        Next
                        ' Row 0, SJ1B's 2019 group, is modified through the dialog branch, then
                        ' the manager is closed.
                        LV.Items(0).Selected = True
                        Modal.Ctl(Of Button)(F, "btnModify").PerformClick()
                        Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
                    Else
                        NewExpiry(F, New Date(2045, 3, 1))
                    End If
                End Sub, Sub() Click("btnManageGrids_Click"))
        Assert.Equal(New String() {"2019-01-01,2021-06-30,1", "2020-01-01,<Never Expires>,1", "2040-01-01,<Never Expires>,1"}, szRows.ToArray)
        Assert.Equal("OK: 1 grids were affected by the modification.", m_M.Boxes(1))
        Assert.Equal(New Date(2045, 3, 1), Grid("SJ1B").m_dtDeath)
        Assert.False(Grid("SJ1A").m_bModified)
        ' Again, under a culture without AM/PM: SJ1B gets SJ2A's row key (2040-01-01,<Never Expires>)
        ' at 3 PM, once its expiry before that is refused, and SJ2A's row then changes SJ2A alone.
        Dim C As Globalization.CultureInfo = CType(Globalization.CultureInfo.CurrentCulture.Clone(), Globalization.CultureInfo)
        C.DateTimeFormat.AMDesignator = ""
        C.DateTimeFormat.PMDesignator = ""
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = C
        ' The first dialog, for row 0, tries an expiry before its 3 PM effective date, is refused,
        ' then takes Never; the second, for row 2, gets 2045.
        Dim bFirst As Boolean = True
        Try
            m_M.Run(Sub(F)
                        If TypeOf F Is FormGridManage Then
                            Dim LV As ListView = Modal.Ctl(Of ListView)(F, "ListView_Effective")
                            LV.Items(0).Selected = True
                            Modal.Ctl(Of Button)(F, "btnModify").PerformClick()
                            ' Deselected first so Modify changes only the row 2 group.
                            LV.Items(0).Selected = False
                            LV.Items(2).Selected = True
                            Modal.Ctl(Of Button)(F, "btnModify").PerformClick()
                            Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
                        ElseIf bFirst Then
                            bFirst = False
                            Modal.Ctl(Of CheckBox)(F, "CheckBox_NEW_BIRTH").Checked = True
                            Modal.Ctl(Of CheckBox)(F, "CheckBox_NEW_BIRTH_NOW").Checked = False
                            Modal.Ctl(Of DateTimePicker)(F, "DateTime_NEW_BIRTH").Value = New Date(2040, 1, 1, 15, 0, 0)
                            NewExpiry(F, New Date(2039, 1, 1))
                            Modal.Ctl(Of CheckBox)(F, "CheckBox_NEW_DEATH_NEVER").Checked = True
                            Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
                        Else
                            NewExpiry(F, New Date(2045, 3, 1))
                        End If
                    End Sub, Sub() Click("btnManageGrids_Click"))
        Finally
            ' Restored in Finally so a failure in the dialogs leaves later tests on the usual
            ' culture.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
        Assert.Equal("Invalid Date: (New) Expires Date is before Effective Date", m_M.Boxes(2))
        Assert.Equal("OK: 2 grids were affected by the modification.", m_M.Boxes(4))
        Assert.Equal(New Date(2040, 1, 1, 15, 0, 0), Grid("SJ1B").m_dtBirth)
        Assert.Equal(2050, Grid("SJ1B").m_dtDeath.Year)
        Assert.Equal(New Date(2045, 3, 1), Grid("SJ2A").m_dtDeath)
    End Sub

    <Fact>
    Public Sub DefaultDates_RefuseAnEffectiveDateInThePast()
        OpenEditor(m_AppData)
        Dim bStillOpen As Boolean
        m_M.Run(Sub(F)
                    Modal.Ctl(Of CheckBox)(F, "CheckBox_NEW_EffectiveIsNow").Checked = False
                    Modal.Ctl(Of DateTimePicker)(F, "DateTime_NEW_Effective").Value = New Date(2001, 3, 1)
                    Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
                    ' Read before Cancel: a refused date must keep the dialog open.
                    bStillOpen = F.Visible
                    Modal.Ctl(Of Button)(F, "btnCancel").PerformClick()
                End Sub, Sub() Click("btnModifyDateTimeValues_Click"))
        Assert.True(bStillOpen)
        Assert.Equal("Invalid Date: (New/Effective) Date is before Current Date", m_M.Boxes(0))
        ' The refused date never reaches the editor.
        Assert.Equal("< Now >", CType(Fld("txtNEW_BIRTH"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub PostAndRevert_ChangesReachTheTablesOrAreUndone()
        OpenEditor(m_AppData)
        Click("btnModeAdd_Click")
        MapClick(-81.3, 29.8)
        Click("btnModeDelete_Click")
        MapClick(-81.5, 29.8)
        ' A new remark, and a grid the server does not have, which it refuses.
        Dim dtDeath As New Date(2031, 5, 1, 12, 0, 0)
        ' Changes SJ1A directly, outside the click handlers.
        Grid("SJ1A").Update(Grid("SJ1A").m_dtBirth, dtDeath, dtDeath, "Line moved")
        m_Editor.m_Data.m_MemberGrids.Add("NO GRID", New GridSelection("NO GRID", 255, True, Now, dtDeath, ""))
        ' Four changes: SJ2B added, SJ2A expired, SJ1A updated, and the unknown grid, which alone
        ' is refused.
        Assert.Equal(4, Post())
        Assert.Contains("Error 'NO GRID': Grid NO GRID not found", m_szPosted)
        Dim P As FormLoadDataParams = LoadCounty(m_AppData)
        Assert.True(CType(P.m_MemberGrids("SJ2A"), GridSelection).m_dtDeath <= Now)
        Assert.Equal("", CType(P.m_MemberGrids("SJ2B"), GridSelection).m_szRemarks)
        Assert.Equal("Line moved", CType(P.m_MemberGrids("SJ1A"), GridSelection).m_szRemarks)
        Assert.Equal(dtDeath, CType(P.m_MemberGrids("SJ1A"), GridSelection).m_dtDeath)
        ' The refused grid is still to be posted; Revert drops it and goes back to the posted state.
        Assert.True(CType(Fld("btnRevertChanges"), Button).Enabled)
        ' Delete mode is still on, so this expires the posted SJ2B before the revert.
        MapClick(-81.3, 29.8)
        m_M.Run(Nothing, Sub() Click("btnRevertChanges_Click"))
        Assert.Null(Grid("NO GRID"))
        Assert.False(Grid("SJ2B").m_bModified)
        Assert.True(Grid("SJ2B").m_dtDeath > Now)
    End Sub

    <Fact>
    Public Sub DateViewLegendAndOptions_DrawTheSelectionsAsChosen()
        OpenEditor(m_AppData)
        m_M.Run(Sub(F)
                    Modal.Ctl(Of DateTimePicker)(F, "dtpDateView").Value = New Date(2020, 6, 1)
                    Modal.Ctl(Of Button)(F, "btnOK").PerformClick()
                End Sub, Sub() Click("btnModeDateView_Click"))
        Assert.Equal(New Date(2020, 6, 1), CDate(Fld("m_dtDateView")))
        Assert.False(CType(Fld("CheckBox_HideGrids"), CheckBox).Enabled)
        For Each szBox As String In New String() {"CheckBoxGridNames", "CheckBoxGridDates", "CheckBoxCountyGrids"}
            CType(Fld(szBox), CheckBox).Checked = True
        Next
        CType(Fld("CheckBox_HidePolygons"), CheckBox).Checked = False
        ' The zoom draws the map again with every chosen option on.
        Click("btnZoom3_Click")
        Dim Legend As Form = Nothing
        m_M.Run(Sub(F)
                    Legend = F
                    F.Close()
                End Sub, Sub() Click("btnMapLegend_Click"))
        Assert.True(TypeOf Legend Is QuickMapColorLegend AndAlso Legend.IsDisposed)
        Click("btnModeBullseye_Click")
        MapClick(-81.45, 29.95)
        ' One click in bullseye mode places one mark; Clear Elements removes it.
        Assert.Equal(1, CType(Fld("m_Bullseye"), Hashtable).Count)
        Click("btnClearElements_Click")
        Assert.Equal(0, CType(Fld("m_Bullseye"), Hashtable).Count)
    End Sub

End Class
