''' <summary>
''' The map editor as Form1 opens it: ACME in ST JOHNS loaded by FormLoadDataThread from the
''' stand-in, the editor shown non-modally and driven through its own handlers. Message boxes are
''' answered by a timer so that none blocks.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    Private m_szDatabase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
    Private m_AppData As New AppData
    Private m_Q As QuickMapGridEdit
    Private m_szBoxes As New List(Of String)

    Public Sub New()
        Environment.SetEnvironmentVariable("LANLETRA_DATABASE", m_szDatabase)
        m_AppData.m_Lanletra = New Lanletra
        m_AppData.m_Lanletra.LoginFromWeb("MemberGridMaint")
        m_AppData.LOAD_LANLETRA_INI(m_AppData.m_Lanletra.GetCommand("GetIni;", True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Q IsNot Nothing Then m_Q.Dispose()
        Environment.SetEnvironmentVariable("LANLETRA_DATABASE", Nothing)
        Environment.SetEnvironmentVariable("LANLETRA_INI", Nothing)
        IO.File.Delete(m_szDatabase)
    End Sub

    ' FormLoadDataThread for ACME in ST JOHNS, as FormLoadData runs it for Form1.
    Private Function LoadCounty() As FormLoadDataParams
        Dim P As New FormLoadDataParams
        P.m_AppData = m_AppData
        P.m_szState = "FL"
        P.m_szCounty = AppData.FixCountyName("ST JOHNS")
        P.m_szST = "12"
        P.m_szCO = "109"
        P.m_szMemberCode = "ACME"
        P.m_nMemberID = 1
        Dim T As New FormLoadDataThread
        Dim Done As New Threading.ManualResetEvent(False)
        AddHandler T.Stopped, Sub(b As Boolean) Done.Set()
        T.Start(P)
        Assert.True(Done.WaitOne(60000))
        Assert.True(P.m_bSuccess, P.m_szError)
        Return P
    End Function

    Private Function Open(ByVal bReadOnly As Boolean) As QuickMapGridEdit
        m_Q = New QuickMapGridEdit
        m_Q.m_Data = LoadCounty()
        m_Q.m_bReadOnly = bReadOnly
        m_Q.Show()
        Application.DoEvents()
        Return m_Q
    End Function

    Private Function Fld(ByVal szName As String) As Object
        ' A WithEvents control is a property over a field of the same name with a leading "_".
        Dim F As FieldInfo = GetType(QuickMapGridEdit).GetField(szName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If F Is Nothing Then F = GetType(QuickMapGridEdit).GetField("_" & szName, BindingFlags.Instance Or BindingFlags.NonPublic)
        Return F.GetValue(m_Q)
    End Function

    ' Runs a handler of the form (e.g. "btnZoom3_Click") with the given arguments.
    Private Function Run(ByVal F As Object, ByVal szName As String, ByVal ParamArray args() As Object) As Object
        Dim M As MethodInfo = F.GetType().GetMethod(szName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return M.Invoke(F, args)
    End Function

    Private Sub Click(ByVal szHandler As String)
        Run(m_Q, szHandler, Nothing, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ' Runs the action while a timer hands each modal box that opens to Handler once; message
    ' boxes are answered with m_nAnswer and their texts kept in m_szBoxes.
    Private m_nAnswer As DialogResult = DialogResult.OK
    Private Sub Driving(ByVal Handler As Action(Of Form), ByVal Action As Action)
        Dim Seen As New List(Of Form)
        Dim T As New Timer
        T.Interval = 200
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.Visible AndAlso F.Modal AndAlso Not Seen.Contains(F) Then
                                       Seen.Add(F)
                                       If F.GetType().Name = "MessageBoxForm" Then
                                           m_szBoxes.Add(CStr(F.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)))
                                           F.DialogResult = m_nAnswer
                                       Else
                                           F.BeginInvoke(New MethodInvoker(Sub() Handler(F)))
                                       End If
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
        Try
            Action()
        Finally
            T.Stop()
        End Try
    End Sub

    ' A left click on the map at the given longitude/latitude in the current mode.
    Private Sub MapClick(ByVal dLon As Double, ByVal dLat As Double)
        Dim Map As PictureBox = CType(Fld("Map"), PictureBox)
        Dim C As PolyMap.MapCoordinates = CType(Fld("m_MapCoords"), PolyMap.MapCoordinates)
        Dim pt As New Point(CInt((dLon - C.Left) / C.XtoLon), CInt((C.Top - dLat) / C.YtoLat))
        Cursor.Position = Map.PointToScreen(pt)
        Application.DoEvents()
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0)
        Run(m_Q, "Map_MouseDown", Map, e)
        Run(m_Q, "Map_MouseUp", Map, e)
        Run(m_Q, "Map_Click", Map, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    Private Function Grid(ByVal szName As String) As GridSelection
        Return CType(m_Q.m_Data.m_MemberGrids(szName), GridSelection)
    End Function

    Private Function Ctl(ByVal F As Form, ByVal szName As String) As Object
        Dim FI As FieldInfo = F.GetType().GetField("_" & szName, BindingFlags.Instance Or BindingFlags.NonPublic)
        If FI Is Nothing Then FI = F.GetType().GetField(szName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return FI.GetValue(F)
    End Function

    Private Sub Render()
        Dim Map As PictureBox = CType(Fld("Map"), PictureBox)
        Using B As New Bitmap(Map.Width, Map.Height), G As Graphics = Graphics.FromImage(B)
            Run(m_Q, "Map_Render", G)
        End Using
    End Sub

    ' Posts through the editor's Post button: the changes list, then the posting box until it stops.
    Private Function Post() As Integer
        Dim nChanges As Integer
        Driving(Sub(F)
                    If TypeOf F Is QuickMapViewGridChanges Then
                        nChanges = CType(Ctl(F, "ListViewChanges"), ListView).Items.Count
                        CType(Ctl(F, "btnOK"), Button).PerformClick()
                    Else
                        Dim B As Button = CType(Ctl(F, "btnAbort"), Button)
                        While B.Text <> "Close"
                            Application.DoEvents()
                        End While
                        B.PerformClick()
                    End If
                End Sub, Sub() Click("btnSaveChanges_Click"))
        Return nChanges
    End Function

    <Fact>
    Public Sub Navigate_ZoomStepsBoxZoomAndPanelKeepTheView()
        Open(False)
        Assert.Equal("ACME in ST. JOHNS [12109] - Grid Selection Editor", m_Q.Text)
        Dim C As PolyMap.MapCoordinates = CType(Fld("m_MapCoords"), PolyMap.MapCoordinates)
        Assert.Equal(-81.4, C.CenterX, 6)
        Click("btnZoom3_Click")
        Click("btnZoomIN_Click")
        Assert.Equal(2000, CInt(Fld("m_nAltitude")))
        Click("btnZoomOUT_Click")
        Assert.Equal(3000, CInt(Fld("m_nAltitude")))
        ' A box dragged down from the centre, widened to the map's shape, zooms in on the box.
        Dim Map As PictureBox = CType(Fld("Map"), PictureBox)
        Dim ptFrom As New Point(Map.Width \ 2, Map.Height \ 2)
        Dim dLon As Double = C.XpixToLon(ptFrom.X + CInt(100 * Map.Width / Map.Height))
        Cursor.Position = Map.PointToScreen(ptFrom)
        Run(m_Q, "Map_MouseDown", Map, New MouseEventArgs(MouseButtons.Left, 1, ptFrom.X, ptFrom.Y, 0))
        Cursor.Position = Map.PointToScreen(New Point(ptFrom.X + 200, ptFrom.Y + 200))
        Run(m_Q, "Map_MouseMove", Map, New MouseEventArgs(MouseButtons.Left, 0, ptFrom.X + 200, ptFrom.Y + 200, 0))
        Run(m_Q, "Map_MouseUp", Map, New MouseEventArgs(MouseButtons.Left, 1, ptFrom.X + 200, ptFrom.Y + 200, 0))
        Assert.InRange(CInt(Fld("m_nAltitude")), 100, 2000)
        Assert.Equal(dLon, C.CenterX, 3)
        ' Hiding the search panel in the county view widens the map over the same county.
        Click("btnZoomCounty_Click")
        Click("btnSearchPanel_Click")
        Assert.False(CType(Fld("PanelLeft"), Panel).Visible)
        Assert.Equal(-81.4, C.CenterX, 6)
        Assert.True(C.XtoLon > 0)
    End Sub

    <Fact>
    Public Sub ClickHandlers_AddDeleteModifyUndoChangeTheClickedGrids()
        Open(False)
        Click("btnModeAdd_Click")
        MapClick(-81.3, 29.8)
        Assert.True(Grid("SJ2B").m_bNewSelection)
        Click("btnModeDelete_Click")
        MapClick(-81.5, 30.0)
        Assert.True(Grid("SJ1A").m_dtDeath <= Now)
        ' Modify gives an existing grid the update dates; remarks switched off stay as they were.
        Click("btnModeModify_Click")
        MapClick(-81.5, 29.8)
        Assert.Equal(New Date(2050, 1, 1, 15, 0, 0), Grid("SJ2A").m_dtDeath)
        Assert.True(Grid("SJ2A").m_dtBirth <= Now)
        Click("btnModeUndo_Click")
        MapClick(-81.5, 30.0)
        MapClick(-81.3, 29.8)
        Assert.Null(Grid("SJ2B"))
        Assert.False(Grid("SJ1A").m_bModified)
        Assert.Equal("Main gas line", Grid("SJ1A").m_szRemarks)
        Assert.True(CType(Fld("btnSaveChanges"), Button).Enabled)
    End Sub

    <Fact>
    Public Sub RemarkAndCopy_UseTheDefaultRemarks()
        Open(False)
        CType(Fld("CheckBox_PolygonRemarks"), CheckBox).Checked = True
        CType(Fld("txtDefaultRemarks"), TextBox).Text = "Valve;pit's"
        Assert.Equal("Valvepits", m_Q.m_szDefaultRemarks)
        Click("btnModeModifyRemarks_Click")
        MapClick(-81.5, 29.8)
        Assert.Equal("Valvepits", Grid("SJ2A").m_szRemarks)
        Click("btnModeCopy_Click")
        Driving(Sub(F) CType(Ctl(F, "btnOK"), Button).PerformClick(), Sub() MapClick(-81.5, 30.0))
        Assert.Equal("Main gas line", m_Q.m_szDefaultRemarks)
    End Sub

    <Fact>
    Public Sub Gridlets_ClickedGridletIsAddedAndPosted()
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-gridlets.ini")
        m_AppData.LOAD_LANLETRA_INI(m_AppData.m_Lanletra.GetCommand("GetIni;", True))
        Open(False)
        CType(Fld("ComboBoxGridsGridlets"), ComboBox).SelectedIndex = 1
        Click("btnModeAdd_Click")
        MapClick(-81.39, 29.89)
        MapClick(-81.21, 29.71)
        Click("btnModeDelete_Click")
        MapClick(-81.21, 29.71)
        Assert.Null(Grid("SJ2B-44"))
        Assert.Equal(1, Post())
        Assert.False(CType(LoadCounty().m_MemberGrids("SJ2B-00"), GridSelection).m_bNewSelection)
    End Sub

    <Fact>
    Public Sub JumpTo_WildcardRemoveAndAddCountTheMatchingGrids()
        Open(False)
        Dim txt As TextBox = CType(Fld("txtJumpToGrid"), TextBox)
        txt.Text = "SJ2B"
        Assert.False(CType(Fld("btnGrid_REMOVE"), Button).Enabled)
        Click("btnGrid_ADD_Click")
        Assert.True(Grid("SJ2B").m_bNewSelection)
        txt.Text = "SJ*"
        Driving(Nothing, Sub() Click("btnGrid_REMOVE_Click"))
        Assert.Equal("Remove 1 and Expire 2 matching grids?", m_szBoxes(0))
        Driving(Nothing, Sub() Click("btnGrid_ADD_Click"))
        Assert.Equal("1 grids Added to selection, 3 grids Updated (Expired to Live)", m_szBoxes(3))
        txt.Text = "XX*"
        Assert.False(CType(Fld("btnGrid_ADD"), Button).Enabled)
    End Sub

    <Fact>
    Public Sub GridList_RemovesTheListedGridsAndSkipsUnknownOnes()
        Open(False)
        Driving(Sub(F)
                    CType(Ctl(F, "txtLIST"), TextBox).Text = "sj1a" & vbNewLine & "XX9" & vbNewLine & "SJ2A"
                    CType(Ctl(F, "btnDEL"), Button).PerformClick()
                End Sub, Sub() Click("btnAddRemoveGridList_Click"))
        Assert.Equal("There were 2 of 2 grids updated.", m_szBoxes(2))
        Assert.True(Grid("SJ1A").m_dtDeath <= Now)
        Assert.True(Grid("SJ2A").m_bModified)
        Assert.False(Grid("SJ1B").m_bModified)
    End Sub

    <Fact>
    Public Sub ManageGrids_NewExpiryForOneDateGroup()
        Open(False)
        Dim szRows As New List(Of String)
        Driving(Sub(F)
                    If TypeOf F Is FormGridManage Then
                        Dim LV As ListView = CType(Ctl(F, "ListView_Effective"), ListView)
                        For Each it As ListViewItem In LV.Items
                            szRows.Add(it.Text & "," & it.SubItems(1).Text & "," & it.SubItems(4).Text)
                        Next
                        LV.Items(0).Selected = True
                        CType(Ctl(F, "btnModify"), Button).PerformClick()
                        CType(Ctl(F, "btnOK"), Button).PerformClick()
                    Else
                        CType(Ctl(F, "CheckBox_NEW_DEATH"), CheckBox).Checked = True
                        CType(Ctl(F, "CheckBox_NEW_DEATH_NEVER"), CheckBox).Checked = False
                        CType(Ctl(F, "DateTime_NEW_DEATH"), DateTimePicker).Value = New Date(2045, 3, 1)
                        CType(Ctl(F, "btnOK"), Button).PerformClick()
                    End If
                End Sub, Sub() Click("btnManageGrids_Click"))
        Assert.Equal(New String() {"2019-01-01,2021-06-30,1", "2020-01-01,<Never Expires>,1", "2040-01-01,<Never Expires>,1"}, szRows.ToArray)
        Assert.Equal("OK: 1 grids were affected by the modification.", m_szBoxes(1))
        Assert.Equal(New Date(2045, 3, 1), Grid("SJ1B").m_dtDeath)
        Assert.False(Grid("SJ1A").m_bModified)
    End Sub

    <Fact>
    Public Sub DefaultDates_RefuseAnEffectiveDateInThePast()
        Open(False)
        Dim bStillOpen As Boolean
        Driving(Sub(F)
                    CType(Ctl(F, "CheckBox_NEW_EffectiveIsNow"), CheckBox).Checked = False
                    CType(Ctl(F, "DateTime_NEW_Effective"), DateTimePicker).Value = New Date(2001, 3, 1)
                    CType(Ctl(F, "btnOK"), Button).PerformClick()
                    bStillOpen = F.Visible
                    CType(Ctl(F, "btnCancel"), Button).PerformClick()
                End Sub, Sub() Click("btnModifyDateTimeValues_Click"))
        Assert.True(bStillOpen)
        Assert.Equal("Invalid Date: (New/Effective) Date is before Current Date", m_szBoxes(0))
        Assert.Equal("< Now >", CType(Fld("txtNEW_BIRTH"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub PostAndRevert_ChangesReachTheTablesOrAreUndone()
        Open(False)
        Click("btnModeAdd_Click")
        MapClick(-81.3, 29.8)
        Click("btnModeDelete_Click")
        MapClick(-81.5, 29.8)
        Assert.Equal(2, Post())
        Dim P As FormLoadDataParams = LoadCounty()
        Assert.True(CType(P.m_MemberGrids("SJ2A"), GridSelection).m_dtDeath <= Now)
        Assert.NotNull(P.m_MemberGrids("SJ2B"))
        Assert.False(CType(Fld("btnRevertChanges"), Button).Enabled)
        ' Revert goes back to the posted state.
        MapClick(-81.3, 29.8)
        Driving(Nothing, Sub() Click("btnRevertChanges_Click"))
        Assert.False(Grid("SJ2B").m_bModified)
        Assert.True(Grid("SJ2B").m_dtDeath > Now)
    End Sub

    <Fact>
    Public Sub DateViewLegendAndOptions_DrawTheSelectionsAsChosen()
        Open(False)
        Driving(Sub(F)
                    CType(Ctl(F, "dtpDateView"), DateTimePicker).Value = New Date(2020, 6, 1)
                    CType(Ctl(F, "btnOK"), Button).PerformClick()
                End Sub, Sub() Click("btnModeDateView_Click"))
        Assert.Equal(New Date(2020, 6, 1), CDate(Fld("m_dtDateView")))
        Assert.False(CType(Fld("CheckBox_HideGrids"), CheckBox).Enabled)
        For Each szBox As String In New String() {"CheckBoxGridNames", "CheckBoxGridDates", "CheckBoxCountyGrids"}
            CType(Fld(szBox), CheckBox).Checked = True
        Next
        CType(Fld("CheckBox_HidePolygons"), CheckBox).Checked = False
        Click("btnZoom3_Click")
        Render()
        Dim bLegend As Boolean
        Driving(Sub(F)
                    bLegend = TypeOf F Is QuickMapColorLegend
                    F.Close()
                End Sub, Sub() Click("btnMapLegend_Click"))
        Assert.True(bLegend)
        Click("btnModeBullseye_Click")
        MapClick(-81.45, 29.95)
        Click("btnClearElements_Click")
        Assert.Equal(0, CType(Fld("m_Bullseye"), Hashtable).Count)
    End Sub

End Class
