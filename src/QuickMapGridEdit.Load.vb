' Runs the Load handler of the grid-selection editor form. It builds the form's drawing resources
' (cursors, pens and hatch brushes), status bar panels, title, tooltips and search defaults. It
' shows or hides feature controls according to m_Data and its m_AppData settings, and sets the
' start and end date defaults for new and updated grids, moving them to a migration date when one
' is still ahead. It then picks an altitude, zooms the map to the county, refreshes it and runs
' UpdateUI. m_Data and m_bReadOnly must be assigned before the form loads, because Load reads both
' directly and applies read-only restrictions last.
Imports MemberGridMaint.PolyMap

Partial Public Class QuickMapGridEdit
  Inherits System.Windows.Forms.Form

#Region " Member Variables "

  ''' <summary>
  ''' Load reads this object and its m_AppData, m_MemberGrids, m_Places and county fields directly,
  ''' so it must be set before the form is shown.
  ''' </summary>
  Public m_Data As FormLoadDataParams
  ''' <summary>
  ''' Checked only at the end of Load, where it changes the title and disables the editing and
  ''' saving buttons; it must be set before the form loads to take effect.
  ''' </summary>
  Public m_bReadOnly As Boolean

  ' cursors
  Private m_Cursor_Move As Windows.Forms.Cursor
  ''' <summary>
  ''' Filled in Load from cursor resources embedded with the form's type; Move uses a stock system
  ''' cursor instead.
  ''' </summary>
  Private m_Cursor_ZoomIn As Windows.Forms.Cursor
  Private m_Cursor_ZoomOut As Windows.Forms.Cursor
  Private m_Cursor_Identify As Windows.Forms.Cursor
  Private m_Cursor_IdentifyPlace As Windows.Forms.Cursor
  Private m_Cursor_Bullseye As Windows.Forms.Cursor
  Private m_Cursor_Measure As Windows.Forms.Cursor
  Private m_Cursor_GS_Add As Windows.Forms.Cursor
  Private m_Cursor_GS_Del As Windows.Forms.Cursor
  Private m_Cursor_GS_Modify As Windows.Forms.Cursor
  Private m_Cursor_GS_ModRemarks As Windows.Forms.Cursor
  Private m_Cursor_GS_Copy As Windows.Forms.Cursor
  Private m_Cursor_GS_Undo As Windows.Forms.Cursor
  Private m_Cursor_FlagAdd As Windows.Forms.Cursor

  ' pens (lines)
  Private m_Pen_CountyGrids As Pen
  ''' <summary>
  ''' The pen colors also serve as the foreground colors of the matching hatch brushes built in
  ''' Load, so changing a pen color changes the fill of the same category too.
  ''' </summary>
  Private m_Pen_CountyQuads As Pen
  Private m_Pen_New_Grid As Pen
  Private m_Pen_Existing_Grid As Pen
  Private m_Pen_Expired_Grid As Pen
  Private m_Pen_New_Poly As Pen
  Private m_Pen_Existing_Poly As Pen
  Private m_Pen_Expired_Poly As Pen

  ' brushes (filling)
  Private m_Brush_CountyGrids As System.Drawing.Drawing2D.HatchBrush
#End Region

  ''' <summary>
  ''' Runs once when the form first loads, and the order matters: pens before brushes (brushes copy
  ''' pen colors), date defaults before the migration override, and altitude before the map zoom.
  ''' </summary>
  Private Sub QuickMapGridEdit_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    ' Shows the server as "host:port" from the application data, for example "mapsrv:8080".
    lblServer.Text = String.Format("{0}:{1}", m_Data.m_AppData.ServerHostname, m_Data.m_AppData.ServerPort)

    ' load cursors
    m_Cursor_Move = System.Windows.Forms.Cursors.NoMove2D
    ' Cursor(Type, String) loads a manifest resource scoped to the form type's namespace; a
    ' missing resource throws and ends Load at that point.
    m_Cursor_ZoomIn = New Windows.Forms.Cursor(Me.GetType(), "curZoomIn.cur")
    m_Cursor_ZoomOut = New Windows.Forms.Cursor(Me.GetType(), "curZoomOut.cur")
    m_Cursor_Identify = New Windows.Forms.Cursor(Me.GetType(), "curNear.cur")
    m_Cursor_IdentifyPlace = New Windows.Forms.Cursor(Me.GetType(), "curPlace.cur")
    m_Cursor_Bullseye = New Windows.Forms.Cursor(Me.GetType(), "curBullsEye.cur")
    m_Cursor_Measure = New Windows.Forms.Cursor(Me.GetType(), "curDistance.cur")
    m_Cursor_GS_Add = New Windows.Forms.Cursor(Me.GetType(), "curGridAdd.cur")
    m_Cursor_GS_Del = New Windows.Forms.Cursor(Me.GetType(), "curGridDel.cur")
    m_Cursor_GS_Modify = New Windows.Forms.Cursor(Me.GetType(), "curGridModify.cur")
    m_Cursor_GS_ModRemarks = New Windows.Forms.Cursor(Me.GetType(), "curGridRemarks.cur")
    m_Cursor_GS_Copy = New Windows.Forms.Cursor(Me.GetType(), "curGridCopy.cur")
    m_Cursor_GS_Undo = New Windows.Forms.Cursor(Me.GetType(), "curGridUndo.cur")
    m_Cursor_FlagAdd = New Windows.Forms.Cursor(Me.GetType(), "curFlagAdd.cur")

    ' load pens
    m_Pen_CountyGrids = New Pen(Drawing.Color.DarkGreen, 1.0F)
    ' Quads are drawn three pixels wide, so they stand out over the one-pixel county grid lines.
    m_Pen_CountyQuads = New Pen(Drawing.Color.Orange, 3.0F)
    m_Pen_New_Grid = New Pen(Drawing.Color.Blue, 2.0F)
    m_Pen_Existing_Grid = New Pen(Drawing.Color.Red, 2.0F)
    m_Pen_Expired_Grid = New Pen(Drawing.Color.Gray, 2.0F)
    m_Pen_New_Poly = New Pen(Drawing.Color.HotPink, 2.0F)
    m_Pen_Existing_Poly = New Pen(Drawing.Color.Indigo, 2.0F)
    m_Pen_Expired_Poly = New Pen(Drawing.Color.SaddleBrown, 2.0F)

    ' load county grid brush
    m_Brush_CountyGrids = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_CountyGrids.Color, _
      Drawing.Color.Transparent)

    ' load grid hatching brushes
    m_Brushes_Grids(0) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_Expired_Grid.Color, _
      Drawing.Color.Transparent)
    ' With index 0 above, the layout is: 0 and 5 use the expired color at Percent20, 1 to 4 the
    ' existing color, and 6 to 9 the new color, each group in the style order Percent20,
    ' DiagonalCross, LightHorizontal, Cross; the array must already have slots 0 to 9 or these
    ' assignments throw.
    m_Brushes_Grids(1) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_Existing_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(2) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.DiagonalCross, _
      m_Pen_Existing_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(3) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.LightHorizontal, _
      m_Pen_Existing_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(4) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Cross, _
      m_Pen_Existing_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(5) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_Expired_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(6) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_New_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(7) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.DiagonalCross, _
      m_Pen_New_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(8) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.LightHorizontal, _
      m_Pen_New_Grid.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Grids(9) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Cross, _
      m_Pen_New_Grid.Color, _
      Drawing.Color.Transparent)

    ' load polygon hatching brushes
    m_Brushes_Poly(0) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_Expired_Poly.Color, _
      Drawing.Color.Transparent)
    ' Same ten-slot layout as the grid brushes, using the polygon pens' colors instead.
    m_Brushes_Poly(1) = New System.Drawing.Drawing2D.HatchBrush( _
     Drawing2D.HatchStyle.Percent20, _
     m_Pen_Existing_Poly.Color, _
     Drawing.Color.Transparent)
    m_Brushes_Poly(2) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.DiagonalCross, _
      m_Pen_Existing_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(3) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.LightHorizontal, _
      m_Pen_Existing_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(4) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Cross, _
      m_Pen_Existing_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(5) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_Expired_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(6) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Percent20, _
      m_Pen_New_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(7) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.DiagonalCross, _
      m_Pen_New_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(8) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.LightHorizontal, _
      m_Pen_New_Poly.Color, _
      Drawing.Color.Transparent)
    m_Brushes_Poly(9) = New System.Drawing.Drawing2D.HatchBrush( _
      Drawing2D.HatchStyle.Cross, _
      m_Pen_New_Poly.Color, _
      Drawing.Color.Transparent)

    ' create status bar panels
    ' info 
    m_StatusBarPanel_Info.Width = 500
    ' Panels appear left to right in the order they are added: info, latitude, longitude,
    ' altitude, grid count; the fixed widths add up to 500+70+75+70+128 = 843 pixels.
    Me.StatusBar.Panels.Add(m_StatusBarPanel_Info)
    ' latitude
    m_StatusBarPanel_Lat.Width = 70
    m_StatusBarPanel_Lat.ToolTipText = "Latitude"
    Me.StatusBar.Panels.Add(m_StatusBarPanel_Lat)
    ' longitude
    m_StatusBarPanel_Long.Width = 75
    m_StatusBarPanel_Long.ToolTipText = "Longitude"
    Me.StatusBar.Panels.Add(m_StatusBarPanel_Long)
    ' altitude
    m_StatusBarPanel_Altitude.Width = 70
    ' The altitude panel starts with the text "County", matching the county-wide altitude chosen
    ' at the end of Load.
    m_StatusBarPanel_Altitude.Text = "County"
    m_StatusBarPanel_Altitude.ToolTipText = "Altitude"
    Me.StatusBar.Panels.Add(m_StatusBarPanel_Altitude)
    ' grid selection
    m_StatusBarPanel_GS.Width = 128
    ' Counts the member grids present at load time, for example 12 entries gives "Grids: 12".
    m_StatusBarPanel_GS.Text = String.Format("Grids: {0}", m_Data.m_MemberGrids.Count)
    m_StatusBarPanel_GS.Alignment = HorizontalAlignment.Center
    m_StatusBarPanel_GS.ToolTipText = "Selected Grid Count"
    Me.StatusBar.Panels.Add(m_StatusBarPanel_GS)
    ' show panels
    Me.StatusBar.ShowPanels = True

    ' setup title
    Me.Text = String.Format( _
     "{0} in {1} [{2}{3}] - Grid Selection Editor", _
     m_Data.m_szMemberCode, _
     m_Data.m_szCounty, _
     m_Data.m_szST, _
     m_Data.m_szCO)

    ' The form opens in pan/zoom mode, and the map cursor is set to match that mode.
    m_FormMode = QuickMapMode.Move
    Map.Cursor = m_Cursor_Move

    ' setup property data
    m_bSearchTabOpen = True
    ' The flat style marks the search panel button while the panel starts open.
    btnSearchPanel.FlatStyle = FlatStyle.Flat

    ' setup default map coordinates
    ' based on search tab
    Map.Left = PanelLeft.Left + PanelLeft.Width + PanelLeft.Left
    ' The width runs the map out to the bottom panel's right edge; for example, PanelBottom at 8
    ' with width 900 gives 908 - 216 = 692.
    Map.Width = PanelBottom.Left + PanelBottom.Width - (PanelLeft.Left + PanelLeft.Width + PanelLeft.Left)

    ' toggle panel button text to hide
    btnSearchPanel.Text = "Hide"

    ' set default state name always to state restrictions
    txtSearch_State.Text = m_Data.m_szState
    ' The search fields start on the state and county this editor was opened for.
    txtSearch_County.Text = m_Data.m_szCounty

    ' Only the dictionary values go into the place combo, in the order m_Places enumerates them;
    ' the keys are not kept there.
    Dim DE As DictionaryEntry
    For Each DE In m_Data.m_Places
      ComboSearch_Place.Items.Add(DE.Value)
    Next


    ' setup current date
    m_dtDateView = m_DATES.GetToday(False).AddDays(1)
    ' The view date set just above is tomorrow, and new or updated grids default to starting now
    ' and never ending; the forced-birth and migration steps below can change these defaults.
    m_DATES.NEW_BIRTH_IsNow = True
    m_DATES.NEW_DEATH_IsNever = True
    m_DATES.UPDATE_BIRTH_IsNow = True
    m_DATES.UPDATE_DEATH_IsNever = True

    ' set states forced future bdate to something in future so updates work out the same
    If m_Data.m_AppData.m_bForceFutureBirth _
     Then m_DATES.SetForcedFutureBirth(m_Data.m_AppData.m_TimeSpan_FutureBirth)

    ' setup polygon handling
    If Not m_Data.m_bPolygonRemarks Then
      ' Without polygon remarks, the remarks checkbox and the default remarks text box are
      ' unchecked, hidden and disabled.
      Me.CheckBox_PolygonRemarks.Checked = False
      Me.CheckBox_PolygonRemarks.Visible = False
      Me.txtDefaultRemarks.Enabled = False
      Me.txtDefaultRemarks.Visible = False
    Else
      ' With polygon remarks on, the grid dates checkbox is relabelled, although its tooltip below
      ' still refers to extra info.
      CheckBoxGridDates.Text = "Show Extra"
    End If


    ' Both list buttons start disabled whatever is selected; enabling them is left to later UI
    ' updates.
    btnGrid_REMOVE.Enabled = False
    btnGrid_ADD.Enabled = False

    ' Tooltips are set for both copies of the save and print image buttons (with and without the 2
    ' suffix).
    ToolTip.SetToolTip(btnClearElements, "Clear Map Display Of Drawn Elements")
    ToolTip.SetToolTip(btnSearchPanel, "Show/Hide Panel")
    ToolTip.SetToolTip(btnMapLegend, "Display Legend For Map Grids")
    ToolTip.SetToolTip(btnSaveChanges, "Post Grid Changes To Server")
    ToolTip.SetToolTip(btnRevertChanges, "Revert/Undo All Changes For This Session")
    ToolTip.SetToolTip(btnSaveMapImage2, "Save Current Map Image To Disk (JPEG)")
    ToolTip.SetToolTip(btnPrintMapImage2, "Print Current Map Image")

    ToolTip.SetToolTip(btnModeAdd, "Add New Grids To Selection")
    ToolTip.SetToolTip(btnModeDelete, "Delete Grids From Selection")
    ToolTip.SetToolTip(btnModeUndo, "Undo/Revert Changes To Modified Grids")
    ToolTip.SetToolTip(btnModeModify, "Modify/Update Grids")
    ToolTip.SetToolTip(btnModeModifyRemarks, "Modify/Update Grid Remarks Only")
    ToolTip.SetToolTip(btnModeCopy, "Copy Grid Properties To Defaults")

    ToolTip.SetToolTip(btnModeMove, "Map Zoom/Pan Mode")
    ToolTip.SetToolTip(btnModeBullseye, "Draw Bullseye At Point(s)")
    ToolTip.SetToolTip(btnModeMeasure, "Measure Distances")
    ToolTip.SetToolTip(btnModeIdentify, "Identify Streets")
    ToolTip.SetToolTip(btnModeIdentifyPlace, "Identify Places")

    ' The zoom tooltips pair level n with n,000 in the display text.
    ToolTip.SetToolTip(btnZoom1, "Zoom Level 1 (1,000)")
    ToolTip.SetToolTip(btnZoom2, "Zoom Level 2 (2,000)")
    ToolTip.SetToolTip(btnZoom3, "Zoom Level 3 (3,000)")
    ToolTip.SetToolTip(btnZoom4, "Zoom Level 4 (4,000)")
    ToolTip.SetToolTip(btnZoom5, "Zoom Level 5 (5,000)")
    ToolTip.SetToolTip(btnZoomCounty, "Zoom To Full County")

    ToolTip.SetToolTip(CheckBox_HideGrids, "Hide All Grids From Map View")
    ToolTip.SetToolTip(CheckBoxGridNames, "Show Grid Names (Zoom 5 or lower)")
    ToolTip.SetToolTip(CheckBoxGridDates, "Show Grid Extra Info (Zoom 3 or lower)")
    ToolTip.SetToolTip(CheckBoxCountyGrids, "Show County Grids")
    ToolTip.SetToolTip(btnModeDateView, "View Active Grid Selections For Specified Date")
    ToolTip.SetToolTip(btnZoomIN, "Zoom In")
    ToolTip.SetToolTip(btnZoomOUT, "Zoom Out")
    ToolTip.SetToolTip(CheckBox_HidePolygons, "Hide Polygon Selections from View")
    ToolTip.SetToolTip(CheckBox_AlternateRoadLayer, "Display New Street Layer (Zoom 5 or lower)")
    ToolTip.SetToolTip(btnFade, "Fade Base Map (On/Off)")

    ToolTip.SetToolTip(btnFlagsShowAll, "Show (zoom to) all of the flags")
    ToolTip.SetToolTip(btnFlagsClearAll, "Clear all of the flags")
    ToolTip.SetToolTip(btnFlagsAdd, "Add flags to map")
    ToolTip.SetToolTip(lbFlags, "User defined flags (click to zoom to, double click to delete)")
    ToolTip.SetToolTip(cbFlagAutoName, "Auto name or manually name flags")

    ToolTip.SetToolTip(btnReportGridList, "Print Report of All Currently Selected Grids")
    ToolTip.SetToolTip(btnReportGridChanges, "Print Report of All Grid Selection Changes")

    ToolTip.SetToolTip(btnPrintMapImage, "Print Current Map Image")
    ToolTip.SetToolTip(btnSaveMapImage, "Save Current Map Image To Disk (JPEG)")
    ToolTip.SetToolTip(btnViewGridChanges, "View All Unsaved Grid Changes (New And Modified)")

    ' check for UTAH specific modules
    If m_Data.m_AppData.m_szDefaultState = "UT" Then
      ' The TR and TRS view buttons appear only when the default state code is exactly "UT"; any
      ' other value hides and disables them.
      btnViewTR.Enabled = True
      btnViewTR.Visible = True
      btnViewTRS.Enabled = True
      btnViewTRS.Visible = True
    Else
      btnViewTR.Enabled = False
      btnViewTR.Visible = False
      btnViewTRS.Enabled = False
      btnViewTRS.Visible = False
    End If

    ' The state and county codes are joined with no separator, for example "AB" and "12" give
    ' "AB12", and this key is used for both migration lookups.
    Dim szST_CO As String = String.Format("{0}{1}", m_Data.m_szST, m_Data.m_szCO)
    ' Counties not in migration lose the alternate road layer and fade controls, and the layer is
    ' unchecked so it cannot stay on.
    If Not m_Data.m_AppData.IsMigrationCounty(szST_CO) Then
      CheckBox_AlternateRoadLayer.Visible = False
      CheckBox_AlternateRoadLayer.Enabled = False
      CheckBox_AlternateRoadLayer.Checked = False
      btnFade.Visible = False
      btnFade.Enabled = False
    Else
      ' Only a migration date later than now changes the defaults: the IsNow flags are cleared and
      ' both the start and end dates are set to that date, overriding the defaults set above,
      ' while the DEATH_IsNever flags stay True.
      Dim mdate As DateTime = m_Data.m_AppData.GetMigrationDate(szST_CO)
      ' if migration is still in future
      If mdate > DateTime.Now Then
        m_DATES.NEW_BIRTH_IsNow = False
        m_DATES.NEW_BIRTH = mdate
        m_DATES.NEW_DEATH = mdate

        m_DATES.UPDATE_BIRTH_IsNow = False
        m_DATES.UPDATE_BIRTH = mdate
        m_DATES.UPDATE_DEATH = mdate
      End If
    End If


    ' setup gridlets
    ComboBoxGridsGridlets.Items.Clear()
    ' Index 0 selects "Grids" as the default choice.
    ComboBoxGridsGridlets.Items.Add("Grids")
    ComboBoxGridsGridlets.Items.Add("Gridlets")
    ComboBoxGridsGridlets.SelectedIndex = 0

    ' With gridlets turned off in the application data, the hide checkbox is forced on before it
    ' and the selector are hidden, so gridlets stay out of view.
    If Not m_Data.m_AppData.Gridlets Then
      CheckBox_HideGridlets.Checked = True
      CheckBox_HideGridlets.Enabled = False
      CheckBox_HideGridlets.Visible = False
      ComboBoxGridsGridlets.Enabled = False
      ComboBoxGridsGridlets.Visible = False
    End If

    ' load quad sections (if availible)
    If m_Data.m_LORVEMEX_Quads Is Nothing Then
      ' With no quad list, the jump-to-quad group and the quad overlay checkbox are hidden,
      ' disabled and unchecked.
      GroupBox_JumpToQuad.Enabled = False
      GroupBox_JumpToQuad.Visible = False
      CheckBoxCountyQuads.Enabled = False
      CheckBoxCountyQuads.Visible = False
      CheckBoxCountyQuads.Checked = False
    Else
      ' Sorted before filling, so the combo lists quads in the order CLorvemexQuad sorts by.
      m_Data.m_LORVEMEX_Quads.Sort()
      ' The combo holds the quad objects themselves, so each entry shows as that object's ToString
      ' text.
      For Each oQuad As CLorvemexQuad In m_Data.m_LORVEMEX_Quads
        ComboBoxLorvemexQuad.Items.Add(oQuad)
      Next
    End If

    ' init map size
    ' limit map size to max res available
    ' check current screen size
    If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width > 1280 _
     Or System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height > 1024 Then
      ' The cap applies when either screen dimension is over the limit, for example 1920x1080; an
      ' exactly 1280x1024 screen keeps the maximize box.
      Me.MaximumSize = New Size(1280, 1024)
      Me.MaximizeBox = False
    End If

    ' check to see if ortho tab is displayed
    If Not m_Data.m_AppData.m_bOrthosEnabled Then
      ' Removing the page takes the ortho controls out of the tab control entirely, not just out
      ' of view.
      TabControl1.TabPages.Remove(TabPageOrtho)
    Else
      ' The VA default state relabels the image button and shows the extra VGIN button; other
      ' states hide and disable it.
      If m_Data.m_AppData.m_szDefaultState = "VA" Then
        btnImageShow.Text = "&NAIP"
        btnImageShowVGIN.Visible = True
      Else
        btnImageShowVGIN.Visible = False
        btnImageShowVGIN.Enabled = False
      End If
    End If

    ' set default tab
    TabControl1.SelectedTab = tabStreet

    ' set current active altitude via county and load map
    SetCurrentAltitude(-1)
    ' SetCurrentAltitude(-1) on the line above picks m_nAltitude first, and the map then zooms to
    ' the state and county at that altitude, passed as a string with 0,0 coordinates.
    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, 0, 0, m_nAltitude.ToString, Map, m_MapCoords)

    Map.Refresh()
    UpdateUI()
    ' Set only after the zoom, the refresh and UpdateUI, so it stays False throughout the setup
    ' above.
    m_bFormLoadFinished = True

    ' Read-only handling runs after UpdateUI, so the disables below take precedence over any state
    ' UpdateUI set during load.
    If m_bReadOnly Then
      Me.Text = String.Format( _
       "{0} in {1} [{2}{3}] - READ-ONLY - Grid Selection Editor", _
       m_Data.m_szMemberCode, _
       m_Data.m_szCounty, _
       m_Data.m_szST, _
       m_Data.m_szCO)

      ' Only the editing, saving and grid-management buttons are disabled; navigation, flags,
      ' reports, printing and image saving stay usable.
      btnModeAdd.Enabled = False
      btnModeDelete.Enabled = False
      btnModeUndo.Enabled = False
      btnModeModify.Enabled = False
      btnModeModifyRemarks.Enabled = False
      btnModeCopy.Enabled = False
      btnSaveChanges.Enabled = False
      btnRevertChanges.Enabled = False
      btnManageGrids.Enabled = False
      btnAddRemoveGridList.Enabled = False
    End If
  End Sub

#Region "Windows Form Designer generated code "
  ' Windows Form Designer Required Control

#End Region

End Class
