' Handles mouse and key input on the map of a grid-editing form, and the form's closing. A
' mouse-up ends a drag-zoom, a click runs the action for the current m_FormMode, and a
' double-click ends measuring. Rectangle and rubber-band outlines are drawn by XOR and kept as
' points on the stacks m_ZoomLast and m_Measure_LastLine, so drawing the same lines again erases
' them. Place and street lookups send semicolon-delimited commands through m_Lanletra.GetCommand
' and read replies whose first field is "OK", followed by one shape or value per field. Closing
' asks about unsaved grid changes and deletes the edit lock unless the form is read-only.
Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Map Controls Handlers "


    ''' <summary>
    ''' Finishes a zoom drag. An empty m_ZoomLast means no rectangle was drawn, so the map zooms on
    ''' the cursor point at the current altitude. Otherwise the drawn rectangle sets both the new
    ''' centre and the new altitude.
    ''' </summary>
    Private Sub Map_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map.MouseUp
        ' Clearing the remembered button lets Map_Click stop ignoring clicks once a right-button
        ' pan is over.
        m_MapMouseDownButton = Nothing
        If m_bZooming = True Then
            Map.Cursor = Cursors.NoMove2D
            m_bZooming = False
            If m_ZoomLast.Count = 0 Then
                Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, _
                    m_MapCoords.YpixToLat(Map.PointToClient(Control.MousePosition).Y), _
                        m_MapCoords.XpixToLon(Map.PointToClient(Control.MousePosition).X), _
                            m_nAltitude.ToString, Map, m_MapCoords)

                UpdateUI()
            Else
                Dim PTopLeft As Point
                Dim PTopRight As Point
                Dim PBotRight As Point
                Dim PBotLeft As Point
                ' The corners are popped as top-left, top-right, bottom-right, bottom-left, so
                ' they must have been pushed as one group of four in the reverse order. Redrawing
                ' the four edges with XOR erases the rubber-band rectangle.
                If m_ZoomLast.Count > 0 Then
                    PTopLeft = m_ZoomLast.Pop
                    PTopRight = m_ZoomLast.Pop
                    PBotRight = m_ZoomLast.Pop
                    PBotLeft = m_ZoomLast.Pop
                    DrawXorLine(Map, PTopLeft, PTopRight)
                    DrawXorLine(Map, PTopRight, PBotRight)
                    DrawXorLine(Map, PBotRight, PBotLeft)
                    DrawXorLine(Map, PBotLeft, PTopLeft)
                End If

                Dim MapPoints As New PolyMap.MapPoints
                MapPoints.Add(New PolyMap.MapPoint(PTopLeft, m_MapCoords))
                MapPoints.Add(New PolyMap.MapPoint(PTopRight, m_MapCoords))
                MapPoints.Add(New PolyMap.MapPoint(PBotRight, m_MapCoords))
                MapPoints.Add(New PolyMap.MapPoint(PBotLeft, m_MapCoords))

                Dim MapPoly As New PolyMap.MapPoly(New PolyMap.MapParts(MapPoints))

                Dim Extent As PolyMap.MapRect = MapPoly.Extent
                ' Height and width in miles are converted to metres and scaled by 0.65. If either
                ' result is under 50, the drag counts as a plain click. For example, a box 0.04
                ' miles tall gives 64 m and 64 × 0.65 = 41.6, so the code zooms on the cursor
                ' point instead.
                If Math.Round(Extent.HeightInMiles * 1609.344) * 0.65 < 50 OrElse Math.Round(Extent.WidthInMiles * 1609.344) * 0.65 < 50 Then
                    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, _
                    m_MapCoords.YpixToLat(Map.PointToClient(Control.MousePosition).Y), _
                        m_MapCoords.XpixToLon(Map.PointToClient(Control.MousePosition).X), _
                            m_nAltitude.ToString, Map, m_MapCoords)

                    UpdateUI()
                Else
                    Dim NewAlt As Integer
                    ' A left drag zooms in to an altitude of 0.65 × the box height in metres, with
                    ' a floor of 100. For example, a 1-mile box gives 1609 × 0.65 ≈ 1046. Any
                    ' other button zooms out by adding height-in-metres percent of the current
                    ' altitude, capped at 250000. For example, altitude 1000 and a 500 m box give
                    ' 1000 + 1000 × 5 = 6000.
                    If e.Button = MouseButtons.Left Then
                        NewAlt = Math.Round(Math.Round(Extent.HeightInMiles * 1609.344) * 0.65)
                        If NewAlt < 100 Then NewAlt = 100
                    Else
                        NewAlt = Math.Round(m_nAltitude + m_nAltitude * (Extent.HeightInMiles * 1609.344) / 100)
                        If NewAlt > 250000 Then NewAlt = 250000
                    End If
                    SetCurrentAltitude(NewAlt)
                    Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, Extent.Center.Y, Extent.Center.X, m_nAltitude.ToString, Map, m_MapCoords)
                    UpdateUI()
                End If
            End If
        End If
    End Sub

    Private Sub MenuItem_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Splits the polygon's extent width into 5 columns and uses the same cell size for rows, so
    ''' cells are square. Row and column are each clamped to 0..4, and the result packs the row as
    ''' tens and the column as units. For example, with left 0, right 10, top 10 and a point at
    ''' (7.3, 2.1), the cell size is 2, I = 3 and J = 3, giving 33.
    ''' </summary>
    Private Function GetGridletFromPoint(ByRef P As PolyMap.MapPoint, ByRef poly As PolyMap.MapPoly) As Integer

        Const GRID_WIDTH As Integer = 5
        Const GRID_HEIGHT As Integer = 5

        Dim I As Integer
        Dim J As Integer

        Dim left As Double = poly.Extent.Left
        Dim right As Double = poly.Extent.Right
        Dim top As Double = poly.Extent.Top
        Dim bottom As Double = poly.Extent.Bottom

        Dim X_Divid As Double = (right - left) / GRID_WIDTH

        I = Math.Floor((P.X - left) / X_Divid)
        J = Math.Floor((top - P.Y) / X_Divid)

        If J < 0 Then J = 0
        If J > GRID_HEIGHT - 1 Then J = GRID_HEIGHT - 1

        If I < 0 Then I = 0
        If I > GRID_WIDTH - 1 Then I = GRID_WIDTH - 1

        Return (J * 10 + I)

    End Function

    Private Sub Map_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.Click
        ' Needed in .Net 2.0 because Map clicked after pan with mouse down 'almost solves the problem
        If m_MapMouseDownButton = MouseButtons.Right Then Exit Sub

        Dim P As Point

        ' The cursor position is converted from screen to map-control pixels, then to map
        ' coordinates through m_MapCoords.
        Dim POINT As New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, Map.PointToClient(Control.MousePosition).Y, m_MapCoords)


        ' In grid-copy mode, the first county grid polygon that contains the click is looked up by
        ' name among the member grids and copied. If there is no member grid, the code jumps to
        ' NoGrid and ends. A click outside every polygon does nothing.
        If m_FormMode = QuickMapMode.GS_Copy Then

            ' get Grid from map click point
            Dim poly As PolyMap.MapPoly = Nothing
            Dim Grid As GridSelection = Nothing
            Dim dEntry As DictionaryEntry
            For Each dEntry In m_Data.m_CountyGrids
                poly = dEntry.Value
                If poly.IsPointIn(POINT) Then
                    Grid = m_Data.m_MemberGrids.Item(poly.Name)
                    If IsNothing(Grid) Then GoTo NoGrid
                    CopyGridInfo(Grid)
                    Exit Sub
                End If
            Next
            Exit Sub

        ElseIf m_FormMode = QuickMapMode.Bullseye Then

            Dim TPoint As New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, Map.PointToClient(Control.MousePosition).Y, m_MapCoords)
            Dim BullPoly As New PolyMap.MapPoly

            ' The key is the number of bullseyes already stored, so successive bullseyes get keys
            ' 0, 1, 2 and so on.
            BullPoly.Name = m_Bullseye.Count.ToString

            Dim Dist As Integer = 100
            Dim BullParts As PolyMap.MapPoints
            ' Builds ten rings at radii 100 to 1000 in steps of 100, each divided by 5280 before
            ' buffering. The rings at 500 and 1000 get a red pen of width 2 and the others a black
            ' pen of width 1. Each ring is named by its radius.
            Do While Dist <= 1000
                BullParts = TPoint.Buffer(Dist / 5280, True).ToMapPoints
                If Dist = 500 Or Dist = 1000 Then
                    BullParts.Pen = New Pen(Color.Red, 2)
                Else
                    BullParts.Pen = New Pen(Color.Black, 1)
                End If
                BullParts.Name = Dist
                BullPoly.Parts.Add(BullParts)
                Dist += 100
            Loop

            m_Bullseye.Add(BullPoly.Name, BullPoly)
            btnClearElements.Enabled = True

            Map.Refresh()
            Exit Sub

        ElseIf (m_FormMode = QuickMapMode.Measure) Then

            ' Measure mode appends the clicked pixel point. From the second point on, DistanceDraw
            ' is rebuilt as one polyline through every point in click order.
            P = Map.PointToClient(Control.MousePosition)
            Dim PNew As New Point
            PNew.X = P.X
            P = Map.PointToClient(Control.MousePosition)
            PNew.Y = P.Y
            m_Measures.Add(PNew)

            If m_Measures.Count > 1 Then
                Dim Line As New PolyMap.MapPoints
                Dim Pt As Point
                For Each Pt In m_Measures
                    Line.Add(New PolyMap.MapPoint(Pt.X, Pt.Y, m_MapCoords))
                Next
                DistanceDraw.Parts = New PolyMap.MapParts(Line)
            End If

            ' The rubber-band segment is stored as point pairs and popped two at a time, so the
            ' stack must hold an even count. XOR redrawing erases each segment.
            Do While m_Measure_LastLine.Count > 0
                Dim Pt1 As Point = m_Measure_LastLine.Pop
                Dim Pt2 As Point = m_Measure_LastLine.Pop
                DrawXorLine(Map, Pt2, Pt1)
            Loop
            Exit Sub

        ElseIf m_FormMode = QuickMapMode.Idenfity Then

            ' Identify mode reports and flashes the street nearest the click.
            Dim pt As New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, Map.PointToClient(Control.MousePosition).Y, m_MapCoords)
            NearStreet(pt)

            Exit Sub

        ElseIf m_FormMode = QuickMapMode.ID_Place Then

            ' Find the place for clicked location 
            Dim pt As New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, Map.PointToClient(Control.MousePosition).Y, m_MapCoords)
            ' A failure while reading or drawing the place polygon is reported in a message box
            ' and does not leave the handler.
            Try

                GetPlace(pt)

            Catch ex As Exception
                MsgBox(String.Format("There was an error processing the place polygon:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Information)

            End Try

        ElseIf m_FormMode = QuickMapMode.PlaceFlag Then

            ' Place-flag mode adds a flag at the click, then repaints and updates the controls.
            Dim pt As New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, Map.PointToClient(Control.MousePosition).Y, m_MapCoords)
            ADD_FLAG(pt)
            Map.Refresh()
            UpdateUI()
            Exit Sub

        End If

NoGrid:

    End Sub

    ''' <summary>
    ''' Returns True, so GetPlace always falls back to the mcds layer when no place is found.
    ''' </summary>
    Public ReadOnly Property GetPlaceMCD() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Finds the places-layer name under the point, or else the mcds-layer name, and fetches every
    ''' shape with that name from the same layer. Each shape is drawn as a red outline with a 10%
    ''' red hatch fill that leaves holes unfilled. The status bar ends up showing the name of the
    ''' last shape drawn.
    ''' </summary>
    Private Sub GetPlace(ByVal point As PolyMap.MapPoint)

        If Map.Image Is Nothing Then Exit Sub

        Dim PLACEMCD As Boolean = True

        Dim szCmd As String
        ' The query box spans 0.000001 on each side of the point, with bounds in the order Y plus,
        ' Y minus, X minus, X plus. The reply is "OK;name" when a place contains the point.
        Dim parts() As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getattribs;" + m_Data.m_szState + ";" + m_Data.m_szCounty + ";places;name;name<>'';" + (point.Y + 0.000001).ToString + ";" + (point.Y - 0.000001).ToString + ";" + (point.X - 0.000001).ToString + ";" + (point.X + 0.000001).ToString + ";False", True).Split(";")

        If GetPlaceMCD Then
            ' A reply with fewer than two fields, a first field other than "OK", or a blank name
            ' counts as not found. PLACEMCD is then cleared so the later shape search uses the
            ' mcds layer too.
            If parts.Length <= 1 OrElse parts(0) <> "OK" OrElse parts(1).Trim.Length <= 0 Then
                parts = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getattribs;" + m_Data.m_szState + ";" + m_Data.m_szCounty + ";mcds;name;name<>'';" + (point.Y + 0.000001).ToString + ";" + (point.Y - 0.000001).ToString + ";" + (point.X - 0.000001).ToString + ";" + (point.X + 0.000001).ToString + ";False", False).Split(";")
                PLACEMCD = False
            End If
        End If
        If parts.Length <= 1 OrElse parts(0) <> "OK" OrElse parts(1).Trim.Length <= 0 Then
            MsgBox("No place found for that point!")
        Else
            m_StatusBarPanel_Info.Text = ""
            If parts.Length >= 2 Then

                If PLACEMCD Then
                    ' Apostrophes in the name are doubled so the name stays one quoted literal in
                    ' the filter.
                    szCmd = "QMBulk;searchshapes;" + m_Data.m_szState + ";" + m_Data.m_szCounty + ";places;name;name='" + parts(1).Replace("'", "''") + "';False"
                Else
                    szCmd = "QMBulk;searchshapes;" + m_Data.m_szState + ";" + m_Data.m_szCounty + ";mcds;name;name='" + parts(1).Replace("'", "''") + "';False"
                End If

                parts = m_Data.m_AppData.m_Lanletra.GetCommand(szCmd, True).Split(";")
                If parts.Length > 1 Then

                    If parts(0) <> "OK" Then
                        Exit Sub
                    End If
                    If parts(1).Trim.Length <= 0 Then
                        Exit Sub
                    End If

                    Dim Gra As Graphics = Map.CreateGraphics
                    ' Refreshing clears earlier temporary drawings before the new outlines are
                    ' painted with Gra.
                    Map.Refresh()

                    Dim I As Integer
                    For I = 1 To parts.Length - 1

                        Dim InnerParts As New ArrayList
                        Dim OutterParts As New ArrayList

                        Dim poly As New PolyMap.MapPoly(parts(I))
                        ' Simplifying with tolerance 0.0002 reduces the vertex count before
                        ' conversion to pixels.
                        poly = poly.Simplify(0.0002)

                        m_StatusBarPanel_Info.Text = poly.Name


                        Dim J, u As Integer
                        ' Part J is treated as a hole only if a later part contains it, so the
                        ' result depends on part order. If Contains throws, the part is counted as
                        ' outer.
                        For J = 0 To poly.Parts.Count - 1

                            Dim bHole As Boolean = False
                            For u = J + 1 To poly.Parts.Count - 1

                                Try
                                    If poly.Parts.Part.Item(u).Contains(poly.Parts.Part.Item(J)) Then
                                        InnerParts.Add(poly.Parts.Part.Item(J))
                                        bHole = True
                                        Exit For
                                    End If
                                Catch ex As Exception
                                End Try

                            Next

                            If bHole = False Then
                                OutterParts.Add(poly.Parts.Part.Item(J))
                            End If

                        Next

                        Dim Path As New Drawing2D.GraphicsPath
                        Dim MPT As PolyMap.MapPoints
                        For Each MPT In OutterParts
                            Dim pts As PointF() = MPT.ToPixPointF(m_MapCoords)
                            ' Rings with fewer than three pixel points are skipped because they
                            ' cannot form a polygon.
                            If pts.Length > 2 Then
                                Path.AddPolygon(pts)
                            End If
                        Next

                        Dim Rgn As New Region(Path)

                        Dim iPath As New Drawing2D.GraphicsPath
                        For Each MPT In InnerParts
                            Dim pts As PointF() = MPT.ToPixPointF(m_MapCoords)
                            If pts.Length > 2 Then
                                iPath.AddPolygon(pts)
                            End If
                        Next

                        ' After Xor, the region keeps only the area inside exactly one of the
                        ' outer or hole paths, so a hole inside an outer ring is left unfilled.
                        Rgn.Xor(iPath)

                        Using PenPlace As New Pen(Color.Red, 3), BrushPlace As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent10, Color.Red, Color.Transparent)
                            Gra.DrawPath(PenPlace, Path)
                            Gra.DrawPath(PenPlace, iPath)
                            Gra.FillRegion(BrushPlace, Rgn)
                        End Using
                        Path.Dispose() : iPath.Dispose() : Rgn.Dispose()

                    Next

                    Gra.Dispose()
                End If
            Else
                m_StatusBarPanel_Info.Text = "<No Place>"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Below altitude 15000, outlines a search buffer around the point in yellow and picks the
    ''' intersecting road nearest the point. The road is then flashed and its name shown. Every
    ''' segment with the same street name gets an address-range label in m_Blocks.
    ''' </summary>
    Private Sub NearStreet(ByRef near As PolyMap.MapPoint)

        If m_nAltitude > 15000 Then
            MsgBox("Must be at map zoom level 5 or lower to display near street", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim dist As Double
        Dim shSearch As New PolyMap.MapPoint(near)
        ' The buffer radius is 1200 / 12700 and is passed to Buffer along with True.
        Dim buf As PolyMap.MapPoly = shSearch.Buffer(1200.0# / 12700.0#, True)

        Dim Gra As Graphics = Map.CreateGraphics

        Gra.DrawPolygon(Pens.Yellow, buf.Parts.Part(0).ToPixPointF(m_MapCoords))

        Dim parts() As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;intersectshapes;" + m_Data.m_szState + ";" + m_Data.m_szCounty + ";roads;fullname:fraddl:toaddl:fraddr:toaddr;;" + buf.ToString + ";0;True").Split(";")
        ' Each early exit disposes the Graphics created above before leaving.
        If parts.Length <= 1 OrElse parts(0) <> "OK" Then MsgBox("No nearby street(s) found!") : Gra.Dispose() : Exit Sub
        If parts(1).Trim.Length <= 0 Then MsgBox("No nearby street(s) found!") : Gra.Dispose() : Exit Sub

        ' Starting at 999 means any road closer than 999 miles can win. On a tie, the earlier road
        ' is kept.
        Dim MinDist As Double = 999
        Dim I As Integer
        Dim linNEAR As PolyMap.MapLine = Nothing
        For I = 1 To parts.Length - 1
            Dim lin As New PolyMap.MapLine(parts(I))
            dist = lin.DistanceToInMiles(near)
            If dist < MinDist Then
                MinDist = dist
                linNEAR = lin
            End If
        Next

        m_StatusBarPanel_Info.Text = ""
        If (Not linNEAR Is Nothing) Then
            m_StatusBarPanel_Info.Text = linNEAR.Name
            FlashReset()
            m_FlashLn.AddLines(linNEAR.ToMapPoints().ToPixPointF(m_MapCoords))
            FlasherStart()
        End If

        ' Earlier block labels are dropped here, even when the street turns out to be unnamed and
        ' no new labels are built.
        m_Blocks = New Collection

        ' Field 1 of the colon-separated line name holds the street name, compared in lower case.
        ' Blank names and "noname" or "no name" get no block labels.
        Dim Street As String = linNEAR.Name.Split(":")(1).Trim.ToLower
        If Street.Length = 0 Or (Street = "noname") Or (Street = "no name") Then Gra.Dispose() : Exit Sub

        ' Only the four address fields are requested, so each segment name splits into from-left,
        ' to-left, from-right and to-right addresses.
        parts = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;searchshapes;" + m_Data.m_szState + ";" + m_Data.m_szCounty + ";roads;fraddl:toaddl:fraddr:toaddr;fullname='" + linNEAR.Name.Split(":")(1).Replace("'", "''") + "';False", True).Split(";")
        If parts.Length > 1 Then
            If parts(0) <> "OK" Then
                Gra.Dispose()
                Exit Sub
            End If
            If parts(1).Trim.Length <= 0 Then
                Gra.Dispose()
                Exit Sub
            End If

            For I = 1 To parts.Length - 1
                Dim RP() As String
                Dim s As String
                Dim Lin As New PolyMap.MapLine(parts(I))
                RP = Lin.Name.Split(":")
                ' The label runs from the lesser of the two from-addresses to the greater of the
                ' two to-addresses, compared as numbers. For example, "1", "99", "2" and "100"
                ' give "1-100".
                s = IIf(Val(RP(0)) < Val(RP(2)), RP(0), RP(2)) + "-" + IIf(Val(RP(1)) > Val(RP(3)), RP(1), RP(3))

                Dim font As New Font("Arial", 8, FontStyle.Bold)
                Dim boxsz As New SizeF(100, 200)
                Dim fmt As StringFormat = New StringFormat()
                Dim txtChars, txtLines As Integer
                Dim block As New BlockLabels
                block.text = s
                block.font = font
                block.brush = New SolidBrush(Color.Maroon)
                ' The label box is measured with the text wrapped inside 100 × 200. It is anchored
                ' at the first centre point of the segment.
                block.rect = Gra.MeasureString(s, font, boxsz, fmt, txtChars, txtLines)
                block.fill = New SolidBrush(Color.White)
                block.point = New PolyMap.MapPoint(Lin.Centers.Points.Item(0))
                block.line = Lin
                m_Blocks.Add(block)

            Next

            ' The repaint removes the yellow buffer outline.
            Map.Refresh()
            Gra.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Blinks the flash line path and then the flash point path in cyan. It draws directly on the
    ''' map and calls Refresh to erase. An empty or missing path is skipped. Sleep blocks the
    ''' calling thread for the whole sequence.
    ''' </summary>
    Public Sub HighLight()

        If Not m_FlashLn Is Nothing AndAlso m_FlashLn.PointCount > 0 Then
            Dim Gra As Graphics
            Dim I As Integer
            ' Each highlight blinks three times, drawing and then refreshing to erase. This keeps
            ' the flasher thread busy for about 1.5 s for a line and 0.6 s for a point.
            For I = 1 To 3
                Gra = Map.CreateGraphics
                Using PenFlash As New Pen(Color.Cyan, 4)
                    Gra.DrawPath(PenFlash, m_FlashLn)
                End Using
                Gra.Dispose()
                System.Threading.Thread.Sleep(250)
                Map.Refresh()
                System.Threading.Thread.Sleep(250)
            Next
        End If

        If Not m_FlashPt Is Nothing AndAlso m_FlashPt.PointCount > 0 Then
            Dim Gra As Graphics
            Dim I As Integer
            ' Points blink three times as well, but with 100 ms pauses and a 3-pixel pen.
            For I = 1 To 3
                Gra = Map.CreateGraphics
                Using PenFlash As New Pen(Color.Cyan, 3)
                    Gra.DrawPath(PenFlash, m_FlashPt)
                End Using
                Gra.Dispose()
                System.Threading.Thread.Sleep(100)
                Map.Refresh()
                System.Threading.Thread.Sleep(100)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking in Measure mode ends the measurement. The rubber-band stack is cleared
    ''' without XOR-erasing, and the final Refresh removes the line. The mode returns to Move.
    ''' </summary>
    Private Sub Map_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.DoubleClick

        If m_FormMode = QuickMapMode.Measure Then

            m_Measure_LastLine.Clear()

            m_StatusBarPanel_Info.Text = ""

            Map.Cursor = Cursors.NoMove2D
            m_FormMode = QuickMapMode.Move
            UpdateUI()

            Map.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Choosing Cancel keeps the form open and skips lock deletion. Otherwise, unless the form is
    ''' read-only, the lock named by m_szLockString is deleted and the result text is ignored.
    ''' </summary>
    Private Sub QuickMapGridEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If GridSelectionModified() Then
            Select Case MsgBox(String.Format("Grid Selection Modified.{0}{0}Exit without saving?", vbCrLf), MsgBoxStyle.OKCancel Or MsgBoxStyle.Information)
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If
        If Not m_bReadOnly Then
            Dim szResults As String
            m_Data.m_AppData.m_Lanletra.Lock_Delete(m_szLockString, szResults)
        End If
    End Sub

    Private Sub QuickMapGridEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' In gridding mode, Shift pressed alone (without Ctrl or Alt) switches to Move mode. The
        ' previous mode is saved in m_FormModeLast and m_bShiftMode is set.
        If Me.IsFormInGriddingMode AndAlso e.KeyCode = Keys.ShiftKey AndAlso Not e.Control AndAlso Not e.Alt Then
            m_bShiftMode = True
            m_FormModeLast = m_FormMode
            m_FormMode = QuickMapMode.Move
            SetMapCursorForCurrentMode()
        End If
    End Sub

#End Region

End Class
