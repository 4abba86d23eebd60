' Event handlers for a grid-selection map form: picking grids by typed name or wildcard, drawing
' boundary overlays, and fetching or fading background images. The add and remove handlers match
' the text against m_CountyGrids and sort the hits into hashtables. Only after any confirmation do
' they change m_MemberGrids, using m_dtReferenceDate for status and m_DATES for the new dates.
' Overlay and image handlers fill m_TR, m_TRS, m_OrthoImage and m_OrthoCoords, which the map's
' repaint then draws. Nearly every handler ends with Map.Refresh and/or UpdateUI, so shared state
' changes before the repaint.
Imports MemberGridMaint.PolyMap, System.IO

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matching grids are collected before any change, so a cancelled wildcard confirmation leaves
    ''' m_MemberGrids untouched. Unselected matches are added as new selections; already selected
    ''' grids whose status is expired get fresh birth and death dates.
    ''' </summary>
    Private Sub btnGrid_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrid_ADD.Click
        Dim szMatchString As String = txtJumpToGrid.Text.Trim
        Dim bIsWildCardSearch As Boolean = False
        Dim nMatchCount As Integer = 0

        Dim GridsNew As New Hashtable
        Dim GridsUpdated As New Hashtable

        'check for wildcards
        If szMatchString.IndexOfAny("*?#[".ToCharArray) >= 0 Then bIsWildCardSearch = True

        'Search for matching grids
        For Each grid As DictionaryEntry In m_Data.m_CountyGrids
            Dim sKey As String = DirectCast(grid.Key, String)

            'Check for match
            If Not sKey.EndsWith("+") _
            AndAlso Global_Functions.GridNameMatch(szMatchString, sKey) Then
                nMatchCount += 1

                '================== 
                If m_Data.m_MemberGrids.ContainsKey(sKey) Then
                    'check for the grid being not Existing_Alive or a New grid that has expired
                    '      Existing_Alive             is ignored (already selected) (updated==updated)
                    '      New selection is NOT expired (activate and update).
                    '             else they are ignored (make no change).

                    '==================== check for UnExpire/update existing grid
                    Dim GS As GridSelection = m_Data.m_MemberGrids(sKey)

                    ' Only the two expired statuses are reactivated; the four live and
                    ' before-birth statuses, and any status not listed, leave the grid unchanged.
                    Select Case GS.GetStatus(m_dtReferenceDate)

                        Case GridSelection.GridStatus.Existing_Expired, GridSelection.GridStatus.New_Expired
                            'GridsUpdated
                            GridsUpdated.Add(GS.HashKey, GS)

                        Case GridSelection.GridStatus.Existing_Alive _
                                                                      , GridSelection.GridStatus.Existing_Alive_Will_Expire _
                                                                      , GridSelection.GridStatus.Existing_BeforeBirth _
                                                                      , GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                            'else Do Nothing

                    End Select
                    '====================

                    'end if existing
                Else
                    '==================== add new grid
                    'GridsNew
                    GridsNew.Add(sKey, grid.Value)

                    'endif selected.ContainsKey
                End If

            End If

            'next grid
        Next

        '==================== Update UI
        If GridsNew.Count = 0 AndAlso GridsUpdated.Count = 0 Then
            ' With nothing collected the handler stops here, even for a wildcard search.
            MsgBox("No matching grids to Add.  Either invalid grid name(s) or grids already selected.", MsgBoxStyle.Information, "Add Grids") : Exit Sub
        ElseIf bIsWildCardSearch Then
            Dim szMsgBox As String
            ' The prompt is built from the counts; for example, 3 new and 2 expired matches give
            ' "Add 3 and re-select 2 matching grids?".
            If GridsNew.Count > 0 AndAlso GridsUpdated.Count > 0 Then
                szMsgBox = String.Format("Add {0} and re-select {1} matching grids?", GridsNew.Count, GridsUpdated.Count)
            ElseIf GridsNew.Count > 0 Then
                szMsgBox = String.Format("Add {0} matching grids?", GridsNew.Count)
            ElseIf GridsUpdated.Count > 0 Then
                szMsgBox = String.Format("Activate {0} matching grids?", GridsUpdated.Count)
            Else
                Exit Sub
            End If

            If MsgBox(szMsgBox, MsgBoxStyle.OkCancel, "Add Grids") = MsgBoxResult.Cancel Then Exit Sub
        End If

        'Add Grids
        For Each grid As DictionaryEntry In GridsNew
            Dim szNewGrid As String = grid.Key
            ' New selections take their birth and death from m_DATES.NEW_BIRTH and NEW_DEATH and
            ' their remarks from m_szDefaultRemarks.
            Dim GridCollected As New GridSelection(szNewGrid, 255, True, m_DATES.NEW_BIRTH, m_DATES.NEW_DEATH, m_szDefaultRemarks)
            ' The ContainsKey guard keeps Hashtable.Add from throwing if the grid's HashKey is
            ' already present.
            If Not m_Data.m_MemberGrids.ContainsKey(GridCollected.HashKey) Then m_Data.m_MemberGrids.Add(GridCollected.HashKey, GridCollected)
        Next

        'Update grids
        For Each gridentry As DictionaryEntry In GridsUpdated
            ' GridsUpdated was keyed by GS.HashKey, so this lookup finds the same member grid that
            ' was collected.
            Dim sKey As String = gridentry.Key
            Dim GS As GridSelection = m_Data.m_MemberGrids(sKey)
            '-Update grid
            If Not GS Is Nothing Then
                GS.m_dtBirth = m_DATES.NEW_BIRTH
                GS.m_dtDeath = m_DATES.NEW_DEATH
                GS.m_bModified = True
            End If
        Next

        '==================== Done
        Map.Refresh()
        Me.UpdateUI()
        ' The text-changed handler is called directly so whatever depends on txtJumpToGrid
        ' reflects the new selection.
        txtJumpToGrid_TextChanged(Nothing, Nothing) 'update the text
        If bIsWildCardSearch Then
            Dim szMsgBox As String = String.Format("{0} grids Added to selection", GridsNew.Count)
            If GridsUpdated.Count > 0 Then szMsgBox &= String.Format(", {0} grids Updated (Expired to Live)", GridsUpdated.Count)
            MsgBox(szMsgBox, MsgBoxStyle.Information, "Add Grids")
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the add handler with two groups. Matches that are new selections are deleted
    ''' outright, while existing selections are kept and updated with expiry dates. Grids already
    ''' Existing_Expired are skipped.
    ''' </summary>
    Private Sub btnGrid_REMOVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrid_REMOVE.Click
        Dim szMatchString As String = txtJumpToGrid.Text.Trim
        Dim bIsWildCardSearch As Boolean = False
        Dim nMatchCount As Integer = 0

        Dim GridsExisting As New Hashtable    ' New are deleted, Existing are updated
        Dim GridsNew As New Hashtable         ' New are deleted, Existing are restored

        'check for wildcards
        If szMatchString.IndexOfAny("*?#[".ToCharArray) >= 0 Then bIsWildCardSearch = True

        'Search for matching grids
        For Each grid As DictionaryEntry In m_Data.m_CountyGrids
            Dim sKey As String = grid.Key

            'Check for match
            If Global_Functions.GridNameMatch(szMatchString, sKey) Then
                nMatchCount += 1

                '================== 
                If m_Data.m_MemberGrids.ContainsKey(sKey) Then
                    Dim GS As GridSelection = m_Data.m_MemberGrids(sKey)

                    ' Every status except Existing_Expired is collected, so a New_Expired grid is
                    ' still removed.
                    If GS.GetStatus(m_dtReferenceDate) <> GridSelection.GridStatus.Existing_Expired Then
                        If GS.m_bNewSelection Then
                            'GridsNew
                            GridsNew.Add(sKey, GS)
                        Else
                            GridsExisting.Add(sKey, GS)
                        End If
                    Else
                        'else they are ignored
                    End If

                    'end if existing
                Else
                    'else nothing selected yet, skip
                End If

            End If

            'next grid
        Next

        '==================== Update UI
        If GridsNew.Count = 0 AndAlso GridsExisting.Count = 0 Then
            MsgBox("No matching grids to Remove.  Either invalid grid name(s) or grids not selected.", MsgBoxStyle.Information, "Add Grids") : Exit Sub
        ElseIf bIsWildCardSearch Then
            Dim szMsgBox As String
            If GridsNew.Count > 0 AndAlso GridsExisting.Count > 0 Then
                szMsgBox = String.Format("Remove {0} and Expire {1} matching grids?", GridsNew.Count, GridsExisting.Count)
            ElseIf GridsNew.Count > 0 Then
                szMsgBox = String.Format("Remove {0} matching grids?", GridsNew.Count)
            ElseIf GridsExisting.Count > 0 Then
                szMsgBox = String.Format("Expire {0} matching grids?", GridsExisting.Count)
            Else
                Exit Sub

            End If

            If MsgBox(szMsgBox, MsgBoxStyle.OkCancel, "Add Grids") = MsgBoxResult.Cancel Then Exit Sub
        End If

        'Remove New
        For Each grid As DictionaryEntry In GridsNew
            Dim gridname As String = grid.Key

            ' Hashtable.Remove does nothing when the key is absent, so this cannot fail on a
            ' missing grid.
            m_Data.m_MemberGrids.Remove(gridname)

        Next

        'Update existing
        'Update grids
        For Each gridentry As DictionaryEntry In GridsExisting
            Dim GS As GridSelection = gridentry.Value
            GS.m_bModified = True
            ' The birth date is kept; m_DATES is read with the indexes True and False to supply
            ' the other two date arguments.
            GS.Update(GS.m_dtBirth, m_DATES(True), m_DATES(False))

        Next

        '==================== Done
        Map.Refresh()
        Me.UpdateUI()
        txtJumpToGrid_TextChanged(Nothing, Nothing) 'update the text
        If bIsWildCardSearch Then
            ' The summary always states the removed count, even when it is zero, and adds the
            ' expired count only when there is one.
            Dim szMsgBox As String = String.Format("{0} grids Removed from selection", GridsNew.Count)
            If GridsExisting.Count > 0 Then szMsgBox &= String.Format(", {0} Expired", GridsExisting.Count)
            MsgBox(szMsgBox, MsgBoxStyle.Information, "Add Grids")
        End If

    End Sub

    ''' <summary>
    ''' Only matters once a map image exists. When m_OrthoStreetsNewStreetsLayer has not been
    ''' loaded, the map is zoomed again at the current centre and altitude; otherwise a repaint is
    ''' enough.
    ''' </summary>
    Private Sub CheckBox_AlternateRoadLayer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_AlternateRoadLayer.CheckedChanged
        If Not Me.Map.Image Is Nothing Then
            If m_OrthoStreetsNewStreetsLayer Is Nothing Then
                Me.Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString, Map, m_MapCoords)
            Else
                Map.Refresh()
            End If
        End If
        UpdateUI()

    End Sub

    ''' <summary>
    ''' Index 0 selects grid mode and 1 gridlet mode, then the UI and map are redrawn.
    ''' </summary>
    Private Sub ComboBoxGridsGridlets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGridsGridlets.SelectedIndexChanged
        Select Case ComboBoxGridsGridlets.SelectedIndex
            Case 0   'Grids
                m_FormModeGridlets = False
                Me.UpdateUI()
                Map.Invalidate()

            Case 1  'Gridlets
                m_FormModeGridlets = True
                Me.UpdateUI()
                Map.Invalidate()

            Case Else
                ' Any other index, including -1 for no selection, resets to 0, which raises this
                ' event again and lands in grid mode.
                ComboBoxGridsGridlets.SelectedIndex = 0
        End Select

    End Sub

    ''' <summary>
    ''' Clearing the recorded button stops a drag begun on the map from continuing after the pointer
    ''' leaves it.
    ''' </summary>
    Private Sub Map_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.MouseLeave
        'cancel the mouse down operations
        m_MapMouseDownButton = 0
    End Sub

    ''' <summary>
    ''' The button acts as a toggle: if polygons are shown they are cleared; otherwise they are
    ''' fetched for the visible extent.
    ''' </summary>
    Private Sub btnViewTR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewTR.Click
        If m_TR.Count > 0 Then
            m_TR = New ArrayList
            Map.Refresh()
            UpdateUI() : Exit Sub
        End If

        ' Fetching is refused above altitude 25000.
        If m_nAltitude > 25000 Then MsgBox("Must be at map zoom 25000 or lower to display TR", MsgBoxStyle.Exclamation, Nothing) : Exit Sub

        'Get the TR
        Dim sMsg As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getshapes;" + m_Data.m_szState + ";all;UT_TR.shp;name;;" & m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & m_MapCoords.Left & ";" & m_MapCoords.Right & ";False", True)
        ' The reply is semicolon separated: "OK" first, then one polygon string per field, each
        ' parsed by MapPoly. For example, "OK;a;b" yields two yellow polygons.
        Dim szArray() As String = sMsg.Split(";")
        ' An empty second field, or a first field other than "OK", means nothing was found and
        ' m_TR is left as it was.
        If szArray.Length > 1 AndAlso szArray(0) = "OK" AndAlso szArray(1).Trim.Length > 0 Then
            'add town ranges to list
            m_TR = New ArrayList
            For i As Integer = 1 To szArray.Length - 1
                Dim poly As New MapPoly(szArray(i))
                poly.Pen = New Pen(Color.Yellow, 3)
                m_TR.Add(poly)
            Next
            Map.Refresh()
            UpdateUI()
        Else
            MsgBox("No TRS found in the current view!")
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Same toggle and reply format as the TR handler, with an altitude limit of 10000 and a
    ''' different pen colour.
    ''' </summary>
    Private Sub btnViewTRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewTRS.Click
        If m_TRS.Count > 0 Then
            m_TRS = New ArrayList
            Map.Refresh()
            UpdateUI() : Exit Sub
        End If

        If m_nAltitude > 10000 Then MsgBox("Must be at map zoom 10000 or lower to display TRS", MsgBoxStyle.Exclamation, Nothing) : Exit Sub

        'Get the TRS
        Dim sMSg As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getshapes;" + m_Data.m_szState + ";all;UT_TRS.shp;name;;" & m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & m_MapCoords.Left & ";" & m_MapCoords.Right & ";False", True)

        Dim szArray() As String = sMSg.Split(";")
        If szArray.Length > 1 AndAlso szArray(0) = "OK" AndAlso szArray(1).Trim.Length > 0 Then
            'add poly's to list
            m_TRS = New ArrayList
            For i As Integer = 1 To szArray.Length - 1
                Dim poly As New MapPoly(szArray(i))
                poly.Pen = New Pen(Color.MediumOrchid, 3)
                m_TRS.Add(poly)
            Next
            Map.Refresh()
            UpdateUI()
        Else
            MsgBox("No TRS found in the current view!")
            Exit Sub
        End If

    End Sub

    Private Sub btnFade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFade.Click

        ' The wait cursor is set only around FADE_IMAGE and the previous cursor is put back
        ' afterwards.
        Dim SavedCursor As Cursor = System.Windows.Forms.Cursor.Current
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Me.FADE_IMAGE()

        System.Windows.Forms.Cursor.Current = SavedCursor

    End Sub

    ''' <summary>
    ''' Toggles the map image's transparency by rewriting every fourth byte, starting at index 3. A
    ''' byte of 127 becomes 255 and every other value becomes 127. Thus an opaque image alternates
    ''' between half and full opacity on each call.
    ''' </summary>
    Private Sub FADE_IMAGE()
        If Me.Map.Image Is Nothing Then Exit Sub

        ' The work is done on a new bitmap copied from the current image rather than on the
        ' displayed one.
        Dim bmp As New Bitmap(Me.Map.Image)
        Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim bmpDat As System.Drawing.Imaging.BitmapData = bmp.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, bmp.PixelFormat)
        Dim ptr As IntPtr = bmpDat.Scan0
        ' The byte count assumes 4 bytes per pixel and rows exactly Width*4 long, so the whole
        ' buffer is covered only for such a 32-bit layout.
        Dim numBytes As Integer = bmp.Width * bmp.Height * 4
        Dim rgbVals(numBytes - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(ptr, rgbVals, 0, numBytes)

        For i As Integer = 3 To rgbVals.Length - 1 Step 4
            If rgbVals(i) = 127 Then
                rgbVals(i) = 255
            Else
                rgbVals(i) = 127
            End If
        Next

        Runtime.InteropServices.Marshal.Copy(rgbVals, 0, ptr, numBytes)
        bmp.UnlockBits(bmpDat)

        ' The old image is disposed only after the control has been given the new bitmap, so the
        ' control never holds a disposed image.
        Dim imgOld As Image = Me.Map.Image
        Me.Map.Image = bmp
        imgOld.Dispose()

    End Sub

    Private Sub btnManageGrids_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManageGrids.Click
        ' The dialog works on the same m_Data object, with m_DATES(False) as its effective date;
        ' the map and UI are refreshed after it closes to show its edits.
        Dim dlgGridList As New FormGridManage
        dlgGridList.m_Data = m_Data
        dlgGridList.m_GS_EffectiveNow = m_DATES(False)
        dlgGridList.ShowDialog(Me)
        dlgGridList.Dispose()
        Map.Refresh()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Finds a quad either from the combo box selection or from typed text, then zooms the map to
    ''' it and keeps its polygon in m_polyJumpToQuad for highlighting.
    ''' </summary>
    Private Sub btnJumpToLorvemexQuad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpToLorvemexQuad.Click
        Dim quad As CLorvemexQuad = Nothing, poly As MapPoly, pt As MapPoint

        If Me.ComboBoxLorvemexQuad.SelectedItem Is Nothing Then
            ' Typed text is trimmed and upper-cased before matching, so the exact m_szNumber
            ' comparison only succeeds when that number is stored in upper case.
            Dim szQuadname As String = ComboBoxLorvemexQuad.Text.Trim.ToUpper
            If szQuadname.Length = 0 Then MsgBox("Please enter a quad name.", MsgBoxStyle.Information, Nothing) : Exit Sub

            'search for exact match
            For Each q As CLorvemexQuad In m_Data.m_LORVEMEX_Quads
                ' An exact match on m_szNumber is kept; the substring match on m_szQuad below is
                ' tried only when there is none.
                If q.m_szNumber = szQuadname Then quad = q
            Next

            'if fail, then try a like comparison
            Dim nQuads As Integer = 0
            If quad Is Nothing Then
                For Each q As CLorvemexQuad In m_Data.m_LORVEMEX_Quads
                    ' Each substring hit overwrites quad and bumps the count. For example, "OAK"
                    ' matching two quad names gives nQuads = 2 and the narrow-your-search message.
                    If q.m_szQuad.ToUpper.IndexOf(szQuadname) >= 0 Then quad = q : nQuads += 1
                Next
            End If

            If nQuads > 1 Then MsgBox("More than 1 quad matches, please narrow your search.", MsgBoxStyle.Information, Nothing) : Exit Sub
            If quad Is Nothing Then MsgBox("Quad not found!", MsgBoxStyle.Information, Nothing) : Exit Sub
            ' Selecting the found quad in the combo box makes a second click use the selection
            ' branch directly.
            Me.ComboBoxLorvemexQuad.SelectedItem = quad
        Else
            quad = Me.ComboBoxLorvemexQuad.SelectedItem
        End If

        poly = quad.m_poly : pt = poly.Centroid

        ' The altitude is set from the polygon's extent before zooming, so Map_Zoom receives the
        ' new m_nAltitude.
        Me.SetCurrentAltitude(Global_Functions.AltitudeForPolygonExtent(poly))

        Me.Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, pt.Y, pt.X, m_nAltitude.ToString, Map, m_MapCoords)

        m_polyJumpToQuad = quad.m_poly

        Map.Refresh()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' The dialog is handed m_DATES, and UpdateUI runs after it closes so the form shows the
    ''' current date settings.
    ''' </summary>
    Private Sub btnModifyDateTimeValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifyDateTimeValues.Click

        Dim dlg As New QuickMapGridDates()
        dlg.m_DATES = Me.m_DATES
        dlg.ShowDialog(Me)
        dlg.Dispose()
        dlg = Nothing
        UpdateUI()

    End Sub

    ''' <summary>
    ''' Opens the dates dialog prefilled from one grid. Both new and update birth dates take the
    ''' grid's birth. A death year of 2050 or later is treated as never expiring; for example, 2030
    ''' sets both death dates to that date, while 2099 only sets the IsNever flags.
    ''' </summary>
    Public Sub CopyGridInfo(ByVal objGS As GridSelection)
        ' The copy starts from m_DATES, so any field not overwritten below keeps the form's
        ' current value.
        Dim DateData As New CDateData(m_DATES)
        DateData.NEW_BIRTH = objGS.m_dtBirth
        DateData.UPDATE_BIRTH = objGS.m_dtBirth
        If objGS.m_dtDeath.Year >= 2050 Then
            DateData.NEW_DEATH_IsNever = True
            DateData.UPDATE_DEATH_IsNever = True
        Else
            DateData.NEW_DEATH_IsNever = False
            DateData.UPDATE_DEATH_IsNever = False
            DateData.NEW_DEATH = objGS.m_dtDeath
            DateData.UPDATE_DEATH = objGS.m_dtDeath
        End If

        Dim dlg As New QuickMapGridDates()
        dlg.m_DATES = Me.m_DATES
        dlg.m_DATES_COPYFROM = DateData
        Dim nRet As DialogResult = dlg.ShowDialog(Me)
        dlg.Dispose()
        dlg = Nothing
        ' Remarks are copied only when the dialog returns OK. Nothing clears the text box, and a
        ' non-empty remark also ticks the polygon-remarks box, which is never unticked here.
        If nRet = Windows.Forms.DialogResult.OK Then
            Dim szDefRemarks As String = objGS.m_szRemarks
            If Not IsNothing(szDefRemarks) Then
                Me.txtDefaultRemarks.Text = szDefRemarks
                If szDefRemarks.Length > 0 Then
                    Me.CheckBox_PolygonRemarks.Checked = True
                End If
            Else
                Me.txtDefaultRemarks.Text = ""
            End If
        End If



    End Sub

    Private Sub txtDefaultRemarks_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDefaultRemarks.KeyPress
        ' Typed apostrophes and semicolons are dropped by marking the key event handled.
        If CStr(e.KeyChar) = "'" Or CStr(e.KeyChar) = ";" Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The dialog receives the form's data, dates and reference date. Default remarks are passed
    ''' only when set, so the dialog keeps its own default otherwise.
    ''' </summary>
    Private Sub btnAddRemoveGridList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRemoveGridList.Click

        Dim dlg As New FormGridListAddRemove
        dlg.m_Data = m_Data
        dlg.m_DATES = m_DATES
        dlg.m_dtReferenceDate = m_dtReferenceDate
        If Not m_szDefaultRemarks Is Nothing Then
            dlg.m_szDefaultRemarks = m_szDefaultRemarks
        End If
        dlg.ShowDialog(Me)
        dlg.Dispose()
        dlg = Nothing

        Me.UpdateUI()

    End Sub

    Private Sub btnImageColorReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageColorReset.Click
        ' Transparency goes back to 5, the value the image handlers pair with the text "0.5"; red,
        ' green, blue and gamma go back to 10.
        Me.tbImageTransparency.Value = 5
        Me.tbImageRed.Value = 10
        Me.tbImageGreen.Value = 10
        Me.tbImageBlue.Value = 10
        Me.tbImageGamma.Value = 10
        Me.Map.Refresh()
    End Sub

    Private Sub btnImageShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageShow.Click
        ' Images are fetched only for altitudes above 0 and up to 5000.
        If m_nAltitude > 5000 Or m_nAltitude <= 0 Then MsgBox("Must be at map zoom level 5 or lower to display orthos", MsgBoxStyle.Exclamation, Nothing) : Exit Sub

        ' If the user cancels the disclaimer, nothing is fetched.
        If DisplayOrthoWarning() = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The fetch receives the current view centre and altitude along with m_OrthoCoords and
            ' m_OrthoImage, the fields the repaint uses to place the image.
            m_Data.m_AppData.m_Lanletra.QuickMrSidZoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString, Map, m_OrthoCoords, m_OrthoImage)
            ' False marks the image as coming from this source rather than from the map service
            ' handler below.
            m_VginOrtho = False
            If Me.cbOrthoStreets.Checked Then
                GetOrthoStreets()
            Else
                ' When the streets option is off, any previously loaded street image is disposed
                ' and cleared.
                If Not m_OrthoStreets Is Nothing Then m_OrthoStreets.Dispose()
                m_OrthoStreets = Nothing
            End If

        Catch excp As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Map images are not available for this county!") : Exit Sub

        End Try

        Me.Cursor = Cursors.Default

        ' The altitude the image was fetched at is kept in m_OrthoZoom.
        m_OrthoZoom = m_nAltitude

        ' A transparency of 0 is bumped to 5 so the new image is visible.
        If Me.tbImageTransparency.Value = 0 Then
            Me.tbImageTransparency.Value = 5 '0.5
            Me.txtImageTransparency.Text = "0.5"
        End If

        Map.Refresh()

    End Sub

    ''' <summary>
    ''' Shows the disclaimer at most once per acceptance. OK clears the shared text so later calls
    ''' return True at once, while Cancel returns False and keeps the text so it is shown again next
    ''' time.
    ''' </summary>
    Private Function DisplayOrthoWarning() As Boolean
        If m_Data.m_AppData.m_szOrthoWarning.Length > 0 Then
            If MsgBox(m_Data.m_AppData.m_szOrthoWarning, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Disclaimer") = MsgBoxResult.Cancel Then Return False
            m_Data.m_AppData.m_szOrthoWarning = String.Empty
        End If
        Return True
    End Function

    ''' <summary>
    ''' Requests a JPEG of the current view from the map service proxy, sized to the map control,
    ''' and installs it as the background image.
    ''' </summary>
    Private Sub btnImageShowVGIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageShowVGIN.Click
        If m_nAltitude > 5000 Or m_nAltitude <= 0 Then MsgBox("Must be at map zoom level 5 or lower to display orthos", MsgBoxStyle.Exclamation, Nothing) : Exit Sub
        If DisplayOrthoWarning() = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Try
            Dim vba_mapserver As New gov.virginia.gismaps.VBMP2006_2007_MapServer()
            vba_mapserver.Url = "https://gismaps.virginia.gov/arcgis/services/VBMP2006_2007/MapServer"
            vba_mapserver.Credentials = New System.Net.NetworkCredential("<DOMAIN>\<USER_NAME>", "<PASSWORD>")
            Dim server_info As gov.virginia.gismaps.MapServerInfo = vba_mapserver.GetServerInfo("Layers")

            Dim map_desc As gov.virginia.gismaps.MapDescription = server_info.DefaultMapDescription
            Dim extent As gov.virginia.gismaps.EnvelopeN
            Dim esriExtent As gov.virginia.gismaps.MapExtent
            Dim mapimage As gov.virginia.gismaps.MapImage
            Dim imagedisp As gov.virginia.gismaps.ImageDisplay
            Dim imagetype As gov.virginia.gismaps.ImageType

            Dim rect As New MapRect(m_MapCoords.Top, m_MapCoords.Bottom, m_MapCoords.Left, m_MapCoords.Right, "")


            ' The server's default map description supplies the extent object, which is given the
            ' server's spatial reference before its corners are replaced.
            extent = map_desc.MapArea.Extent

            extent.SpatialReference = server_info.SpatialReference
            Dim dX As Double, dY As Double
            ' VA_SPC takes a latitude and longitude and returns projected X and Y. The top-left
            ' corner supplies XMin and YMax, and the bottom-right corner supplies XMax and YMin.
            VA_SPC(rect.TopLeft.Y, rect.TopLeft.X, dX, dY)
            extent.XMin = dX
            extent.YMax = dY
            VA_SPC(rect.BottomRight.Y, rect.BottomRight.X, dX, dY)
            extent.XMax = dX
            extent.YMin = dY

            esriExtent = New gov.virginia.gismaps.MapExtent()
            esriExtent.Extent = extent
            map_desc.MapArea = esriExtent

            imagetype = New gov.virginia.gismaps.ImageType()
            imagetype.ImageFormat = gov.virginia.gismaps.esriImageFormat.esriImageJPG
            ' Mime data puts the image bytes in the response itself, which are read through a
            ' MemoryStream.
            imagetype.ImageReturnType = gov.virginia.gismaps.esriImageReturnType.esriImageReturnMimeData
            imagedisp = New gov.virginia.gismaps.ImageDisplay()

            imagedisp.ImageHeight = Map.Height + 0
            imagedisp.ImageWidth = Map.Width + 0
            imagedisp.ImageDPI = 96

            Dim image_desc As New gov.virginia.gismaps.ImageDescription()
            image_desc.ImageDisplay = imagedisp
            image_desc.ImageType = imagetype

            mapimage = vba_mapserver.ExportMapImage(map_desc, image_desc)
            Dim data As System.IO.Stream = New MemoryStream(mapimage.ImageData) 'my bytes
            m_OrthoImage = Image.FromStream(data)

            ' True marks the image as coming from this service; its bounds are the view rectangle
            ' that was requested.
            m_VginOrtho = True
            m_OrthoCoords.Top = rect.Top
            m_OrthoCoords.Bottom = rect.Bottom
            m_OrthoCoords.Left = rect.Left
            m_OrthoCoords.Right = rect.Right

            ' The scale is view size over pixel size; for example, a view 0.02 wide in an
            ' 800-pixel image gives 0.000025 per pixel.
            m_OrthoCoords.XtoLon = rect.Width / imagedisp.ImageWidth
            m_OrthoCoords.YtoLat = rect.Height / imagedisp.ImageHeight

            m_OrthoZoom = m_nAltitude

            If Me.tbImageTransparency.Value = 0 Then
                Me.tbImageTransparency.Value = 5 '0.5
                Me.txtImageTransparency.Text = "0.5"
            End If

            If Me.cbOrthoStreets.Checked Then
                GetOrthoStreets()
            ElseIf Not m_OrthoStreets Is Nothing Then
                m_OrthoStreets.Dispose()
                m_OrthoStreets = Nothing
            End If

            Map.Refresh()

        Catch exp As System.Exception
            Me.Cursor = Cursors.Default
            MsgBox(exp.Message, MsgBoxStyle.Critical, "An error has occurred while retrieving VGIN ortho")
        End Try

        Me.Cursor = Cursors.Default
    End Sub

End Class
