' Drives the toolbar and side-panel controls of the grid-editing map form: it switches interaction
' modes, steps or jumps the zoom altitude, posts or reverts grid changes, toggles overlays, and
' saves or prints the map image and a grid list report. Most handlers change form state and then
' call UpdateUI and Map.Refresh, so the panel and the map redraw from that new state. Grid edits
' live in m_Data.m_MemberGrids, and m_Data.m_MemberGridsUnmodified holds the snapshot that revert
' restores and that posting rebuilds. Each print job is prepared in its BeginPrint handler and
' released in its EndPrint handler.
Imports MemberGridMaint.PolyMap

Partial Public Class QuickMapGridEdit

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each mode button sets m_FormMode and the matching cursor first, so that UpdateUI and the
    ''' repaint both see the new mode.
    ''' </summary>
    Private Sub btnModeIdentifyPlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModeIdentifyPlace.Click
        m_FormMode = QuickMapMode.ID_Place
        Map.Cursor = m_Cursor_IdentifyPlace
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModeIdentify.Click
        m_FormMode = QuickMapMode.Idenfity
        Map.Cursor = m_Cursor_Identify
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModeMove.Click
        m_FormMode = QuickMapMode.Move
        Map.Cursor = m_Cursor_Move
        UpdateUI()
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Picks the next lower altitude. At 1000 or below it halves: 800 becomes 400. Up to 5000 it
    ''' snaps down to a whole thousand, or drops one thousand if already whole: 3500 becomes 3000,
    ''' and 3000 becomes 2000. Above 5000 it drops 1000 but not below 5000: 5500 becomes 5000.
    ''' </summary>
    Private Sub btnZoomIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIN.Click

        Dim nAltitude As Integer = m_nAltitude

        If nAltitude <= 1000 Then
            nAltitude = CInt(nAltitude / 2)
        Else
            If nAltitude <= 5000 Then
                If nAltitude Mod 1000 > 0 Then
                    nAltitude -= nAltitude Mod 1000
                Else
                    nAltitude -= 1000
                End If
            Else
                nAltitude -= 1000
                If nAltitude < 5000 Then nAltitude = 5000
            End If
        End If

        ' Sets the floor: 500 halves to 250 and is allowed, but 250 halves to 125 and is rejected.
        ' From the county altitude of -1, CInt(-0.5) gives 0, so zooming in does nothing. The exit
        ' comes before SetCurrentAltitude, so a rejected step leaves the altitude unchanged.
        If nAltitude < 250 Then Exit Sub

        ' Map_Zoom is handed m_nAltitude rather than nAltitude, so it receives whatever value
        ' SetCurrentAltitude leaves in that field.
        SetCurrentAltitude(nAltitude)
        ' The two coordinates are the vertical and horizontal midpoints of m_MapCoords, so the
        ' zoom keeps the current view centre. For example, Top 40.0 with Height 0.2 gives 39.9.
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)

        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()

    End Sub

    ''' <summary>
    ''' Snaps down to a whole thousand and adds 1000: 3500 and 3000 both become 4000, and 250
    ''' becomes 1000. VB's Mod keeps the dividend's sign, so the county value -1 gives (-1 - -1) +
    ''' 1000 = 1000. There is no upper bound here.
    ''' </summary>
    Private Sub btnZoomOUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOUT.Click
        Dim nAltitude As Integer = m_nAltitude
        nAltitude = (nAltitude - (nAltitude Mod 1000)) + 1000
        SetCurrentAltitude(nAltitude)

        'call zoom function
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)

        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()

    End Sub

    ''' <summary>
    ''' The fixed-level buttons from 1000 to 5000 set the altitude directly and keep the current
    ''' view centre, as the step buttons do.
    ''' </summary>
    Private Sub btnZoom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom1.Click
        SetCurrentAltitude(1000)
        'call zoom method
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)
        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()

    End Sub

    Private Sub btnZoom2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom2.Click
        SetCurrentAltitude(2000)
        'call zoom method
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)
        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()
    End Sub

    Private Sub btnZoom3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom3.Click
        SetCurrentAltitude(3000)
        'call zoom method
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)
        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()
    End Sub

    Private Sub btnZoom4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom4.Click
        SetCurrentAltitude(4000)
        'call zoom method
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)
        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()
    End Sub

    Private Sub btnZoom5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom5.Click
        SetCurrentAltitude(5000)
        'call zoom method
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), m_nAltitude.ToString, Map, m_MapCoords)
        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Unlike the other zoom buttons, this passes altitude -1 and zero coordinates instead of the
    ''' current centre.
    ''' </summary>
    Private Sub btnZoomCounty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomCounty.Click
        SetCurrentAltitude(-1)
        'call zoom method
        Call Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, 0, 0, m_nAltitude.ToString, Map, m_MapCoords)
        'set zoom/mode panel position/state
        UpdateUI()
        'update map display
        Map.Refresh()

    End Sub

    ''' <summary>
    ''' m_bPosting stays True for the whole save sequence and is cleared on both exit paths.
    ''' </summary>
    Private Sub btnSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveChanges.Click

        m_bPosting = True
        Dim de As DictionaryEntry
        Dim V As QuickMapViewGridChanges = New QuickMapViewGridChanges
        'this form object is just being created so we can check for grid changes
        'the created form simply checsk to sess if any action ws taken to change grids...
        V.m_Data = m_Data
        ' The changes dialog is shown in its full form here, not cancel-only. Only an OK result
        ' leads on to the posting dialog.
        V.m_bCancelButtonOnly = False
        V.m_Color_Existing_Grid = Me.m_Pen_Existing_Grid.Color
        V.m_Color_New_Grid = Me.m_Pen_New_Grid.Color
        V.m_Color_Expired_Grid = Me.m_Pen_Expired_Grid.Color

        Dim result As Windows.Forms.DialogResult = V.ShowDialog(Me)
        'no need to further dispoase this form resource...
        V.Dispose()

        'if no changes or cancel was selected, exit this routine...
        If result <> DialogResult.OK Then
            ' The flag is cleared here as well, so cancelling does not leave the form marked as
            ' posting.
            m_bPosting = False
            Exit Sub 'no changes...don't show this form...
        End If

        ' The posting dialog's result is not checked, so the snapshot rebuild below runs however
        ' that dialog is closed.
        Dim PG As QuickMapPostGrids = New QuickMapPostGrids
        PG.m_Data = m_Data

        PG.ShowDialog(Me)
        PG.Dispose()

        Dim GS, TEMP As GridSelection
        ' Refreshes the revert snapshot from every grid not flagged as modified, so a later revert
        ' returns to these values instead of the older ones.
        For Each de In m_Data.m_MemberGrids
            GS = de.Value
            If GS.m_bModified = False Then

                ' The old key is removed first because Hashtable.Add throws on a duplicate key.
                If m_Data.m_MemberGridsUnmodified.ContainsKey(GS.HashKey) Then
                    m_Data.m_MemberGridsUnmodified.Remove(GS.HashKey)
                End If
                ' The snapshot entry is built from GS's current fields rather than by storing the
                ' working entry itself.
                TEMP = New GridSelection(GS.m_szName, GS.m_nGridlet, False, GS.m_dtBirth, GS.m_dtDeath, GS.m_szRemarks)
                m_Data.m_MemberGridsUnmodified.Add(TEMP.HashKey, TEMP)
            End If
        Next

        m_DATES.RESET_NOW_DATE()
        UpdateUI()
        Map.Refresh()

        m_bPosting = False

    End Sub

    ''' <summary>
    ''' Toggles the left search panel and reflows the map around it. The map's right edge always
    ''' stays aligned with PanelBottom's right edge.
    ''' </summary>
    Private Sub btnSearchPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchPanel.Click
        m_bSearchTabOpen = Not m_bSearchTabOpen
        PanelLeft.Visible = m_bSearchTabOpen
        If m_bSearchTabOpen Then
            btnSearchPanel.FlatStyle = Windows.Forms.FlatStyle.Flat
            ' When the panel is shown, the map starts after it with a gap equal to PanelLeft.Left.
            ' For example, Left 4 and Width 200 put the map at 208.
            Map.Left = PanelLeft.Left + PanelLeft.Width + PanelLeft.Left
            Map.Width = PanelBottom.Left + PanelBottom.Width - (PanelLeft.Left + PanelLeft.Width + PanelLeft.Left)
            btnSearchPanel.Text = "Hide"
        Else
            btnSearchPanel.FlatStyle = Windows.Forms.FlatStyle.Standard
            Map.Left = PanelLeft.Left
            Map.Width = PanelBottom.Left + PanelBottom.Width - PanelLeft.Left
            btnSearchPanel.Text = "Show"
        End If

    End Sub

    ''' <summary>
    ''' Passes the pen colours and brush tables to the legend dialog.
    ''' </summary>
    Private Sub btnMapLegend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapLegend.Click

        Dim V As QuickMapColorLegend = New QuickMapColorLegend
        V.m_Color_New_Grid = m_Pen_New_Grid.Color
        V.m_Color_Expired_Grid = m_Pen_Expired_Grid.Color
        V.m_Color_Existing_Grid = m_Pen_Existing_Grid.Color
        '************************************************
        V.m_Color_New_Poly = m_Pen_New_Poly.Color
        V.m_Color_Existing_Poly = m_Pen_Existing_Poly.Color
        V.m_Color_Expired_Poly = m_Pen_Expired_Poly.Color

        ' Copies indices 0 through 9, so both brush arrays on both forms need at least ten slots.
        Dim J As Integer = 0
        Do While J <= 9
            V.m_Brushes_Grids(J) = m_Brushes_Grids(J)
            V.m_Brushes_Poly(J) = m_Brushes_Poly(J)
            J += 1
        Loop

        V.ShowDialog(Me)
        V.Dispose()

    End Sub

    ''' <summary>
    ''' Cancel leaves both the view date and the form mode unchanged. Any other result accepts the
    ''' edited date and switches the form into date-view mode.
    ''' </summary>
    Private Sub btnModeDateView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModeDateView.Click

        Dim V As QuickMapDateView = New QuickMapDateView
        V.m_DateView = m_dtDateView
        Dim result As Windows.Forms.DialogResult = V.ShowDialog(Me)

        If result = Windows.Forms.DialogResult.Cancel Then
            'nothing changed...
            V.Dispose()
            Exit Sub
        End If

        m_dtDateView = V.m_DateView
        'no issues, dispose of the Date view form...
        V.Dispose()

        'set the form status to date View...
        m_FormMode = QuickMapMode.DateView

        UpdateUI()
        Map.Refresh()


    End Sub

    ''' <summary>
    ''' The overlay checkboxes change no state here; they only trigger a repaint.
    ''' </summary>
    Private Sub CheckBoxGridNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGridNames.CheckedChanged
        'update map display
        Map.Refresh()
    End Sub

    Private Sub CheckBoxGridDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGridDates.CheckedChanged
        'update map display
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then shows a wait cursor during the revert and restores the previous
    ''' cursor afterwards.
    ''' </summary>
    Private Sub btnRevertChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRevertChanges.Click
        Dim szMsg As String = "Revert/Undo all changes made during this session?"

        Dim CRSR As Cursor
        If MsgBox(szMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Discard Changes") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        CRSR = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        RevertChanges()
        Me.Map.Refresh()
        UpdateUI()
        Me.Cursor = CRSR

    End Sub

    ''' <summary>
    ''' Clears the working grid table and refills it with fresh copies of every snapshot entry. The
    ''' snapshot itself is untouched, so revert can be repeated. Grids added since the last save
    ''' disappear, and an empty snapshot leaves no grids at all.
    ''' </summary>
    Private Sub RevertChanges()
        Dim de As DictionaryEntry
        Dim GS_ORIG As GridSelection
        Dim GS_CPY As GridSelection
        Dim HT_ORIG As Hashtable = m_Data.m_MemberGridsUnmodified
        Dim HT_CHANGED As Hashtable = m_Data.m_MemberGrids
        HT_CHANGED.Clear()
        For Each de In HT_ORIG
            GS_ORIG = de.Value
            GS_CPY = New GridSelection(GS_ORIG.m_szName, GS_ORIG.m_nGridlet, False, GS_ORIG.m_dtBirth, GS_ORIG.m_dtDeath, GS_ORIG.m_szRemarks)
            HT_CHANGED.Add(GS_CPY.HashKey, GS_CPY)
        Next
    End Sub

    Private Sub CheckBoxCountyGrids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCountyGrids.CheckedChanged
        'update map display
        Map.Refresh()
    End Sub

    Private Sub CheckBox_HideExpired_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_HideExpired.CheckedChanged
        'update map display
        Map.Refresh()
    End Sub

    Private Sub CheckBoxCountyQuads_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCountyQuads.CheckedChanged
        'update map display
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Drops all search and measurement overlays by replacing them with empty collections, empty
    ''' points or Nothing, then repaints.
    ''' </summary>
    Private Sub btnClearElements_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearElements.Click
        m_Bullseye.Clear()
        m_AllOfStreet = New Collection
        m_AllOfCross = New Collection
        m_Highlighted = New Collection
        m_ptJumpToLatLong = New MapPoint
        m_ptJumpToGrid = New MapPoint
        m_polyJumpToQuad = Nothing
        m_Measures = New Collection
        DistanceDraw = New MapLine
        If m_TR.Count > 0 Then
            m_TR.Clear()
        End If

        If m_TRS.Count > 0 Then m_TRS.Clear()

        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Strips semicolons and apostrophes from the default remarks. Writing Text back raises
    ''' TextChanged again, and that nested pass finds nothing more to strip, so it stops. For
    ''' example, "a;b'c" goes to "ab'c" and then to "abc". Because the value is a field, the outer
    ''' call sees the already cleaned text.
    ''' </summary>
    Private Sub txtDefaultRemarks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultRemarks.TextChanged
        m_szDefaultRemarks = txtDefaultRemarks.Text
        If m_szDefaultRemarks.IndexOf(";") >= 0 Then
            m_szDefaultRemarks = m_szDefaultRemarks.Replace(";", "")
            txtDefaultRemarks.Text = m_szDefaultRemarks
        End If
        If m_szDefaultRemarks.IndexOf("'") >= 0 Then
            m_szDefaultRemarks = m_szDefaultRemarks.Replace("'", "")
            txtDefaultRemarks.Text = m_szDefaultRemarks
        End If

    End Sub

    ''' <summary>
    ''' When unchecked, the default remarks become Nothing rather than an empty string, so anything
    ''' reading m_szDefaultRemarks must allow for Nothing. Re-checking reloads the value from the
    ''' text box.
    ''' </summary>
    Private Sub CheckBox_PolygonRemarks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_PolygonRemarks.CheckedChanged
        If CheckBox_PolygonRemarks.Checked Then
            txtDefaultRemarks.Enabled = True
            m_szDefaultRemarks = txtDefaultRemarks.Text
        Else
            txtDefaultRemarks.Enabled = False
            m_szDefaultRemarks = Nothing
        End If
    End Sub

    ''' <summary>
    ''' This is the view-only use of the changes dialog: its result is ignored and nothing is
    ''' posted.
    ''' </summary>
    Private Sub btnViewGridChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewGridChanges.Click

        Dim V As QuickMapViewGridChanges = New QuickMapViewGridChanges
        'this form object is just being created so we can check for grid changes
        'the created form simply checsk to sess if any action ws taken to change grids...
        V.m_Data = m_Data
        V.m_Color_Existing_Grid = Me.m_Pen_Existing_Grid.Color
        V.m_Color_New_Grid = Me.m_Pen_New_Grid.Color
        V.m_Color_Expired_Grid = Me.m_Pen_Expired_Grid.Color

        V.ShowDialog(Me)
        V.Dispose()

    End Sub

    ''' <summary>
    ''' The suggested file name replaces "*" in the member code with "#", because "*" is not allowed
    ''' in Windows file names.
    ''' </summary>
    Private Sub btnSaveMapImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveMapImage.Click, btnSaveMapImage2.Click
        Dim fileDlg As SaveFileDialog = New SaveFileDialog
        fileDlg.FileName = String.Format("{0} - {1}.jpg", m_Data.m_szMemberCode.Replace("*", "#"), m_Data.m_szCounty)
        fileDlg.Filter = "JPG Files|*.jpg"
        fileDlg.Title = "Save Image As ..."
        fileDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        If fileDlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim BMP As Bitmap = Nothing
        Dim G As Graphics = Nothing
        Try
            ' Renders the overlays onto a clone, so the displayed map image is not altered. A
            ' missing image or a failed save is reported in the message box.
            BMP = DirectCast(Map.Image.Clone, Bitmap)
            G = Graphics.FromImage(BMP)
            Call Map_Render(G)
            BMP.Save(fileDlg.FileName)
            BMP.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try
        Try
            ' BMP may already have been disposed on the success path; calling Dispose a second
            ' time is harmless for Bitmap.
            If Not IsNothing(BMP) Then BMP.Dispose()
            If Not IsNothing(G) Then G.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After the printer is chosen, the maximized preview runs the BeginPrint, PrintPage and
    ''' EndPrint sequence for the image document.
    ''' </summary>
    Private Sub btnPrintMapImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintMapImage.Click, btnPrintMapImage2.Click
        PrintDocument_PrintImage.DocumentName = String.Format("Map Image, {0} ({1})", m_Data.m_szMemberCode, m_Data.m_szCounty)
        Dim PD As PrintDialog = New PrintDialog
        PD.Document = PrintDocument_PrintImage
        If PD.ShowDialog() <> DialogResult.OK Then
            PD.Dispose()
            Exit Sub
        End If
        PD.Dispose()

        Dim PPD As PrintPreviewDialog = New PrintPreviewDialog
        PPD.Document = PrintDocument_PrintImage
        PPD.WindowState = FormWindowState.Maximized
        PPD.ShowDialog(Me)
        PPD.Dispose()

    End Sub

    ''' <summary>
    ''' Lays out one page. Member and county are printed top-left, the timestamp and centre lat/long
    ''' are right-aligned opposite them, a rule is drawn at 2.25 text heights, and the map fills the
    ''' area from 2.5 heights down.
    ''' </summary>
    Private Sub PrintDocument_PrintImage_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument_PrintImage.PrintPage
        ' Margins 
        Dim marginBounds As Rectangle = e.MarginBounds

        ' print member code/county/state...
        Dim sz2print As String = String.Format("Member: {0}", m_Data.m_szMemberCode)
        Dim SZ As SizeF = e.Graphics.MeasureString(sz2print, m_Font_Courier8)
        e.Graphics.DrawString(sz2print, m_Font_Courier8, Brushes.Black, marginBounds.Left, marginBounds.Top)
        sz2print = String.Format("County: {0}, {1}", m_Data.m_szCounty, m_Data.m_szState)
        e.Graphics.DrawString(sz2print, m_Font_Courier8, Brushes.Black, marginBounds.Left, marginBounds.Top + SZ.Height)

        ' Draw a line after the heading.
        e.Graphics.DrawLine(System.Drawing.Pens.Black, marginBounds.Left, marginBounds.Top + CInt(SZ.Height * 2.25), marginBounds.Right, marginBounds.Top + CInt(SZ.Height * 2.25))

        ' print Date timestamp/printed on/center point reference...
        sz2print = String.Format("Printed {0}", Now.ToString("g"))
        SZ = e.Graphics.MeasureString(sz2print, m_Font_Courier8)
        e.Graphics.DrawString(sz2print, m_Font_Courier8, Brushes.Black, marginBounds.Right - SZ.Width, marginBounds.Top)
        sz2print = String.Format("Lat/Long: ({0:###.######}, {1:###.######})", m_MapCoords.CenterY, m_MapCoords.CenterX)
        ' SZ is re-measured for the lat/long text. It uses the same font, so the heights used
        ' below match the header lines.
        SZ = e.Graphics.MeasureString(sz2print, m_Font_Courier8)
        e.Graphics.DrawString(sz2print, m_Font_Courier8, Brushes.Black, marginBounds.Right - SZ.Width, marginBounds.Top + SZ.Height)

        'print entire map image on remaining rectangle...
        Dim rect As Rectangle = New Rectangle(marginBounds.Left, CInt(marginBounds.Top + (SZ.Height * 2.5)), marginBounds.Width, CInt(marginBounds.Height - (SZ.Height * 2.5)))
        ' Calculate the scaling factor.
        Dim W0, H0 As Integer

        W0 = m_PrintBitmap.Width
        H0 = m_PrintBitmap.Height

        ' Uses the smaller of the two scale factors, so the image keeps its aspect ratio and fits.
        ' The 2 pixels are subtracted to leave a margin. For example, a 698x898 area and an
        ' 800x600 bitmap give 0.8725 against about 1.497, so the image is drawn at 698x523.5.
        Dim scale_x As Single = (rect.Width - 2) / W0
        Dim scale_y As Single = (rect.Height - 2) / H0
        Dim scale As Single = scale_x

        If scale_y < scale Then scale = scale_y

        Dim W2 As Single = W0 * scale
        Dim H2 As Single = H0 * scale
        Dim rect2 As New RectangleF(rect.X, rect.Y, W2, H2)
        e.Graphics.DrawImage(m_PrintBitmap, rect2)
        ' The whole image always fits on a single page.
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Builds the rendered bitmap once per print run for PrintPage to draw. If building it fails,
    ''' the error is shown and the print job is cancelled.
    ''' </summary>
    Private Sub PrintDocument_PrintImage_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_PrintImage.BeginPrint
        Dim G As Graphics = Nothing
        Try
            m_PrintBitmap = DirectCast(Map.Image.Clone, Bitmap)
            G = Graphics.FromImage(m_PrintBitmap)
            Call Map_Render(G)
            G.Dispose()
            G = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
            e.Cancel = True

        End Try

    End Sub

    ''' <summary>
    ''' Releases the bitmap after each run. Preview and actual printing each go through BeginPrint
    ''' and EndPrint, so each builds and releases its own copy.
    ''' </summary>
    Private Sub PrintDocument_PrintImage_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_PrintImage.EndPrint
        Try
            If Not IsNothing(m_PrintBitmap) Then
                m_PrintBitmap.Dispose()
            End If
        Catch ex As Exception
        End Try
        m_PrintBitmap = Nothing
    End Sub

    ''' <summary>
    ''' The report options are copied into form fields before printing, because the report's
    ''' BeginPrint reads them.
    ''' </summary>
    Private Sub btnReportGridList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReportGridList.Click
        Dim frm As QuickMapGridReportStyle = New QuickMapGridReportStyle
        frm.m_Data = m_Data
        If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            frm.Dispose()
            Exit Sub
        End If

        m_nReportSortOrder = frm.m_nGridSort
        m_bReportGridDates = frm.m_bGridDates
        m_bReportGridTimes = frm.m_bGridTimes
        m_bReportIncludeExpiredGrids = frm.m_bIncludeExpiredGrids
        m_bReportGridRemarks = frm.m_bGridRemarks

        frm.Dispose()

        PrintDocument_GridListReport.DocumentName = String.Format("Grid List Report, {0} ({1})", m_Data.m_szMemberCode, m_Data.m_szCounty)
        Dim PD As PrintDialog = New PrintDialog
        PD.Document = PrintDocument_GridListReport
        If PD.ShowDialog(Me) <> DialogResult.OK Then
            PD.Dispose()
            Exit Sub
        End If
        PD.Dispose()

        Dim workingRectangle As Rectangle = Windows.Forms.SystemInformation.WorkingArea
        Dim X0, Y0 As Integer
        ' The preview is sized to three quarters of the working area in each direction. For
        ' example, a width of 1920 gives X0 = 240 and a dialog width of 1440.
        X0 = CInt(workingRectangle.Width / 8)
        Y0 = CInt(workingRectangle.Height / 8)

        Dim PPD As PrintPreviewDialog = New PrintPreviewDialog
        PPD.Document = PrintDocument_GridListReport
        PPD.WindowState = FormWindowState.Normal
        PPD.Width = workingRectangle.Width - (X0 * 2)
        PPD.Height = workingRectangle.Height - (Y0 * 2)
        PPD.StartPosition = FormStartPosition.CenterParent
        PPD.ShowDialog(Me)
        PPD.Dispose()

    End Sub

    ''' <summary>
    ''' Builds the sorted list of grids for the report from the current working table.
    ''' </summary>
    Private Sub PrintDocument_GridListReport_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_GridListReport.BeginPrint

        m_PrintData = New ArrayList(m_Data.m_MemberGrids.Count + 1)

        Dim de As DictionaryEntry
        Dim GS As GridSelection
        Dim GS_STAT As GridSelection.GridStatus

        For Each de In m_Data.m_MemberGrids
            GS = de.Value
            ' ArrayList.Sort compares the elements themselves, so the chosen sort order is written
            ' into every grid before sorting, including grids that are then left out.
            GS.m_nSortOrder = m_nReportSortOrder
            If m_bReportIncludeExpiredGrids = False Then
                ' When expired grids are excluded, each grid's status is judged against
                ' m_dtReferenceDate, and both expired statuses are dropped.
                GS_STAT = GS.GetStatus(m_dtReferenceDate)
                If GS_STAT <> GridSelection.GridStatus.Existing_Expired And _
                GS_STAT <> GridSelection.GridStatus.New_Expired Then
                    m_PrintData.Add(GS)
                End If
            Else
                m_PrintData.Add(GS)
            End If
        Next
        m_PrintData.Sort()

        ' The row index and page counter are reset on every run, so the preview and the real print
        ' each start from the first grid.
        m_nGridListReport_IDX = 0
        m_nPrintPageNumber = 0

    End Sub

    Private Sub PrintDocument_GridListReport_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_GridListReport.EndPrint
        ' Releases the report list after each run. It is rebuilt on the next BeginPrint.
        If Not IsNothing(m_PrintData) Then
            m_PrintData.Clear()
            m_PrintData = Nothing
        End If
    End Sub

End Class
