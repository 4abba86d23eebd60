' Paints the map's overlay layers onto a Graphics surface, turning every map coordinate into
' pixels through m_MapCoords. Map_Render is the entry point. It first works out label and
' visibility flags from the checkboxes, the altitude and the form mode, then draws in a fixed
' order so that later layers cover earlier ones: jump markers, flags, county grids and quads,
' member polygons, member grids and gridlets, the m_TRS and m_TR polygons, bullseye rings, lines,
' blocks, the measuring line and the jump-to quad. The grid layers share one screen bounding box
' for culling and one grid box that each polygon test overwrites. Map_Render_MemberGrids and
' Map_Render_MemberGridlets split the member selections by IsGridlet, and Map_DrawTextGDI paints a
' polygon's name over a filled background.
Imports System.Drawing.Drawing2D
Imports MemberGridMaint.PolyMap

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

#Region "Map Labels"

#End Region

#Region "Drawing"


    ' Pens

    ' Brushes

#End Region

#Region "Measure circle"

#End Region

#Region "Member Data"

#End Region

    ''' <summary>
    ''' Draws only onto G, even though G is passed ByRef. The view polygon from m_MapCoords gives
    ''' bbox_screen, and every layer below culls against that box.
    ''' </summary>
    Private Sub Map_Render(ByRef G As Graphics)
        Dim bDisplayGridNames As Boolean = False
        Dim bGridlets As Boolean
        Dim bDisplayGridDates As Boolean = False
        ' bbox_grid is scratch space: GetPolyBoundingBox refills it for each polygon tested,
        ' including inside the two member render methods, which receive it ByRef.
        Dim bbox_screen As New MapRect
        Dim bbox_grid As New MapRect

        Dim polygonScreen As MapPoly
        polygonScreen = m_MapCoords.ToPolygon

        GetPolyBoundingBox(polygonScreen, bbox_screen)

        ' Refreshing the reference date on every paint keeps status colours tied to the current
        ' moment; DateView ignores this date and uses m_dtDateView instead.
        If (m_bUseNowForReferenceDate = True) Then
            m_dtReferenceDate = Now()
        End If

        ' Names show for altitudes 0 through
        ' 5000. Dates also need the dates box and an altitude of 1 through 3000, so at altitude 0
        ' names show without dates.
        bDisplayGridNames = Me.CheckBoxGridNames.Checked

        ' Worked cases with both boxes checked: altitude 4000 gives names without dates, 2000
        ' gives both, 6000 or -1 gives neither.
        bDisplayGridDates = False
        If (bDisplayGridNames = True) Then
            If (((m_nAltitude < 0) Or (m_nAltitude > 5000)) = True) Then
                bDisplayGridNames = False
            ElseIf (Me.CheckBoxGridDates.Checked = True) Then
                If (((m_nAltitude > 0) And (m_nAltitude <= 3000)) = True) Then
                    bDisplayGridDates = True
                End If
            End If
        End If

        ' This flag controls only the county grid and quad layers; it is recomputed further down
        ' for member grids. Gridding mode outside gridlets mode forces it on so the grids stay
        ' visible while editing.
        Dim bDrawGrids_AllStatii As Boolean = Not (Me.CheckBox_HideGrids.Checked)
        If (Me.IsFormInGriddingMode() = True) And (Me.m_FormModeGridlets = False) Then
            bDrawGrids_AllStatii = True
        End If

        ' Gridlets are forced on in gridlets gridding mode only when the application data has
        ' Gridlets enabled.
        bGridlets = Not (Me.CheckBox_HideGridlets.Checked)
        If (m_Data.m_AppData.Gridlets = True) AndAlso ((Me.m_FormModeGridlets = True) And (Me.IsFormInGriddingMode = True)) Then
            bGridlets = True
        End If

        ' DateView overrides both hide checkboxes so every grid and gridlet is shown for the
        ' chosen date.
        If (m_FormMode = QuickMapMode.DateView) Then
            bDrawGrids_AllStatii = True
            bGridlets = True
        End If

        Dim PixPoints() As PointF

        ' The lat/long marker counts as set when its Name is assigned, whereas the grid marker
        ' below is tested for Nothing. Each is a cross with 10-pixel arms (20 pixels across)
        ' centred on the projected point.
        If (Not (Me.m_ptJumpToLatLong.Name Is Nothing)) Then
            Dim pt As PointF

            pt = Me.m_ptJumpToLatLong.ToPixPointF(m_MapCoords)

            Dim penCross As New Pen(Color.Red, 3)
            G.DrawLine(penCross, pt.X, pt.Y - 10, pt.X, pt.Y + 10)
            G.DrawLine(penCross, pt.X - 10, pt.Y, pt.X + 10, pt.Y)
            penCross.Dispose()
        End If

        If (Not (Me.m_ptJumpToGrid Is Nothing)) Then
            Dim pt As PointF

            pt = Me.m_ptJumpToGrid.ToPixPointF(m_MapCoords)

            Dim penCross As New Pen(Color.IndianRed, 3)
            G.DrawLine(penCross, pt.X, pt.Y - 10, pt.X, pt.Y + 10)
            G.DrawLine(penCross, pt.X - 10, pt.Y, pt.X + 10, pt.Y)
            penCross.Dispose()
        End If


        ' Flags are drawn only when the map has a background image.
        If ((Me.Map.Image Is Nothing) = False) Then
            Dim flag As MapPoint
            For Each flag In Me.m_Flags
                ' A new icon is loaded from the form's embedded resource for each flag and
                ' disposed once it has been drawn.
                Dim IconFlag As New System.Drawing.Icon(Me.GetType, "icoFlagRed.ico")

                Dim pt As PointF
                pt = flag.ToPixPointF(m_MapCoords)

                ' Subtracting 32 from Y places the icon above the point rather than over it; the
                ' label beside it is offset 6 right and 14 up.
                G.DrawIcon(IconFlag, CInt(pt.X), CInt(pt.Y - 32))
                IconFlag.Dispose()

                ' Flag labels appear only when zoomed in to altitude 1500 or lower.
                If (m_nAltitude <= 1500) Then
                    G.DrawString(flag.Name.Trim, Me.m_FontFlags, Brushes.Black, pt.X + 6, pt.Y - 14)
                End If
            Next
        End If

        If (bDrawGrids_AllStatii = True) Then
            If (Me.CheckBoxCountyGrids.Checked = True) Then
                Dim gp As DictionaryEntry
                Dim poly As MapPoly

                Dim render As Boolean
                Dim parts() As MapPoints
                Dim part As MapPoints

                ' An exception anywhere in this loop ends the county grid layer for this paint;
                ' drawing then carries on with the next layer.
                Try
                    For Each gp In m_Data.m_CountyGrids
                        poly = gp.Value
                        ' County grids that also have a member selection under the same name are
                        ' skipped here, because Map_Render_MemberGrids draws them later with
                        ' status styling. A missing Hashtable key yields Nothing.
                        If (Me.m_Data.m_MemberGrids(poly.Name) Is Nothing) Then

                            render = True

                            ' A negative altitude turns culling off, so every polygon is drawn.
                            If (m_nAltitude >= 0) Then
                                GetPolyBoundingBox(poly, bbox_grid)
                                ' Culling rejects a box lying wholly outside the screen box. Y
                                ' grows upward here, so Top is the larger value. Example: with the
                                ' screen box running Left 10 to Right 20, a grid with Left 21 is
                                ' skipped, while one from 18 to 25 overlaps and is drawn.
                                render = Not ((bbox_grid.Left > bbox_screen.Right) Or (bbox_grid.Right < bbox_screen.Left) Or (bbox_grid.Top < bbox_screen.Bottom) Or (bbox_grid.Bottom > bbox_screen.Top))
                            End If

                            If (render = True) Then
                                ' A polygon can have several parts, and each part is outlined as
                                ' its own closed shape.
                                parts = poly.Parts.Part
                                For Each part In parts
                                    PixPoints = part.ToPixPointF(m_MapCoords)
                                    G.DrawPolygon(m_Pen_CountyGrids, PixPoints)
                                Next

                                ' The unstyled county layer passes no selection and False for
                                ' dates.
                                If (bDisplayGridNames = True) Then
                                    Me.Map_DrawTextGD(polygonScreen, poly, G, False, Nothing)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try

            End If ' County Grids

            If (bDrawGrids_AllStatii = True) Then
                If (Me.CheckBoxCountyQuads.Checked = True) Then
                    ' Quads are drawn only once loaded. They are not culled, and their labels
                    ' ignore the grid-names checkbox and the altitude.
                    If ((Me.m_Data.m_LORVEMEX_Quads Is Nothing) = False) Then

                        Try
                            Dim o As CLorvemexQuad
                            Dim poly As MapPoly
                            Dim parts As MapPoints(), part As MapPoints

                            For Each o In Me.m_Data.m_LORVEMEX_Quads
                                poly = o.m_poly
                                parts = poly.Parts.Part
                                For Each part In parts
                                    PixPoints = part.ToPixPointF(m_MapCoords)

                                    G.DrawPolygon(Me.m_Pen_CountyQuads, PixPoints)
                                Next

                                Me.Map_DrawTextGD(polygonScreen, poly, G, False, Nothing)
                            Next
                        Catch ex As Exception
                        End Try

                    End If ' loaded quads
                End If ' show quads
            End If ' show all grids
        End If

        ' Member polygons are styled by status, like member grids: the pen depends on existing
        ' versus new, and the hatch brush on the exact status.
        If (Me.CheckBox_HidePolygons.Checked = False) Then
            Try
                Dim bHideExpired As Boolean
                bHideExpired = Me.CheckBox_HideExpired.Checked

                Dim polentry As DictionaryEntry

                Dim GridStat As GridSelection.GridStatus
                Dim poly_selection As PolygonSelection

                Dim Pen_P As Pen
                Dim Brush_P As HatchBrush

                Dim render As Boolean

                Dim part As MapPoints
                Dim p As MapPoly

                ' As with county grids, an exception ends this whole layer silently.
                For Each polentry In m_Data.m_MemberPoly
                    poly_selection = polentry.Value

                    p = poly_selection.m_Polygon

                    render = True

                    If (m_nAltitude >= 0) Then
                        GetPolyBoundingBox(p, bbox_grid)
                        render = Not ((bbox_grid.Left > bbox_screen.Right) Or (bbox_grid.Right < bbox_screen.Left) Or (bbox_grid.Top < bbox_screen.Bottom) Or (bbox_grid.Bottom > bbox_screen.Top))
                    End If

                    If (render = True) Then
                        ' DateView measures status against the picked date; every other mode uses
                        ' the reference date.
                        If (m_FormMode = QuickMapMode.DateView) Then
                            GridStat = poly_selection.GetStatus(Me.m_dtDateView)
                        Else
                            GridStat = poly_selection.GetStatus(Me.m_dtReferenceDate)
                        End If

                        ' The two expired statuses take the expired pen, or skip the polygon
                        ' entirely when Hide Expired is checked. All other existing statuses share
                        ' one pen and all new statuses share another, so will-expire and
                        ' before-birth differ only by brush.
                        Select Case (GridStat)
                            Case GridSelection.GridStatus.Existing_Expired
                                If (bHideExpired = False) Then
                                    Pen_P = Me.m_Pen_Expired_Poly
                                Else
                                    render = False
                                End If
                            Case GridSelection.GridStatus.Existing_Alive
                                Pen_P = Me.m_Pen_Existing_Poly
                            Case GridSelection.GridStatus.Existing_Alive_Will_Expire
                                Pen_P = Me.m_Pen_Existing_Poly
                            Case GridSelection.GridStatus.Existing_BeforeBirth
                                Pen_P = Me.m_Pen_Existing_Poly
                            Case GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                                Pen_P = Me.m_Pen_Existing_Poly
                            Case GridSelection.GridStatus.New_Expired
                                If (bHideExpired = False) Then
                                    Pen_P = Me.m_Pen_Expired_Poly
                                Else
                                    render = False
                                End If
                            Case GridSelection.GridStatus.New_Alive
                                Pen_P = Me.m_Pen_New_Poly
                            Case GridSelection.GridStatus.New_Alive_Will_Expire
                                Pen_P = Me.m_Pen_New_Poly
                            Case GridSelection.GridStatus.New_BeforeBirth
                                Pen_P = Me.m_Pen_New_Poly
                            Case GridSelection.GridStatus.New_BeforeBirth_Will_Expire
                                Pen_P = Me.m_Pen_New_Poly
                        End Select

                        If (render = True) Then
                            ' The brush table is indexed by the status value itself.
                            Brush_P = Me.m_Brushes_Poly(GridStat)


                            For Each part In p.Parts.Part()
                                PixPoints = part.ToPixPointF(m_MapCoords)

                                ' The outline is drawn before the fill, so the hatch is painted
                                ' over the edge line.
                                G.DrawPolygon(Pen_P, PixPoints)
                                G.FillPolygon(Brush_P, PixPoints)
                            Next

                            If (bDisplayGridNames = True) Then
                                ' Labels for member polygons go through Map_DrawTextGD2, and dates
                                ' appear only when bDisplayGridDates allows them.
                                Map_DrawTextGD2(polygonScreen, p, G, bDisplayGridDates, poly_selection)
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception
            End Try

        End If


        ' Recomputed for member grids, independent of the county-layer value. Outside gridding
        ' mode Hide Grids hides them. In gridding mode they stay on unless gridlets mode is
        ' active, where the checkbox applies again. Example: gridding mode, not gridlets mode, box
        ' checked → grids drawn.
        bDrawGrids_AllStatii = True
        If (Me.CheckBox_HideGrids.Checked = True And Me.IsFormInGriddingMode = False) Then
            bDrawGrids_AllStatii = False
        End If

        If (Me.IsFormInGriddingMode = True) And (Me.m_FormModeGridlets = True) Then
            bDrawGrids_AllStatii = Not (Me.CheckBox_HideGrids.Checked)
        End If

        ' The kind being edited is drawn last so it sits on top: gridlets in gridlets mode, and
        ' grids in plain gridding mode.
        If (Me.IsFormInGriddingMode = True) Then
            If (Me.m_FormModeGridlets = True) Then
                ' Draw grids first, then gridlets

                If (bDrawGrids_AllStatii = True) Then
                    Me.Map_Render_MemberGrids(G, bbox_screen, bbox_grid, bDisplayGridNames, bDisplayGridDates)
                End If

                If (bGridlets = True) Then
                    Me.Map_Render_MemberGridlets(G, bbox_screen, bbox_grid)
                End If
            Else
                ' Draw gridlets first, then grids

                If (bGridlets = True) Then
                    Me.Map_Render_MemberGridlets(G, bbox_screen, bbox_grid)
                End If

                If (bDrawGrids_AllStatii = True) Then
                    Me.Map_Render_MemberGrids(G, bbox_screen, bbox_grid, bDisplayGridNames, bDisplayGridDates)
                End If
            End If
        Else
            ' Always draw grids first, then gridlets

            If (bDrawGrids_AllStatii = True) Then
                Me.Map_Render_MemberGrids(G, bbox_screen, bbox_grid, bDisplayGridNames, bDisplayGridDates)
            End If

            If (bGridlets = True) Then
                Me.Map_Render_MemberGridlets(G, bbox_screen, bbox_grid)
            End If
        End If

        Dim entry As DictionaryEntry
        Dim polyTR As MapPoly
        Dim polyT_Poly As MapPoly

        Dim polyFmt As MapPoly

        ' Each part is outlined with the polygon's own pen.
        For Each polyTR In Me.m_TRS
            For Each part As MapPoints In polyTR.Parts.Part
                G.DrawPolygon(polyTR.Pen, part.ToPixPointF(m_MapCoords))

                ' Builds a single-part MapPoly from text: the name followed by the part's string,
                ' with colons turned into commas. It is then clipped to the view polygon so the
                ' label centres on the visible portion; Nothing means no overlap and no label.
                polyFmt = New MapPoly(polyTR.Name & "," & part.ToString.Replace(":", ","))

                polyT_Poly = polyFmt.Intersection(m_MapCoords.ToPolygon)

                If ((polyT_Poly Is Nothing) = False) Then
                    ' These labels show below altitude 10000, as white text on dark orchid.
                    If (Me.m_nAltitude < 10000) Then
                        Me.Map_DrawTextGDI(polyT_Poly, G, True, Color.White.ToArgb, Color.DarkOrchid.ToArgb)
                    End If
                End If
            Next
        Next

        ' Same procedure as m_TRS, but drawn afterwards so these outlines and labels lie on top.
        ' Labels show up to altitude 25000, as black on yellow.
        For Each polyTR In Me.m_TR
            For Each part As MapPoints In polyTR.Parts.Part
                G.DrawPolygon(polyTR.Pen, part.ToPixPointF(m_MapCoords))

                polyFmt = New MapPoly(polyTR.Name & "," & part.ToString.Replace(":", ","))

                polyT_Poly = polyFmt.Intersection(m_MapCoords.ToPolygon)

                If ((polyT_Poly Is Nothing) = False) Then
                    If (Me.m_nAltitude <= 25000) Then
                        Me.Map_DrawTextGDI(polyT_Poly, G, True, Color.Black.ToArgb, Color.Yellow.ToArgb)
                    End If
                End If

            Next

        Next


        ' Bullseye rings use each part's own Pen rather than the polygon's pen.
        If (Me.m_Bullseye.Count > 0) Then
            For Each entry In m_Bullseye
                polyTR = entry.Value

                For Each part As MapPoints In polyTR.Parts.Part
                    G.DrawPolygon(part.Pen, part.ToPixPointF(m_MapCoords))
                Next
            Next
        End If

        Dim item As MapLine

        ' Street and cross lines are open polylines, each drawn with its own pen.
        For Each item In Me.m_AllOfStreet
            G.DrawLines(item.Pen, item.ToMapPoints.ToPixPointF(m_MapCoords))
        Next

        Dim DictBlock As BlockLabels

        For Each item In Me.m_AllOfCross
            G.DrawLines(item.Pen, item.ToMapPoints.ToPixPointF(m_MapCoords))
        Next

        ' Highlighted lines are redrawn over the streets with one shared red pen, width 3, which
        ' is disposed after the loop.
        Dim penHighlight As New Pen(Color.Red, 3)
        For Each item In Me.m_Highlighted
            G.DrawLines(penHighlight, item.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        penHighlight.Dispose()

        Dim penBlock As New Pen(Color.Yellow, 3)
        ' Block lines are drawn first at every altitude; their labels follow only when zoomed in.
        For Each DictBlock In Me.m_Blocks
            G.DrawLines(penBlock, DictBlock.line.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        penBlock.Dispose()

        ' Block labels appear at altitude 5000 or lower.
        If (Me.m_nAltitude <= 5000) Then
            Dim x As Double, y As Double

            For Each DictBlock In Me.m_Blocks
                x = DictBlock.point.ToPixPointF(m_MapCoords).X
                y = DictBlock.point.ToPixPointF(m_MapCoords).Y

                ' The box is centred on the block point. Example: a 40×12 rect at pixel (200,100)
                ' fills from (180,94), and the text starts at that same corner.
                G.FillRectangle(DictBlock.fill, CSng(x - DictBlock.rect.Width / 2), CSng(y - DictBlock.rect.Height / 2), DictBlock.rect.Width, DictBlock.rect.Height)
                G.DrawString(DictBlock.text, DictBlock.font, DictBlock.brush, CSng(x - DictBlock.rect.Width / 2), CSng(y - DictBlock.rect.Height / 2))
            Next
        End If

        ' The measuring line is drawn only when DistanceDraw has parts.
        If ((Me.DistanceDraw.Parts.Part Is Nothing) = False) Then
            Dim penMeasure As New Pen(Color.Navy, 3)
            G.DrawLines(penMeasure, Me.DistanceDraw.ToMapPoints.ToPixPointF(m_MapCoords))
            penMeasure.Dispose()
        End If


        ' The jump-to quad outline is drawn last, so it is never covered by another layer.
        If (Not (Me.m_polyJumpToQuad Is Nothing)) Then
            Dim p As MapPoints

            For Each p In Me.m_polyJumpToQuad.Parts.Part
                PixPoints = p.ToPixPointF(m_MapCoords)

                G.DrawPolygon(Me.m_polyJumpToQuad.Pen, PixPoints)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Draws every non-gridlet member selection, using the county grid polygons looked up by the
    ''' selection's name. Each one is culled, styled by status and optionally labelled.
    ''' </summary>
    Private Sub Map_Render_MemberGrids(ByRef G As Graphics, ByRef BBox_Screen As MapRect, ByRef BBox_Grid As MapRect, ByVal bDisplayGridNames As Boolean, ByVal bDisplayGridDates As Boolean)
        Dim GridStat As GridSelection.GridStatus
        Dim GridSel As GridSelection
        Dim GridEntry As DictionaryEntry
        Dim bHideExpired As Boolean
        bHideExpired = Me.CheckBox_HideExpired.Checked

        Dim Pen_P As Pen
        Dim Brush_P As HatchBrush

        Dim render As Boolean
        Dim poly As MapPoly

        Dim part As MapPoints

        Dim polygonScreen As MapPoly
        ' The view polygon is recomputed here so that labels can be placed within the visible
        ' area.
        polygonScreen = m_MapCoords.ToPolygon

        For Each GridEntry In Me.m_Data.m_MemberGrids
            GridSel = GridEntry.Value

            ' Gridlets are left to Map_Render_MemberGridlets.
            If (GridSel.IsGridlet = False) Then
                ' Pass 0 looks up the grid's own polygon, and pass 1 a second polygon stored under
                ' the name plus "+". Either may be missing, and missing ones are skipped.
                For i As Integer = 0 To 1
                    If (i = 0) Then
                        poly = Me.m_Data.m_CountyGrids(GridSel.m_szName)
                    Else
                        poly = Me.m_Data.m_CountyGrids(GridSel.m_szName & "+")
                    End If

                    If (IsNothing(poly) = False) Then
                        render = True
                        If (m_nAltitude >= 0) Then
                            GetPolyBoundingBox(poly, BBox_Grid)
                            render = Not ((BBox_Grid.Left > BBox_Screen.Right) Or (BBox_Grid.Right < BBox_Screen.Left) Or (BBox_Grid.Top < BBox_Screen.Bottom) Or (BBox_Grid.Bottom > BBox_Screen.Top))
                        End If

                        If (render = True) Then
                            If (m_FormMode = QuickMapMode.DateView) Then
                                GridStat = GridSel.GetStatus(Me.m_dtDateView)
                            Else
                                GridStat = GridSel.GetStatus(Me.m_dtReferenceDate)
                            End If

                            ' Pens follow the same pattern as member polygons, but use the grid
                            ' pen set.
                            Select Case (GridStat)
                                Case GridSelection.GridStatus.Existing_Expired
                                    Pen_P = Me.m_Pen_Expired_Grid
                                    ' A selection flagged m_bModified stays visible even when
                                    ' expired grids are hidden.
                                    If (bHideExpired = True) And (GridSel.m_bModified = False) Then
                                        render = False
                                    End If
                                Case GridSelection.GridStatus.Existing_Alive
                                    Pen_P = Me.m_Pen_Existing_Grid
                                Case GridSelection.GridStatus.Existing_Alive_Will_Expire
                                    Pen_P = Me.m_Pen_Existing_Grid
                                Case GridSelection.GridStatus.Existing_BeforeBirth
                                    Pen_P = Me.m_Pen_Existing_Grid
                                Case GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                                    Pen_P = Me.m_Pen_Existing_Grid
                                Case GridSelection.GridStatus.New_Expired
                                    Pen_P = Me.m_Pen_Expired_Grid
                                    If (bHideExpired = True) And (GridSel.m_bModified = False) Then
                                        render = False
                                    End If
                                Case GridSelection.GridStatus.New_Alive
                                    Pen_P = Me.m_Pen_New_Grid
                                Case GridSelection.GridStatus.New_Alive_Will_Expire
                                    Pen_P = Me.m_Pen_New_Grid
                                Case GridSelection.GridStatus.New_BeforeBirth
                                    Pen_P = Me.m_Pen_New_Grid
                                Case GridSelection.GridStatus.New_BeforeBirth_Will_Expire
                                    Pen_P = Me.m_Pen_New_Grid
                            End Select

                            If (render = True) Then
                                ' The grid brush table is indexed by status, separately from the
                                ' polygon brushes.
                                Brush_P = Me.m_Brushes_Grids(GridStat)

                                For Each part In poly.Parts.Part()
                                    Dim points() As PointF
                                    points = part.ToPixPointF(m_MapCoords)

                                    G.DrawPolygon(Pen_P, points)

                                    ' When the brush or the points are missing, the fill is
                                    ' skipped and a message box reports the grid name, which of
                                    ' the two is missing and, if points exist, the part count and
                                    ' point count. That message box is shown for every affected
                                    ' part on every paint.
                                    If ((Brush_P Is Nothing) Or (points Is Nothing)) Then
                                        Dim Message As String

                                        Message = String.Format("{0}{1}{1}Brush({2}), Points({3})", GridSel.m_szName, vbNewLine, (Brush_P Is Nothing), (points Is Nothing))
                                        If (Not (points Is Nothing)) Then
                                            Message = String.Format("{0}, {1} Parts, Len {2}", Message, poly.Parts.Count, points.Length)
                                        End If

                                        MsgBox(Message, MsgBoxStyle.Information, "Render Error")
                                    Else
                                        G.FillPolygon(Brush_P, points)
                                    End If

                                Next

                                ' Labels pass bDisplayGridDates and the selection, so
                                ' Map_DrawTextGD can add dates.
                                If (bDisplayGridNames = True) Then
                                    Me.Map_DrawTextGD(polygonScreen, poly, G, bDisplayGridDates, GridSel)
                                End If
                            End If
                        End If
                    End If
                Next
            End If ' If (GridSel.IsGridlet = False) Then

        Next
    End Sub
    ''' <summary>
    ''' Draws every gridlet member selection. Each gridlet polygon is derived from its parent grid
    ''' and gridlet number, then culled and styled like a grid, but never labelled.
    ''' </summary>
    Private Sub Map_Render_MemberGridlets(ByRef G As Graphics, ByRef BBox_Screen As MapRect, ByRef BBox_Grid As MapRect)
        Dim GridStat As GridSelection.GridStatus
        Dim GridSel As GridSelection
        Dim GridEntry As DictionaryEntry
        Dim bHideExpired As Boolean
        bHideExpired = Me.CheckBox_HideExpired.Checked

        Dim Brush_P As HatchBrush
        ' MapGrid is built over the county grids so that gridlet shapes come from the loaded grid
        ' geometry.
        Dim MapGrid As New MapGrid(m_Data.m_CountyGrids)

        Dim render As Boolean
        Dim poly As MapPoly

        Dim part As MapPoints
        Dim pen As Pen

        For Each GridEntry In Me.m_Data.m_MemberGrids
            GridSel = GridEntry.Value

            If (GridSel.IsGridlet = True) Then
                If (m_FormMode = QuickMapMode.DateView) Then
                    GridStat = GridSel.GetStatus(Me.m_dtDateView)
                Else
                    GridStat = GridSel.GetStatus(Me.m_dtReferenceDate)
                End If

                ' The stored grid name is passed through GridUnformat before the gridlet polygon
                ' is requested with m_nGridlet; a Nothing result skips the selection.
                poly = MapGrid.Get_Gridlet_Polygon(MapGrid.GridUnformat(GridSel.m_szName), GridSel.m_nGridlet, 5)

                If (IsNothing(poly) = False) Then
                    render = True
                    ' Negative altitude disables culling here as well.
                    If (m_nAltitude >= 0) Then
                        GetPolyBoundingBox(poly, BBox_Grid)
                        render = Not ((BBox_Grid.Left > BBox_Screen.Right) Or (BBox_Grid.Right < BBox_Screen.Left) Or (BBox_Grid.Top < BBox_Screen.Bottom) Or (BBox_Grid.Bottom > BBox_Screen.Top))
                    End If

                    If (render = True) Then
                        If (m_FormMode = QuickMapMode.DateView) Then
                            GridStat = GridSel.GetStatus(Me.m_dtDateView)
                        Else
                            GridStat = GridSel.GetStatus(Me.m_dtReferenceDate)
                        End If

                        ' Uses the same status-to-pen rules as member grids, including keeping
                        ' modified expired gridlets visible.
                        Select Case (GridStat)
                            Case GridSelection.GridStatus.Existing_Expired
                                pen = Me.m_Pen_Expired_Grid
                                If (bHideExpired = True) And (GridSel.m_bModified = False) Then
                                    render = False
                                End If
                            Case GridSelection.GridStatus.Existing_Alive
                                pen = Me.m_Pen_Existing_Grid
                            Case GridSelection.GridStatus.Existing_Alive_Will_Expire
                                pen = Me.m_Pen_Existing_Grid
                            Case GridSelection.GridStatus.Existing_BeforeBirth
                                pen = Me.m_Pen_Existing_Grid
                            Case GridSelection.GridStatus.Existing_BeforeBirth_Will_Expire
                                pen = Me.m_Pen_Existing_Grid
                            Case GridSelection.GridStatus.New_Expired
                                pen = Me.m_Pen_Expired_Grid
                                If (bHideExpired = True) And (GridSel.m_bModified = False) Then
                                    render = False
                                End If
                            Case GridSelection.GridStatus.New_Alive
                                pen = Me.m_Pen_New_Grid
                            Case GridSelection.GridStatus.New_Alive_Will_Expire
                                pen = Me.m_Pen_New_Grid
                            Case GridSelection.GridStatus.New_BeforeBirth
                                pen = Me.m_Pen_New_Grid
                            Case GridSelection.GridStatus.New_BeforeBirth_Will_Expire
                                pen = Me.m_Pen_New_Grid
                        End Select

                        ' Each part is outlined first and then filled with the status brush.
                        If (render = True) Then
                            Brush_P = Me.m_Brushes_Grids(GridStat)

                            For Each part In poly.Parts.Part
                                Dim points() As PointF = part.ToPixPointF(m_MapCoords)

                                G.DrawPolygon(pen, points)
                                G.FillPolygon(Brush_P, points)
                            Next

                        End If
                    End If
                End If
            End If ' If (GridSel.IsGridlet = True) Then
        Next
    End Sub

    ''' <summary>
    ''' Centres the label on the polygon's centroid or anchors it at the polygon's extent. By
    ''' Color.FromArgb, the default foreground -16777216 is opaque black and the default background
    ''' -1 is opaque white.
    ''' </summary>
    Private Sub Map_DrawTextGDI(ByRef gd As MapPoly, ByRef G As Graphics, _
        Optional ByVal Center As Boolean = False _
        , Optional ByVal ForeArgbColor As Integer = -16777216 _
        , Optional ByVal BackArgbColor As Integer = -1 _
        , Optional ByVal Xoffset As Integer = 0 _
        , Optional ByVal Yoffset As Integer = 0 _
    )
        Dim x As Double, y As Double
        Dim centroid As PointF
        Dim font_text As New Font("Arial", 8, FontStyle.Bold)
        Dim coord As MapRect

        Dim colorText As Color, colorBackground As Color
        ' The name is measured within a 100-wide, 200-tall layout box, and the measured size sets
        ' the background rectangle.
        Dim measure_area As New SizeF(100, 200)
        Dim temp As New SizeF
        Dim StrFmt As New Drawing.StringFormat

        Dim nCharactersFitted As Integer, number_of_lines_filled As Integer

        ' The extent supplies Left and Top, which are used only when Center is False.
        coord = gd.Extent(m_MapCoords)

        centroid = gd.Centroid.ToPixPointF(m_MapCoords)

        temp = G.MeasureString(gd.Name, font_text, measure_area, StrFmt, nCharactersFitted, number_of_lines_filled)

        ' Example: text measuring 60×14 with its centroid at pixel (300,200) starts at (270,193).
        If (Center = True) Then
            x = centroid.X - temp.Width / 2
            y = centroid.Y - temp.Height / 2
        Else
            x = coord.Left
            y = coord.Top
        End If

        x += Xoffset
        y += Yoffset

        ' Both colours arrive as ARGB integers so that callers can pass Color.ToArgb values.
        colorText = Color.FromArgb(ForeArgbColor)
        colorBackground = Color.FromArgb(BackArgbColor)
        Dim brushBackground As New SolidBrush(colorBackground), brushText As New SolidBrush(colorText)
        G.FillRectangle(brushBackground, CSng(x), CSng(y), temp.Width, temp.Height)
        G.DrawString(gd.Name, font_text, brushText, CSng(x), CSng(y))
        ' The brushes, the font and the format are created per call and released here.
        brushBackground.Dispose()
        brushText.Dispose()
        font_text.Dispose()
        StrFmt.Dispose()
    End Sub

End Class
