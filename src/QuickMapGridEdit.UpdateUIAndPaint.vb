' Refreshes the form's mode buttons, checkboxes, status panels and date fields from form state,
' and paints the map control. UpdateUI reads m_FormMode, m_nAltitude, m_Data and m_DATES, and asks
' GridSelectionModified whether any grid selection has unsaved edits. SetCurrentAltitude writes
' m_nAltitude, which both UpdateUI and Map_Paint read; it refreshes nothing itself. Map_Paint
' draws in layers: the colour-adjusted ortho image and optional streets image, then Map_Render,
' then the alternate road layer on top. When the altitude no longer matches m_OrthoZoom, the ortho
' images are disposed instead of drawn.
Imports MemberGridMaint.PolyMap
Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

    '****************************************************************
    '****************************************************************
    'Used for temporarily drawing the current image layover
    'from the straight county map to the orthographic (topographic) topo-map
    'which contains roads, city info etc.
    '****************************************************************
    '****************************************************************
    '******************************************************************



Private Sub UpdateUI()
        ' All mode buttons are first reset to Standard so that afterwards at most one button, the
        ' one for the current mode, shows as Flat (pressed).
        btnModeAdd.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeDelete.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeModify.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeModifyRemarks.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeCopy.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeUndo.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeMove.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeIdentify.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeIdentifyPlace.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeBullseye.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeMeasure.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnModeDateView.FlatStyle = Windows.Forms.FlatStyle.Standard
        btnFlagsAdd.FlatStyle = Windows.Forms.FlatStyle.Standard

        ' In the six GS_ modes exactly one hide checkbox is enabled, chosen by m_FormModeGridlets.
        ' Move, identify, bullseye and measure modes enable both, and DateView disables both.
        ' PlaceFlag changes neither, so they keep whatever state the previous call left. A mode
        ' not listed here leaves every button Standard.
        Select Case m_FormMode
            Case QuickMapMode.GS_Add
                btnModeAdd.FlatStyle = Windows.Forms.FlatStyle.Flat
                If (m_FormModeGridlets = True) Then
                    CheckBox_HideGrids.Enabled = True
                    CheckBox_HideGridlets.Enabled = False
                Else
                    CheckBox_HideGrids.Enabled = False
                    CheckBox_HideGridlets.Enabled = True
                End If
            Case QuickMapMode.GS_Del
                btnModeDelete.FlatStyle = Windows.Forms.FlatStyle.Flat
                If (m_FormModeGridlets = True) Then
                    CheckBox_HideGrids.Enabled = True
                    CheckBox_HideGridlets.Enabled = False
                Else
                    CheckBox_HideGrids.Enabled = False
                    CheckBox_HideGridlets.Enabled = True
                End If
            Case QuickMapMode.GS_Modify
                btnModeModify.FlatStyle = Windows.Forms.FlatStyle.Flat
                If (m_FormModeGridlets = True) Then
                    CheckBox_HideGrids.Enabled = True
                    CheckBox_HideGridlets.Enabled = False
                Else
                    CheckBox_HideGrids.Enabled = False
                    CheckBox_HideGridlets.Enabled = True
                End If
            Case QuickMapMode.GS_ModRemarks
                btnModeModifyRemarks.FlatStyle = Windows.Forms.FlatStyle.Flat
                If (m_FormModeGridlets = True) Then
                    CheckBox_HideGrids.Enabled = True
                    CheckBox_HideGridlets.Enabled = False
                Else
                    CheckBox_HideGrids.Enabled = False
                    CheckBox_HideGridlets.Enabled = True
                End If
            Case QuickMapMode.GS_Copy
                btnModeCopy.FlatStyle = Windows.Forms.FlatStyle.Flat
                If (m_FormModeGridlets = True) Then
                    CheckBox_HideGrids.Enabled = True
                    CheckBox_HideGridlets.Enabled = False
                Else
                    CheckBox_HideGrids.Enabled = False
                    CheckBox_HideGridlets.Enabled = True
                End If
            Case QuickMapMode.GS_Undo
                btnModeUndo.FlatStyle = Windows.Forms.FlatStyle.Flat
                If (m_FormModeGridlets = True) Then
                    CheckBox_HideGrids.Enabled = True
                    CheckBox_HideGridlets.Enabled = False
                Else
                    CheckBox_HideGrids.Enabled = False
                    CheckBox_HideGridlets.Enabled = True
                End If
            Case QuickMapMode.Move
                btnModeMove.FlatStyle = Windows.Forms.FlatStyle.Flat
                CheckBox_HideGrids.Enabled = True
                CheckBox_HideGridlets.Enabled = True
            Case QuickMapMode.Idenfity
                btnModeIdentify.FlatStyle = Windows.Forms.FlatStyle.Flat
                CheckBox_HideGrids.Enabled = True
                CheckBox_HideGridlets.Enabled = True
            Case QuickMapMode.ID_Place
                btnModeIdentifyPlace.FlatStyle = Windows.Forms.FlatStyle.Flat
                CheckBox_HideGrids.Enabled = True
                CheckBox_HideGridlets.Enabled = True
            Case QuickMapMode.Bullseye
                btnModeBullseye.FlatStyle = Windows.Forms.FlatStyle.Flat
                CheckBox_HideGrids.Enabled = True
                CheckBox_HideGridlets.Enabled = True
            Case QuickMapMode.Measure
                btnModeMeasure.FlatStyle = Windows.Forms.FlatStyle.Flat
                CheckBox_HideGrids.Enabled = True
                CheckBox_HideGridlets.Enabled = True
            Case QuickMapMode.DateView
                btnModeDateView.FlatStyle = Windows.Forms.FlatStyle.Flat
                'need to disable the grid hide buttons
                CheckBox_HideGrids.Enabled = False
                CheckBox_HideGridlets.Enabled = False
            Case QuickMapMode.PlaceFlag
                btnFlagsAdd.FlatStyle = Windows.Forms.FlatStyle.Flat
        End Select


        ' Save and Revert are enabled together, and only while at least one grid selection is
        ' marked modified; with no grids loaded both are disabled.
        Dim bIsModified As Boolean = Me.GridSelectionModified()
        btnSaveChanges.Enabled = bIsModified
        btnRevertChanges.Enabled = bIsModified

        If (m_bSearchTabOpen = True) Then btnSearchPanel.FlatStyle = Windows.Forms.FlatStyle.Flat Else btnSearchPanel.FlatStyle = Windows.Forms.FlatStyle.Standard

        ' An altitude of -1 is the county view (see SetCurrentAltitude), where both zoom buttons
        ' are off. Otherwise zoom-in needs an altitude above 250, so 500 enables it and 250 does
        ' not, while zoom-out stays enabled.
        If (m_nAltitude = -1) Then
            btnZoomIN.Enabled = False
            btnZoomOUT.Enabled = False
        Else
            If (m_nAltitude > 250) Then btnZoomIN.Enabled = True Else btnZoomIN.Enabled = False
            btnZoomOUT.Enabled = True
        End If

        m_StatusBarPanel_GS.Text = String.Format("Grids: {0}", m_Data.m_MemberGrids.Count)


        ' The key is m_szST followed directly by m_szCO. Map_Paint builds the same key to look up
        ' the ortho adjustment.
        Dim szCompCode As String = String.Format("{0}{1}", m_Data.m_szST, m_Data.m_szCO)

        ' Only for migration counties: the alternate road layer checkbox is enabled for altitudes
        ' above 0 up to 5000, so -1 and 5001 disable it and 5000 enables it. Fade then needs that
        ' checkbox both checked and enabled. For other counties neither control is touched here.
        If m_Data.m_AppData.IsMigrationCounty(szCompCode) Then

            'handle migration button display items
            If m_nAltitude > 0 And m_nAltitude <= 5000 Then
                CheckBox_AlternateRoadLayer.Enabled = True
            Else
                CheckBox_AlternateRoadLayer.Enabled = False
            End If
            btnFade.Enabled = (CheckBox_AlternateRoadLayer.Checked And CheckBox_AlternateRoadLayer.Enabled)
        End If

        'update dates on the form.
        Dim szDateFormat As String = "ddd, MMM d yyyy hh:mm:ss tt"
        ' Each of the four date boxes shows a placeholder while its IsNow or IsNever flag is set.
        ' Otherwise it shows the stored value as weekday, month, day, year and 12-hour time with
        ' AM/PM.
        If (m_DATES.NEW_BIRTH_IsNow = True) Then
            txtNEW_BIRTH.Text = "< Now >"
        Else
            txtNEW_BIRTH.Text = m_DATES.NEW_BIRTH.ToString(szDateFormat)
        End If

        If (m_DATES.NEW_DEATH_IsNever = True) Then
            txtNEW_DEATH.Text = "< Never >"
        Else
            txtNEW_DEATH.Text = m_DATES.NEW_DEATH.ToString(szDateFormat)
        End If

        If (m_DATES.UPDATE_BIRTH_IsNow = True) Then
            txtUPDATE_BIRTH.Text = "< Now >"
        Else
            txtUPDATE_BIRTH.Text = m_DATES.UPDATE_BIRTH.ToString(szDateFormat)
        End If

        If (m_DATES.UPDATE_DEATH_IsNever = True) Then
            txtUPDATE_DEATH.Text = "< Never >"
        Else
            txtUPDATE_DEATH.Text = m_DATES.UPDATE_DEATH.ToString(szDateFormat)
        End If
    End Sub


    ''' <summary>
    ''' Walks every entry of m_MemberGrids and returns True at the first GridSelection whose
    ''' m_bModified is set. It returns False when none is set or the collection is empty.
    ''' </summary>
    Private Function GridSelectionModified() As Boolean
        Dim enumer As IDictionaryEnumerator
        Dim deTemp As DictionaryEntry
        Dim GridInfoTemp As GridSelection

        enumer = m_Data.m_MemberGrids.GetEnumerator
        Do While enumer.MoveNext
            deTemp = enumer.Current
            GridInfoTemp = deTemp.Value

            If (GridInfoTemp.m_bModified = True) Then Return True
        Loop

        Return False
    End Function


    ''' <summary>
    ''' DrawReversibleLine works in screen coordinates, so both client points are first converted
    ''' through obj, which must expose PointToScreen. Drawing the same line a second time restores
    ''' the pixels underneath, which makes the line suitable as a temporary rubber band.
    ''' </summary>
    Private Sub DrawXorLine(ByRef obj As Object, ByVal p1 As Point, ByVal p2 As Point)
        p1 = obj.PointToScreen(p1)
        p2 = obj.PointToScreen(p2)
        ControlPaint.DrawReversibleLine(p1, p2, Color.Black)
    End Sub


    ''' <summary>
    ''' Stores the altitude read by UpdateUI and Map_Paint and shows it in the status bar, with -1
    ''' shown as County. Callers must refresh the UI and repaint themselves.
    ''' </summary>
    Private Sub SetCurrentAltitude(ByVal nAlt As Integer)
        m_nAltitude = nAlt

        If (m_nAltitude = -1) Then
            m_StatusBarPanel_Altitude.Text = "County"
        Else
            m_StatusBarPanel_Altitude.Text = m_nAltitude.ToString
        End If
    End Sub


    ''' <summary>
    ''' Computes the extent of every point in every part of the polygon, with Top as the largest Y
    ''' and Bottom the smallest. A polygon with no points leaves all four edges at 0.
    ''' </summary>
    Private Sub GetPolyBoundingBox(ByVal thePoly As MapPoly, ByRef BB As MapRect)
        Dim bFirstPoint As Boolean = True
        Dim aPart As MapPoints
        Dim aPoint As MapPoint

        BB.Left = 0.0
        BB.Right = 0.0
        BB.Top = 0.0
        BB.Bottom = 0.0
        For Each aPart In thePoly.Parts.Part
            For Each aPoint In aPart.Points
                ' The first point seeds all four edges, so later points can only widen them. For
                ' example, (1,5), (3,2), (0,4) give Left 0, Right 3, Bottom 2, Top 5.
                If (bFirstPoint = True) Then
                    bFirstPoint = False
                    BB.Left = aPoint.X
                    BB.Right = aPoint.X
                    BB.Top = aPoint.Y
                    BB.Bottom = aPoint.Y
                Else
                    ' ElseIf is enough because after seeding Left is never greater than Right, so
                    ' a point cannot move both edges at once; the same holds for Bottom and Top.
                    If (aPoint.X < BB.Left) Then
                        BB.Left = aPoint.X
                    ElseIf (aPoint.X > BB.Right) Then
                        BB.Right = aPoint.X
                    End If

                    If (aPoint.Y < BB.Bottom) Then
                        BB.Bottom = aPoint.Y
                    ElseIf (aPoint.Y > BB.Top) Then
                        BB.Top = aPoint.Y
                    End If
                End If
            Next aPoint
        Next aPart
    End Sub


    Private Sub Map_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Map.Paint
        ' Nothing is painted, Map_Render included, while any of the map's Left, Top, Height or
        ' Width is exactly zero.
        If (m_MapCoords.Left = 0.0# Or m_MapCoords.Top = 0.0# Or m_MapCoords.Height = 0.0# Or m_MapCoords.Width = 0.0#) Then
            Return
        Else
            Dim attr As System.Drawing.Imaging.ImageAttributes
            Dim ptTemp As System.Drawing.PointF
            Dim newImage As Image
            Dim cm As System.Drawing.Imaging.ColorMatrix
            Dim mapTemp As MapPoint
            Dim rectDraw As New Rectangle
            Dim ptOrigin As System.Drawing.Point

            Dim szCompCode As String
            Dim aOrthoAdj As COrthoAdjustmentEntry

            If (m_OrthoImage Is Nothing = False) Then

                '********************************
                'Handling to see if we have an image to
                'zoom image 
                If (Me.m_nAltitude <> Me.m_OrthoZoom) Then
                    If (Me.m_OrthoImage Is Nothing = False) Then m_OrthoImage.Dispose()
                    m_OrthoImage = Nothing
                    If (Me.m_OrthoStreets Is Nothing = False) Then m_OrthoStreets.Dispose()
                    Me.m_OrthoStreets = Nothing

                    m_VginOrtho = False

                Else

                    'doing this for paint/print
                    cm = New System.Drawing.Imaging.ColorMatrix

                    ' Each trackbar value is divided by 10 to give a channel scale. A value of 10
                    ' keeps the channel unchanged, 5 halves it, and for Matrix33 a value of 7
                    ' draws the image at 0.7 alpha. Gamma uses the same scale, so 10 gives gamma
                    ' 1.0.
                    cm.Matrix00 = tbImageRed.Value / 10
                    cm.Matrix11 = tbImageGreen.Value / 10
                    cm.Matrix22 = tbImageBlue.Value / 10
                    cm.Matrix33 = tbImageTransparency.Value / 10
                    cm.Matrix44 = 1

                    attr = New System.Drawing.Imaging.ImageAttributes
                    attr.SetColorMatrix(cm)
                    attr.SetGamma(tbImageGamma.Value / 10)


                    ' The ortho image's top-left corner in map coordinates is converted to a pixel
                    ' position relative to the map's current view. The image is then drawn there
                    ' at its own pixel size.
                    mapTemp = New MapPoint(m_OrthoCoords.Left, m_OrthoCoords.Top, "")
                    ptTemp = mapTemp.ToPixPointF(m_MapCoords)


                    szCompCode = m_Data.m_szST & m_Data.m_szCO
                    aOrthoAdj = m_Data.m_AppData.m_Ortho_Adjustments.GetOrthoAdjustment(szCompCode)

                    newImage = Nothing
                    ' The computed offset and zooms are used only when m_VginOrtho is set and the
                    ' stored adjustment is the identity (angle 0, zooms 1, offsets 0). Any other
                    ' adjustment is passed to RotateImage as stored, with the map control's size.
                    If (m_VginOrtho = True) And (aOrthoAdj.m_nAngle = 0.0) And (aOrthoAdj.m_nXZoom = 1.0) And (aOrthoAdj.m_nYZoom = 1.0) And (aOrthoAdj.m_nXOffset = 0.0) And (aOrthoAdj.m_nYOffset = 0.0) Then
                        'do a fuzzy calc
                        Dim fXOffset As Double
                        Dim fYZoom As Double
                        Dim fXZoom As Double

                        ' Defaults derived from the ortho centre, replaced below by fixed values
                        ' for four specific composite codes.
                        fXOffset = (Me.m_OrthoCoords.CenterX - (-79.5)) * Math.Sin(Me.m_OrthoCoords.CenterY * Math.PI / 180)
                        fYZoom = 1.03
                        fXZoom = 1.05

                        Select Case szCompCode
                            Case "51003"
                                fXOffset = 0.4
                                fYZoom = 1.04
                                fXZoom = 1
                            Case "51530"
                                fXOffset = 0.4
                                fYZoom = 1.04
                                fXZoom = 1
                            Case "51111"
                                fXOffset = 1.2
                                fYZoom = 1.04
                                fXZoom = 0.98
                            Case "51147"
                                fXOffset = 1.2
                                fYZoom = 1.04
                                fXZoom = 0.98
                        End Select

                        Console.WriteLine(fXOffset & ", " & fYZoom & ", " & fXZoom)
                        newImage = RotateImage(m_OrthoImage, fXOffset, fYZoom, fXZoom, 0, 0, m_OrthoImage.Width, m_OrthoImage.Height)
                    Else
                        newImage = RotateImage(m_OrthoImage, aOrthoAdj.m_nAngle, aOrthoAdj.m_nXZoom, aOrthoAdj.m_nYZoom, aOrthoAdj.m_nXOffset, aOrthoAdj.m_nYOffset, Map.Width, Map.Height)
                    End If
                    ' The pixel position is converted from single precision to whole pixels.
                    ptOrigin = New System.Drawing.Point(ptTemp.X, ptTemp.Y)
                    rectDraw = New Rectangle(ptOrigin.X, ptOrigin.Y, newImage.Width, newImage.Height)
                    e.Graphics.DrawImage(newImage, rectDraw, 0, 0, newImage.Width, newImage.Height, System.Drawing.GraphicsUnit.Pixel, attr)

                    ' The streets image shares the ortho image's origin and colour attributes, and
                    ' is drawn only when its checkbox is ticked and the image exists.
                    If (cbOrthoStreets.Checked = True And m_OrthoStreets Is Nothing = False) Then
                        e.Graphics.DrawImage(m_OrthoStreets, New Rectangle(ptOrigin.X, ptOrigin.Y, m_OrthoStreets.Width, m_OrthoStreets.Height), 0, 0, m_OrthoStreets.Width, m_OrthoStreets.Height, GraphicsUnit.Pixel, attr)
                    End If
                    ' attr is disposed only after both draws that use it. The image returned by
                    ' RotateImage is disposed once drawn.
                    attr.Dispose()

                    newImage.Dispose()
                    newImage = Nothing
                End If
            End If

            ' Map_Render draws over the ortho layer, so that layer always sits underneath the
            ' rendered map.
            Map_Render(e.Graphics)


            'Handling to see if we have an alternate road layer to draw
            If (m_OrthoStreetsNewStreetsLayer Is Nothing = False) Then
                If (CheckBox_AlternateRoadLayer.Checked = True) Then
                    Dim attrLayer As System.Drawing.Imaging.ImageAttributes = New System.Drawing.Imaging.ImageAttributes()

                    ' Magenta pixels become transparent, letting the map show through the road
                    ' layer.
                    attrLayer.SetColorKey(Color.Magenta, Color.Magenta, System.Drawing.Imaging.ColorAdjustType.Bitmap)

                    Dim ptLayer As New System.Drawing.Point(4, 4)
                    Dim rectLayer As New Rectangle(ptLayer.X, ptLayer.Y, m_OrthoStreetsNewStreetsLayer.Width, m_OrthoStreetsNewStreetsLayer.Height)

                    ' The source rectangle starts at (2,2) and is 4 pixels wider and taller than
                    ' the destination, so the layer is drawn slightly scaled down. For an 800 by
                    ' 600 layer, an 804 by 604 source is fitted into 800 by 600 at (4,4).
                    e.Graphics.DrawImage(m_OrthoStreetsNewStreetsLayer, rectLayer, 2, 2, m_OrthoStreetsNewStreetsLayer.Width + 4, m_OrthoStreetsNewStreetsLayer.Height + 4, System.Drawing.GraphicsUnit.Pixel, attrLayer)
                    attrLayer.Dispose()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns True for the six GS_ modes and for DateView, and False for every other mode,
    ''' including Move, Identify, Measure and PlaceFlag.
    ''' </summary>
    Public Function IsGriddingMode(ByVal nFormMode As QuickMapMode) As Boolean
        Select Case nFormMode
            Case QuickMapMode.GS_Add : Return True
            Case QuickMapMode.GS_Del : Return True
            Case QuickMapMode.GS_Modify : Return True
            Case QuickMapMode.GS_ModRemarks : Return True
            Case QuickMapMode.GS_Copy : Return True
            Case QuickMapMode.GS_Undo : Return True
            Case QuickMapMode.DateView : Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Applies the same test to the form's current mode.
    ''' </summary>
    Public Function IsFormInGriddingMode() As Boolean
        Return Me.IsGriddingMode(m_FormMode)
    End Function

End Class
