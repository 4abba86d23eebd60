' Zooms the form's map and, when the alternate road layer box is ticked, renders a transparent
' street overlay for the current view. Map_Zoom asks the Lanletra object for the zoomed map and
' then discards any earlier overlay. It calls GetOrthoStreetsNewStreetsLayer only for altitudes
' from 1 to 5000, and it repeats the whole sequence while the user answers Retry to an error. The
' overlay routine fetches street shapes through a command string, filters and orders them, then
' paints outlines, coloured strokes, rotated names and route shields on a magenta canvas. Labels
' and shields share one list of placed rectangles so later items avoid earlier ones, and at the
' end the magenta pixels are made fully transparent before the result is stored in
' m_OrthoStreetsNewStreetsLayer.
Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

#Region "GetOrthoStreetsNewStreetsLayer"

    ''' <summary>
    ''' Builds m_OrthoStreetsNewStreetsLayer for the current m_MapCoords view at the size of Map.
    ''' nAltitude steers simplification, stroke widths, label size and which labels appear, and
    ''' szStreetLayer names the shape layer in the request. Painting order matters: all outlines,
    ''' then all colour strokes, then names, then shields, with each pass walking the same sorted
    ''' list.
    ''' </summary>
    Private Sub GetOrthoStreetsNewStreetsLayer(ByVal szState As String, ByVal szCounty As String, ByVal nAltitude As Integer, ByVal szStreetLayer As String)

        Dim g As Graphics

        Dim b1 As Bitmap
        Dim b2 As Bitmap

        Dim bmd1 As System.Drawing.Imaging.BitmapData

        Dim val As IntPtr
        Dim nSize As Integer

        Dim nPixIndex As Integer

        Dim pix() As Byte

        ' The canvas is 32-bit ARGB so the alpha byte can be cleared per pixel at the end.
        b1 = New Bitmap(Me.Map.Width, Me.Map.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        g = Graphics.FromImage(b1)

        Dim szCmd As String
        Dim tokens() As String
        Dim i As Integer
        Dim line As PolyMap.MapLine
        Dim uniquemapLines As SortedList
        Dim count As Integer
        Dim poly As PolyMap.MapPoly


        Dim rect As System.Drawing.Rectangle

        rect = New Rectangle(0, 0, Me.Map.Width, Me.Map.Height)
        g.SetClip(rect)

        ' Magenta is the key colour: every pixel left exactly magenta becomes transparent in the
        ' final pass, so anything meant to stay visible must not be drawn in pure magenta.
        g.FillRectangle(Brushes.Magenta, 0, 0, Me.Map.Width, Me.Map.Height)

        Dim oLanletra As Lanletra = m_Data.m_AppData.m_Lanletra

        ' Requests full name, class code and alternate flag for shapes inside the view's top,
        ' bottom, left and right bounds. This field order fixes the Split indexes 0, 1 and 2 used
        ' below.
        szCmd = "QMBulk;getshapes;" & szState & ";" & szCounty & ";" & szStreetLayer & ";fullname:cfcc2:isalt;;" & _
                    m_MapCoords.Top & ";" & _
                    m_MapCoords.Bottom & ";" & _
                    m_MapCoords.Left & ";" & _
                    m_MapCoords.Right & _
                    ";False"

        szCmd = oLanletra.GetCommand(szCmd, True)


        ' The reply is split on semicolons, and the loop starts at index 1, so the first token is
        ' never treated as a shape.
        tokens = szCmd.Split(";")
        uniquemapLines = New SortedList


        count = 1

        poly = New PolyMap.MapPoly(m_MapCoords.ToPolygon)

        For i = 1 To tokens.Length - 1
            line = New PolyMap.MapLine(tokens(i))

            ' Normalises the alternate flag to 1 or 0 so later tests can use EndsWith(":1") and
            ' CInt.
            line.Name = line.Name.Replace(":True", ":1").Replace(":False", ":0")

            ' Tolerance grows with altitude, and below 1500 the line keeps all its points.
            ' Example: 3000 falls in 2500 To 4999, so Simplify(0.0001) is used.
            Select Case nAltitude
            Case 1500 To 2499
                line = line.Simplify(0.00005)
            Case 2500 To 4999
                line = line.Simplify(0.0001)
            Case Is >= 5000
                line = line.Simplify(0.0002)
            End Select

            ' Only lines crossing the view polygon are kept.
            If line.Intersects(poly) Then

                ' Key is 1000000 for alternate lines, plus the length in feet, plus count/100000
                ' to separate equal lengths. SortedList ascends, so shorter lines are painted
                ' first and alternate lines after all others, landing on top. Example: the third
                ' kept line, 0.5 miles long with flag 0, gets 0 + 2640 + 0.00003 = 2640.00003.
                uniquemapLines.Add(IIf(line.Name.EndsWith(":1"), 1000000, 0) + Int(line.LengthInMiles() * 5280) + (count / 100000), line)

                count += 1

            End If


        Next

        ' One pen serves both stroke passes, and its colour and width are reset for every part.
        Dim penStreetOutlineBase As New Pen(Color.Red)

        Dim brushStreetCenterTextColor As New SolidBrush(Color.Red)

        ' Black HW Outlines

        penStreetOutlineBase.Width = 1

        brushStreetCenterTextColor.Color = Color.Black

        ' Round end caps are set once and carry into the colour pass too.
        penStreetOutlineBase.EndCap = Drawing2D.LineCap.Round

        ' draw outline

        For Each mapLine As PolyMap.MapLine In uniquemapLines.Values
            ' Each part of a multi-part line is drawn as its own polyline in pixel coordinates.
            For Each p As PolyMap.MapPoints In mapLine.Parts.Part
                ' Name fields are full name, class and flag, in the order requested in szCmd.
                ' Outline widths run 2 px wider than the matching colour stroke, leaving a 1 px
                ' edge each side. Only A3 at 1000 or more is outlined in gray.
                penStreetOutlineBase.Color = Color.Red
                Select Case mapLine.Name.Split(":")(1)
                    Case "A1"
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Width = 9
                        Else
                            penStreetOutlineBase.Width = 7
                        End If
                    Case "A2"
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Width = 8
                        Else
                            penStreetOutlineBase.Width = 6
                        End If
                    Case "A3"
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Width = 6
                        Else
                            penStreetOutlineBase.Color = Color.Gray
                            penStreetOutlineBase.Width = 4
                        End If
                    Case Else
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Width = 7
                        Else
                            penStreetOutlineBase.Width = 3
                        End If

                End Select

                g.DrawLines(penStreetOutlineBase, p.ToPixPointF(m_MapCoords))
            Next
        Next

        ' Red HW Outlines

        Dim clrA1 As Color = Color.Maroon
        Dim clrA2 As Color = Color.PaleVioletRed
        Dim clrA3 As Color = Color.Red
        Dim clrOth As Color = Color.Red

        ' This second pass over the same order paints narrower coloured strokes over every
        ' outline, so each outline shows only as an edge. Merging the two passes would let later
        ' outlines cut across earlier coloured strokes.
        For Each mapLine As PolyMap.MapLine In uniquemapLines.Values
            For Each p As PolyMap.MapPoints In mapLine.Parts.Part
                Select Case mapLine.Name.Split(":")(1)
                    Case "A1"
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Color = clrA1
                            penStreetOutlineBase.Width = 7
                        Else
                            penStreetOutlineBase.Color = clrA1
                            penStreetOutlineBase.Width = 5
                        End If
                    Case "A2"
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Color = clrA2
                            penStreetOutlineBase.Width = 6
                        Else
                            penStreetOutlineBase.Color = clrA2
                            penStreetOutlineBase.Width = 4
                        End If
                    Case "A3"
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Color = clrA3
                            penStreetOutlineBase.Width = 4
                        Else
                            penStreetOutlineBase.Color = clrA3
                            penStreetOutlineBase.Width = 2
                        End If
                    Case Else
                        If nAltitude < 1000 Then
                            penStreetOutlineBase.Color = clrOth
                            penStreetOutlineBase.Width = 5
                        Else
                            penStreetOutlineBase.Color = clrOth
                            penStreetOutlineBase.Width = 1
                        End If

                End Select

                g.DrawLines(penStreetOutlineBase, p.ToPixPointF(m_MapCoords))
            Next
        Next


        ' Street Names (easier to do them in a separate loop)

        Dim ptText As PointF
        ' Holds the name and bounds of every placed label and shield. Both placement loops test
        ' against this list and append to it.
        Dim arrColliders As New ArrayList

        brushStreetCenterTextColor.Color = Color.Black

        For Each mapLine As PolyMap.MapLine In uniquemapLines.Values

            ' Fields follow the request order: name, class code, alternate flag.
            Dim szStreetAbrev As String = mapLine.Name.Split(":")(0).Trim
            Dim szCFCC As String = mapLine.Name.Split(":")(1).Trim
            Dim nIsAlt As Integer = CInt(mapLine.Name.Split(":")(2).Trim)

            ' Above 3000, classes ending in 4 get no label, and above 10000 no line does. An empty
            ' name skips the line.
            If nAltitude > 3000 And szCFCC.EndsWith("4") Then
                szStreetAbrev = ""
            End If

            If nAltitude > 10000 Then
                szStreetAbrev = ""
            End If

            If szStreetAbrev.Length > 0 Then

                Dim segments() As PolyMap.MapLineSegment

                ' Below 1500 the lines were not simplified earlier, so a light simplification is
                ' applied here to give fewer, longer segments for labelling.
                If nAltitude >= 1500 Then
                    segments = mapLine.ToMapPoints.ToLineSegments(False)
                Else
                    segments = mapLine.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
                End If
                Dim segmentLines As New SortedList

                Dim j As Integer
                j = 1
                For Each lineSegment As PolyMap.MapLineSegment In segments
                    ' Key is 1000000 minus the length in feet, so the longest segment is tried
                    ' first. Example: segments of 300 ft (j=1) and 1200 ft (j=2) give 999700.00001
                    ' and 998800.00002, so the 1200 ft one comes first.
                    segmentLines.Add(1000000 - Int(lineSegment.LengthInMiles * 5280) + (j / 100000), lineSegment)

                    j += 1

                Next

                ' Tries segments until one label is drawn. The Exit For after drawing gives at
                ' most one label per line.
                For Each segLine As PolyMap.MapLineSegment In segmentLines.Values

                    Dim bShortened As Boolean = False

                    ' Allows one retry on this segment with a shortened name when the full name
                    ' collides.
                    While True

                        Dim p1 As PointF
                        Dim p2 As PointF
                        Dim ptF As PointF

                        p1 = segLine.Point1.ToPixPointF(m_MapCoords)
                        p2 = segLine.Point2.ToPixPointF(m_MapCoords)

                        ' Ordering the endpoints left to right keeps Atan2 within -90 to 90
                        ' degrees, so the text never renders upside down.
                        If p1.X > p2.X Then
                            ptF = p1
                            p1 = p2
                            p2 = ptF
                        End If


                        Dim mat As New System.Drawing.Drawing2D.Matrix

                        Dim fntStreet As Font

                        Dim angleDeg As Single

                        ' Rotation Angle from Slope in Radians, Convert Radians to Degrees

                        angleDeg = System.Math.Atan2(CDbl(p2.Y - p1.Y), CDbl(p2.X - p1.X)) * 180 / Math.PI

                        Dim nFontSize As Integer = 0

                        Dim fntStyle As FontStyle
                        Dim nFitted As Integer

                        ' Font size and weight come from the character after the class letter: 1
                        ' gives 18 bold, 2 gives 16 bold, 3 gives 14 bold, and all others give 14
                        ' regular.
                        Select Case szCFCC.Substring(1)
                            Case "1"
                                nFontSize = 18
                                fntStyle = FontStyle.Bold
                            Case "2"
                                nFontSize = 16
                                fntStyle = FontStyle.Bold
                            Case "3"
                                nFontSize = 14
                                fntStyle = FontStyle.Bold
                            Case "4"
                                nFontSize = 14
                                fntStyle = FontStyle.Regular '  Not Bold
                            Case Else
                                nFontSize = 14
                                fntStyle = FontStyle.Regular '  Not Bold

                        End Select

                        fntStreet = New System.Drawing.Font("Arial", nFontSize, fntStyle)

                        Dim layoutSizeText As New SizeF
                        Dim layoutSize As New SizeF(200, 100)
                        Dim strFormat As New StringFormat

                        ' Measures the text width so it can be centred along the segment; the font
                        ' and format are needed only for this measurement.
                        layoutSizeText = g.MeasureString(szStreetAbrev, fntStreet, layoutSize, strFormat, nFitted, nFitted)
                        fntStreet.Dispose()
                        strFormat.Dispose()

                        Dim lineLengthPX As Single = System.Math.Sqrt((p2.X - p1.X) ^ 2 + (p2.Y - p1.Y) ^ 2)

                        ' This is the distance from p1 at which the text starts, so that its
                        ' middle sits at the segment's middle. Example: a 300 px segment and 100
                        ' px text give 150 - 50 = 100 px along the segment.
                        Dim lengthPX As Single = (lineLengthPX / 2) - (layoutSizeText.Width / 2)

                        ptText = New PointF(p1.X, p1.Y)

                        ptText.X += ((p2.X - p1.X) / lineLengthPX) * lengthPX
                        ptText.Y += ((p2.Y - p1.Y) / lineLengthPX) * lengthPX

                        ' Moves the text off the stroke by half its height plus 5 px: up for
                        ' shallow angles, and sideways for steep ones.
                        If angleDeg > -45 And angleDeg < 45 Then
                            ptText.Y -= (layoutSizeText.Height / 2) + 5
                        ElseIf angleDeg >= 45 Then
                            ptText.X += (layoutSizeText.Height / 2) + 5
                        ElseIf angleDeg <= -45 Then
                            ptText.X -= (layoutSizeText.Height / 2) + 5
                        End If

                        ' Rotation is about the text start point and is applied to the path after
                        ' it is built unrotated at ptText.
                        mat.RotateAt(angleDeg, ptText, Drawing2D.MatrixOrder.Append)

                        Dim pth As New System.Drawing.Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
                        Dim bDraw As Boolean

                        Dim famArial As New FontFamily("Arial")
                        pth.AddString(szStreetAbrev, famArial, fntStyle, nFontSize, ptText, StringFormat.GenericTypographic)
                        famArial.Dispose()

                        pth.Transform(mat)
                        mat.Dispose()
                        bDraw = True

                        Dim bOverwrite As Boolean

                        bOverwrite = False

                        Dim bVisibleText As Boolean

                        bVisibleText = True

                        Dim rectFdrawingarea As RectangleF = New RectangleF(0, 0, Me.Map.Width, Me.Map.Height)

                        Dim intersected As RectangleF = System.Drawing.RectangleF.Intersect(rectFdrawingarea, pth.GetBounds) 'must intersect 

                        ' Text whose bounds have half or more of their width or height outside the
                        ' map is abandoned for this segment, with no shortening attempt.
                        If (intersected.Height < pth.GetBounds.Height / 2) Or _
                            (intersected.Width < pth.GetBounds.Width / 2) Then

                            bDraw = False
                            bVisibleText = False
                        Else

                            Dim rect1, rect2 As RectangleF
                            Dim clasher As collider
                            rect1 = pth.GetBounds
                            rect2 = pth.GetBounds

                            ' Shrinking by 2 px lets labels touch slightly. Inflating by a quarter
                            ' of the map on each side sets how close a repeat of the same name may
                            ' come.
                            rect1.Inflate(-2, -2)
                            rect2.Inflate(Me.Map.Width / 4, Me.Map.Height / 4)

                            For Each clasher In arrColliders

                                If rect1.IntersectsWith(clasher.rect) Then
                                    bDraw = False
                                    Exit For

                                End If

                                ' A same-named item nearby means this street is already labelled,
                                ' and bOverwrite stops further attempts on this segment.
                                If szStreetAbrev = clasher.name Then
                                    If rect2.IntersectsWith(clasher.rect) Then
                                        bDraw = False
                                        bOverwrite = True
                                        Exit For
                                    End If

                                End If

                            Next

                        End If

                        If bDraw Then

                            ' A 2 px white stroke under the black fill gives the text a halo
                            ' against the streets.
                            Dim penHalo As New Pen(Color.White, 2)
                            g.DrawPath(penHalo, pth)
                            penHalo.Dispose()
                            g.FillPath(brushStreetCenterTextColor, pth)

                            Dim clasher As New collider
                            clasher.name = szStreetAbrev
                            clasher.rect = pth.GetBounds
                            arrColliders.Add(clasher)
                            pth.Dispose()
                            ' Leaves the segment loop, so the next line is handled.
                            Exit For
                        Else
                            pth.Dispose()
                            If bVisibleText And Not bOverwrite Then

                                ' Shortening happens at most once per segment, only at 1500 or
                                ' above and only for non-alternate lines. szStreetAbrev belongs to
                                ' the whole line, so the shortened name carries into the remaining
                                ' segments.
                                If (Not bShortened) And ((nAltitude >= 1500) And (nIsAlt = 0)) Then

                                    szStreetAbrev = Proper(StreetRoot(szStreetAbrev)) ' trim the type and ditch case change

                                    bShortened = True

                                Else

                                    Exit While

                                End If

                            Else
                                Exit While
                            End If

                        End If

                    End While
                Next

            End If

        Next

        ' Draw Route icons

        Dim pt As PointF


        For Each mapLine As PolyMap.MapLine In uniquemapLines.Values

            Dim szCFCC As String = mapLine.Name.Split(":")(1).Trim

            ' Only the A1, A2 and A3 classes get route shields.
            If szCFCC = "A1" Or szCFCC = "A2" Or szCFCC = "A3" Then

                Dim szRouteNo As String = mapLine.Name.Split(":")(0).Trim

                Dim bLetterAlreadySeen As Boolean = False

                Dim szTempSTName As String = szRouteNo
                szRouteNo = ""

                ' Collects the route number. The run starts at the first digit, may then take
                ' further digits, the listed letters or hyphens, and must reach the end of the
                ' name. Example: "I-95" yields "95", while "Route 9 North" stops at the space
                ' after 9, clears the flag and gets no shield.
                For Each c As Char In szTempSTName
                    If IsNumeric(c) OrElse (bLetterAlreadySeen And ("ABCDEFGHIJKLMNSTVWXY-".IndexOf(c) <> -1)) Then
                        szRouteNo += c
                        bLetterAlreadySeen = True

                    ElseIf bLetterAlreadySeen Then
                        bLetterAlreadySeen = False
                        Exit For

                    End If
                Next

                ' A shield needs a number of four characters or fewer.
                If bLetterAlreadySeen And szRouteNo.Length <= 4 Then

                    Dim icnMap As Icon

                    Dim clrHWFG As Color
                    Dim nHWFontSize As Integer

                    Select Case szCFCC

                        Case "A1"
                            clrHWFG = Color.White
                            nHWFontSize = 10

                            ' Icons are loaded from resources embedded alongside this form's type.
                            icnMap = New Icon(Me.GetType, "icoMapInterstate.ico")

                        Case "A2"
                            clrHWFG = Color.Black
                            nHWFontSize = 10

                            icnMap = New Icon(Me.GetType, "icoMapStateHighway.ico")

                        Case Else
                            clrHWFG = Color.Black
                            nHWFontSize = 10


                            icnMap = New Icon(Me.GetType, "icoMapCountyRoad.ico")

                    End Select

                    Dim segments() As PolyMap.MapLineSegment

                    If nAltitude >= 1500 Then
                        segments = mapLine.ToMapPoints.ToLineSegments(False)
                    Else
                        segments = mapLine.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
                    End If
                    ' For each segment the candidates are its midpoint, then Point1, then Point2.
                    ' The first clear spot ends the segment loop, so a line gets at most one
                    ' shield.
                    For Each lineSegment As PolyMap.MapLineSegment In segments
                        Dim num As Integer = 0

                        pt = lineSegment.MidPoint.ToPixPointF(m_MapCoords)

                        While True

                            ' Centres the icon on the candidate point.
                            pt.X -= icnMap.Width / 2
                            pt.Y -= icnMap.Height / 2

                            Dim rectF1 As RectangleF, rectF2 As RectangleF

                            rectF1 = New RectangleF(pt.X, pt.Y, icnMap.Width, icnMap.Height)
                            rectF2 = New RectangleF(pt.X, pt.Y, icnMap.Width, icnMap.Height)

                            ' A 5 px margin keeps shields apart from other items, and the
                            ' quarter-map inflation stops a repeat of the same number nearby.
                            ' Labels were placed first, so shields avoid them as well.
                            rectF1.Inflate(5, 5)
                            rectF2.Inflate(Me.Map.Width / 4, Me.Map.Height / 4)

                            Dim bDraw As Boolean = True 'tentatively

                            Dim rectF3 As RectangleF

                            rectF3 = New RectangleF(0, 0, Me.Map.Width, Me.Map.Height)

                            ' Only the padded rectangle needs to touch the map, so a shield may be
                            ' partly clipped at the edge.
                            If Not rectF1.IntersectsWith(rectF3) Then
                                bDraw = False
                            Else


                                For Each clasher As collider In arrColliders

                                    If clasher.rect.IntersectsWith(rectF1) Then
                                        bDraw = False
                                        Exit For
                                    End If

                                    If szRouteNo = clasher.name Then
                                        If rectF2.IntersectsWith(clasher.rect) Then
                                            bDraw = False
                                            Exit For
                                        End If
                                    End If

                                Next
                            End If

                            If bDraw Then


                                Dim clasher As New collider
                                clasher.name = szRouteNo
                                clasher.rect = rectF1
                                arrColliders.Add(clasher)

                                g.DrawIcon(icnMap, pt.X, pt.Y)

                                Dim gpPath As New System.Drawing.Drawing2D.GraphicsPath
                                Dim famShield As New FontFamily("Arial"), fntShield As New Font("Arial", nHWFontSize, FontStyle.Bold), brushShield As New SolidBrush(clrHWFG)

                                ' The path is used only to measure the number's width at 2 points
                                ' below the drawn size; style 1 is bold.
                                gpPath.AddString(szRouteNo, famShield, 1, nHWFontSize - 2, pt, StringFormat.GenericTypographic)

                                ' Text is drawn from the icon centre shifted left by that measured
                                ' width and a quarter of the icon height down.
                                g.DrawString(szRouteNo, fntShield, brushShield, pt.X + (icnMap.Width / 2) - gpPath.GetBounds.Width, pt.Y + (icnMap.Height / 4))

                                gpPath.Dispose()
                                famShield.Dispose() : fntShield.Dispose() : brushShield.Dispose()

                                Exit For

                            End If

                            num += 1

                            Select Case num
                                Case 1
                                    pt = lineSegment.Point1.ToPixPointF(m_MapCoords)
                                Case 2
                                    pt = lineSegment.Point2.ToPixPointF(m_MapCoords)
                                Case Else
                                    Exit While
                            End Select

                        End While

                    Next
                    icnMap.Dispose()
                End If

            End If

        Next
        g.Dispose()
        penStreetOutlineBase.Dispose()
        brushStreetCenterTextColor.Dispose()

        ' The field briefly holds b1. b2 is a separate copy whose pixels are edited, and it then
        ' replaces b1, which is disposed.
        m_OrthoStreetsNewStreetsLayer = b1
        b2 = New Bitmap(m_OrthoStreetsNewStreetsLayer)

        ' Lock the bits of the bitmap.

        ' Create the Rectangle to lock.

        rect = New Rectangle(0, 0, b2.Width, b2.Height)

        bmd1 = b2.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, b2.PixelFormat)

        val = bmd1.Scan0
        ' Each pixel takes four bytes, and for 32-bit formats each row is exactly Width*4 bytes,
        ' so the whole image is one contiguous block.
        nSize = b2.Width * b2.Height * 4

        ReDim pix(nSize - 1)

        System.Runtime.InteropServices.Marshal.Copy(val, pix, 0, nSize)

        ' Bytes sit in blue, green, red, alpha order, so 255, 0, 255 is the magenta background,
        ' and its alpha is set to 0.
        For nPixIndex = 0 To pix.Length - 1 Step 4
            If pix(nPixIndex) = 255 And _
                pix(nPixIndex + 1) = 0 And _
                pix(nPixIndex + 2) = 255 Then

                pix(nPixIndex + 3) = 0

            End If

        Next

        ' Writes the edited bytes back before UnlockBits commits them.
        System.Runtime.InteropServices.Marshal.Copy(pix, 0, val, nSize)

        ' Unlock the bits.

        b2.UnlockBits(bmd1)

        Me.m_OrthoStreetsNewStreetsLayer = b2
        b1.Dispose()

    End Sub

#End Region


    ''' <summary>
    ''' Zooms the map through QuickMapZoom, rebuilds the street overlay, and returns the message
    ''' from the last attempt. Messages starting with ERR, exceptions and a Nothing result all
    ''' prompt the user, and Retry repeats the whole attempt.
    ''' </summary>
    Private Function Map_Zoom(ByVal state As String, ByVal county As String, ByVal lat As Double, ByVal lon As Double, ByVal altitude As String, ByRef mapPicture As PictureBox, ByRef mapcoords As PolyMap.MapCoordinates) As String

        Dim bRetry As Boolean

        Dim szMessage As String

        Dim szAltStreetLayer As String = String.Empty

        ' The county id is the state code followed by the county code.
        Dim sCountyID As String = String.Format("{0}{1}", m_Data.m_szST, m_Data.m_szCO)

        ' The alternate layer name is set only for migration counties with the box ticked. With
        ' the box ticked elsewhere, the overlay request carries an empty layer name.
        If m_Data.m_AppData.IsMigrationCounty(sCountyID) = True _
            AndAlso (CheckBox_AlternateRoadLayer.Checked = True) Then

            szAltStreetLayer = String.Format("tgr{0}{1}lkA_new", m_Data.m_szST, m_Data.m_szCO)

        End If

        Do

            bRetry = False

            Try

                szMessage = m_Data.m_AppData.m_Lanletra.QuickMapZoom(state, county, lat, lon, altitude, mapPicture, mapcoords)

                ' The old overlay is released only after QuickMapZoom returns, so an exception
                ' there keeps the previous overlay.
                If Not m_OrthoStreetsNewStreetsLayer Is Nothing Then
                    m_OrthoStreetsNewStreetsLayer.Dispose()
                    m_OrthoStreetsNewStreetsLayer = Nothing
                End If

                If CheckBox_AlternateRoadLayer.Checked = True Then
                    ' Val reads the leading number, so a non-numeric altitude gives 0 and no
                    ' overlay; only 1 to 5000 build one. The overlay uses the form's m_MapCoords
                    ' and Map rather than the mapcoords and mapPicture arguments.
                    Dim nAltitude As Integer = CInt(Val(altitude))

                    If (nAltitude <= 5000) And (nAltitude > 0) Then

                        GetOrthoStreetsNewStreetsLayer(state, county, nAltitude, szAltStreetLayer)

                    End If
                End If

            Catch ex As Exception

                ' Exceptions become messages that start with ERR so the check below treats them
                ' like reported errors.
                If ex.Message.StartsWith("ERR") Then
                    szMessage = ex.Message
                Else

                    szMessage = String.Format("ERR : {0}", ex.Message)
                End If


            End Try

            If szMessage Is Nothing Then
                szMessage = "ERR - Unknown Error"
            End If

            If szMessage.StartsWith("ERR") Then

                Dim msgRes As MsgBoxResult

                msgRes = MsgBox( _
                    String.Format("There was an error retrieving the map, retry?{0}{0}{1}", ControlChars.NewLine, szMessage), _
                    MsgBoxStyle.RetryCancel Or MsgBoxStyle.Question)

                ' Cancel leaves bRetry False, so the error message is returned to the caller.
                If msgRes = MsgBoxResult.Retry Then
                    bRetry = True
                End If
            End If
        Loop While bRetry

        Return szMessage

    End Function


End Class
