' Renders a road overlay for the map view and converts latitude and longitude to state plane
' metres. GetOrthoStreets asks m_Data's command channel for the road shapes inside m_MapCoords,
' simplifies and sorts them, then paints gray casings, colored road fills, rotated street names
' and route shields onto a bitmap the size of Map. The result goes into m_OrthoStreets with its
' magenta background made transparent. Labels and shields share one list of placed rectangles, so
' anything drawn earlier blocks later items that would overlap it. The checkbox handler builds the
' overlay only when none is cached, and the hide button disposes it so the next check builds it
' again.
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports MemberGridMaint.PolyMap

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

#Region "Virginia State Plane Coordinate System (Non-Official)"
    ' Entires Updated 8/5/2012:
    ' National Grid of USA http://www.nationalgrid.com/uk/Gas/LTS/Risk/Legals/PPR/USA/
    ' 1983 North American Datum 
    ' State Plane Coordinate System 83
    ' Virginia North Zone 4501
    'http://www.nationalgrid.com/NR/rdonlyres/4921E51C-A8F8-4608-9579-8003E8E17DD2/41329/PPRVirginiaNorthStatePlane3.pdf

    Public Sub VA_SPC(ByVal lat As Double, ByVal lng As Double, ByRef east As Double, ByRef north As Double)
        ' Lambert conformal conic projection with standard parallels 37° and 39°30', origin
        ' latitude 36° and central meridian 79°30' West, on an ellipsoid with a 6378137 m major
        ' radius. The point is mapped to a cone radius rho and an angle theta. East and north come
        ' back in metres relative to the origin because the false easting and northing are zero.
        ' For example, lat 36 and lng -79.5 give rho = rho0 and theta = 0, so both outputs are 0.
        Dim phi0, phi1, phi2, phi, phiPt, f, lambda0, lambda, fee, fnn, a, e, es, w, w1, w2, psi, psi0, psi1, psi2, psiPt, n, rhoF, rho0, rhoB, rho, northB, k0, theta As Double

        phi1 = DegreesToRadians(37)
        phi2 = DegreesToRadians(39 + (30 / 60))
        phi0 = DegreesToRadians(36)
        lambda0 = DegreesToRadians(-79.5) ' Origin 79°30'00" West
        fnn = 0
        fee = 0
        a = 6378137 'Major Radius
        f = 0.003352810681225 'Flattening
        ' Eccentricity from flattening, using e² = 2f − f².
        e = Math.Sqrt(2 * f - f * f) 'eccentricity
        phi = (phi1 + phi2) / 2

        'calculate isometric latitudes and ellipsoid factors
        psi1 = 0.5 * (Math.Log((1 + Math.Sin(phi1)) / (1 - Math.Sin(phi1))) - e * Math.Log((1 + e * Math.Sin(phi1)) / (1 - e * Math.Sin(phi1))))
        es = e * Math.Sin(phi1)
        w1 = Math.Sqrt(1 - es * es)
        ' Each psi is the isometric latitude, ln tan(45° + φ/2) less the ellipsoid term
        ' (e/2)·ln((1 + e sinφ)/(1 − e sinφ)). Each w is sqrt(1 − e² sin²φ) and is used to form m
        ' = cosφ / w at that latitude.
        psi2 = 0.5 * (Math.Log((1 + Math.Sin(phi2)) / (1 - Math.Sin(phi2))) - e * Math.Log((1 + e * Math.Sin(phi2)) / (1 - e * Math.Sin(phi2))))
        es = e * Math.Sin(phi2)
        w2 = Math.Sqrt(1 - es * es)
        psi0 = 0.5 * (Math.Log((1 + Math.Sin(phi0)) / (1 - Math.Sin(phi0))) - e * Math.Log((1 + e * Math.Sin(phi0)) / (1 - e * Math.Sin(phi0))))
        psi = 0.5 * (Math.Log((1 + Math.Sin(phi)) / (1 - Math.Sin(phi))) - e * Math.Log((1 + e * Math.Sin(phi)) / (1 - e * Math.Sin(phi))))
        es = e * Math.Sin(phi)
        w = Math.Sqrt(1 - es * es)

        n = Math.Sin(phi)
        ' The cone constant is n = ln(m1/m2) / (psi2 − psi1), with m = cosφ / w at each standard
        ' parallel. It scales both the radius exponent and the angle theta.
        n = Math.Log(w2 * Math.Cos(phi1) / (w1 * Math.Cos(phi2))) / (psi2 - psi1)

        'calculate rho0, rho, theta, and coordinates
        rhoF = a * Math.Cos(phi1) * Math.Exp(psi1 * n) / (w1 * n)
        ' rhoF is a·m1·e^(n·psi1)/n, so the cone radius at any latitude is rhoF / e^(n·psi). rho0
        ' is the radius at the 36° origin, which becomes the zero for north.
        rho0 = rhoF / Math.Exp(psi0 * n)
        rhoB = rhoF / Math.Exp(psi * n)
        k0 = w * Math.Tan(phi * rhoB) / a
        northB = rho0 + fnn - rhoB

        ' The point's own latitude goes through the same isometric latitude formula, so its radius
        ' rho is comparable with rho0.
        phiPt = DegreesToRadians(lat)
        lambda = DegreesToRadians(lng)
        psiPt = 0.5 * (Math.Log((1 + Math.Sin(phiPt)) / (1 - Math.Sin(phiPt))) - e * Math.Log((1 + e * Math.Sin(phiPt)) / (1 - e * Math.Sin(phiPt))))

        rho = rhoF / Math.Exp(psiPt * n)
        ' theta uses lambda0 − lambda, the reverse of the usual order, so east is negated at the
        ' end. A point east of 79°30' West gives a negative theta and a negative sine, and after
        ' the flip a positive east.
        theta = (lambda0 - lambda) * n

        ' north grows as rho shrinks, that is, toward the pole. On the central meridian cos(theta)
        ' is 1 and north is just rho0 − rho.
        north = rho0 + fnn - rho * Math.Cos(theta)
        east = fee + rho * Math.Sin(theta)
        east = -east
    End Sub

    ''' <summary>
    ''' Example: 36 degrees becomes 36 × π / 180 ≈ 0.6283 radians.
    ''' </summary>
    Private Function DegreesToRadians(ByVal degrees As Double) As Double
        DegreesToRadians = degrees * Math.PI / 180
    End Function

#End Region

    ''' <summary>
    ''' Disposes and clears both the image and the street overlay. Because m_OrthoStreets becomes
    ''' Nothing, checking cbOrthoStreets afterwards rebuilds the overlay for the current view.
    ''' </summary>
    Private Sub btnImageHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageHide.Click
        If m_OrthoImage IsNot Nothing Then
            m_OrthoImage.Dispose()
        End If
        m_OrthoImage = Nothing
        If m_OrthoStreets IsNot Nothing Then
            m_OrthoStreets.Dispose()
        End If
        m_OrthoStreets = Nothing
        m_VginOrtho = False
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' The overlay is built only when the box is checked and none is cached. Unchecking keeps the
    ''' bitmap, and the repaint runs in both cases.
    ''' </summary>
    Private Sub cbOrthoStreets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOrthoStreets.CheckedChanged
        If cbOrthoStreets.Checked And m_OrthoStreets Is Nothing Then
            GetOrthoStreets()
        End If
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' One handler serves all five track bars and rewrites every text box, not just the one that
    ''' moved. Each box shows its bar value divided by 10, so a value of 7 reads "0.7".
    ''' </summary>
    Private Sub tbImageTransparency_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbImageRed.Scroll, tbImageGreen.Scroll, tbImageBlue.Scroll, tbImageGamma.Scroll, tbImageTransparency.Scroll
        txtImageTransparency.Text = Format(tbImageTransparency.Value / 10, "0.0")
        txtImageRed.Text = Format(tbImageRed.Value / 10, "0.0")
        txtImageGreen.Text = Format(tbImageGreen.Value / 10, "0.0")
        txtImageBlue.Text = Format(tbImageBlue.Value / 10, "0.0")
        txtImageGamma.Text = Format(tbImageGamma.Value / 10, "0.0")
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the overlay in stages on one Graphics: casings, fills, names, then shields. Later
    ''' stages draw over earlier ones, and shields are placed after all names, so a shield gives way
    ''' when it clashes with a name. Reads m_MapCoords, m_nAltitude and the size of Map, and
    ''' replaces m_OrthoStreets.
    ''' </summary>
    Private Sub GetOrthoStreets()
        ' Magenta is the key color. Every pixel still magenta at the end has its alpha set to 0,
        ' so only drawn roads, names and shields show over the map.
        Dim bm As New System.Drawing.Bitmap(Map.Width, Map.Height, Imaging.PixelFormat.Format32bppRgb)
        Dim g As System.Drawing.Graphics = Drawing.Graphics.FromImage(bm)
        Dim r As New Rectangle(0, 0, Map.Width, Map.Height)
        g.SetClip(r, Drawing2D.CombineMode.Replace)
        g.FillRectangle(System.Drawing.Brushes.Magenta, 0, 0, Map.Width, Map.Height)

        ' First get the streets
        Dim f As Font

        ' The request carries the state, the county, layer "roads", the three attribute fields and
        ' the four bounds of the view. The reply is one ";"-separated string whose first field is
        ' skipped below; each other field is parsed by MapLine.
        Dim retstr As String = m_Data.m_AppData.m_Lanletra.GetCommand("QMBulk;getshapes;" & m_Data.m_szState & ";" & m_Data.m_szCounty & ";roads;fullname:cfcc2:isalt;;" & _
        m_MapCoords.Top & ";" & _
        m_MapCoords.Bottom & ";" & _
        m_MapCoords.Left & ";" & _
        m_MapCoords.Right & ";False", True)
        Dim lnsegs() As String = retstr.Split(";") ' these are the roads

        Dim sortedlines As New SortedList
        Dim numlines As Integer = 1
        ' The view rectangle as a polygon, for the intersect test that filters lines below.
        Dim mapview As New MapPoly(m_MapCoords.ToPolygon)

        Dim ln As MapLine

        For Each s As String In lnsegs.Skip(1)
            ln = New MapLine(s)
            ' The name holds the requested fields joined by ":": index 0 is the road name, 1 the
            ' class code such as "A1", and 2 the alternate flag. The flag is rewritten to "1" or
            ' "0" so later code can test EndsWith(":1") and convert it to an integer.
            ln.Name = ln.Name.Replace(":True", ":1").Replace(":False", ":0")

            ' 07-18-2014 - Changed the levels to 4999 and 10000 to get rid of what is considered "the hole" in the center of each zoom
            Select Case m_nAltitude
                ' Simplification tolerance grows with altitude. Below 1500 the line keeps all its
                ' points, and the label and shield code later simplifies those low-altitude lines
                ' itself.
                Case 1500 To 2499
                    ' Newtin recommended values: 5 meters (0.00003) 10 meters (0.00005) 30 meters (0.00015)
                    ln = ln.Simplify(0.00005)
                Case 2500 To 4999
                    ' Newtin recommended values: 5 meters (0.00003) 10 meters (0.00005) 30 meters (0.00015)
                    ln = ln.Simplify(0.0001)
                Case Is >= 5000
                    ' Newtin recommended values: 5 meters (0.00003) 10 meters (0.00005) 30 meters (0.00015)
                    ln = ln.Simplify(0.0002)
                Case Else

            End Select

            ' Only lines that meet the view polygon are kept, so numlines counts just the kept
            ' lines.
            If ln.Intersects(mapview) Then
                ' Sort key: alternate names (":1") get 1,000,000 added so they sort after every
                ' primary name. Then comes the length in feet, so shorter lines come first.
                ' numlines / 100000 keeps keys distinct so SortedList.Add does not throw on
                ' equal lengths; this holds while fewer than 100,000 lines match. For example, a
                ' 0.5 mile primary line found 37th gets 0 + 2640 + 0.00037 = 2640.00037.
                sortedlines.Add( _
                         IIf(ln.Name.EndsWith(":1"), 1000000, 0) + _
                         Int(ln.LengthInMiles * 5280) + _
                         numlines / 100000, ln)
                numlines += 1
            End If
        Next

        Dim p As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red)
        Dim sb As System.Drawing.SolidBrush = New System.Drawing.SolidBrush(System.Drawing.Color.Red)

        p.Color = System.Drawing.Color.Black
        sb.Color = System.Drawing.Color.Black
        p.EndCap = Drawing2D.LineCap.Round
        ' Altitude is copied once so every pass below uses the same zoom thresholds. Below 1000,
        ' all strokes are wider.
        Dim alt As Integer = m_nAltitude

        For Each ln In sortedlines.Values
            ' The first pass draws each road in gray, wider than its colored fill in the next
            ' pass, so a gray edge is left on both sides. For example, an A1 at altitude 800 gets
            ' a 9 px gray line under a 7 px fill, leaving 1 px on each side.
            For Each gp As MapPoints In ln.Parts.Part
                ' Lines are visited in ascending key order: primary lines from shortest to
                ' longest, then alternates. Later lines are painted over earlier ones.
                Select Case ln.Name.Split(":")(1)
                    Case "A1"
                        p.Color = Color.Gray
                        If alt < 1000 Then
                            p.Width = 9
                        Else
                            p.Width = 7
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                    Case "A2"
                        p.Color = Color.Gray
                        If alt < 1000 Then
                            p.Width = 8
                        Else
                            p.Width = 6
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                    Case "A3"
                        p.Color = Color.Gray
                        If alt < 1000 Then
                            p.Width = 6
                        Else
                            p.Color = Color.Gray
                            p.Width = 4
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                    Case Else
                        p.Color = Color.Gray
                        If alt < 1000 Then
                            p.Width = 7
                        Else
                            p.Width = 3
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                End Select

            Next
        Next


        ' Then the roads
        For Each ln In sortedlines.Values
            ' The second pass fills each road with its class color over the casing, visiting the
            ' lines in the same order as the first pass.
            For Each gp As MapPoints In ln.Parts.Part
                Select Case ln.Name.Split(":")(1)
                    Case "A1"
                        If alt < 1000 Then
                            p.Color = Color.FromArgb(255, 247, 150, 90)
                            p.Width = 7
                        Else
                            p.Color = Color.FromArgb(255, 247, 150, 90)
                            p.Width = 5
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                    Case "A2" ' state highway
                        If alt < 1000 Then
                            p.Color = Color.FromArgb(255, 255, 211, 140)
                            p.Width = 6
                        Else
                            p.Color = Color.FromArgb(255, 255, 211, 140)
                            p.Width = 4
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                    Case "A3" ' county route
                        If alt < 1000 Then
                            p.Color = Color.FromArgb(255, 255, 255, 206)
                            p.Width = 4
                        Else
                            p.Color = Color.FromArgb(255, 255, 255, 206)
                            p.Width = 2
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                    Case Else
                        If alt < 1000 Then
                            p.Color = Color.White
                            p.Width = 5
                        Else
                            p.Color = Color.White
                            p.Width = 1
                        End If
                        g.DrawLines(p, gp.ToPixPointF(m_MapCoords))
                End Select
            Next
        Next

        ' Then the names
        Dim collist As New ArrayList
        Dim sft As System.Drawing.StringFormat
        Dim ptText As PointF
        Dim matx As System.Drawing.Drawing2D.Matrix
        Dim rot As Single
        Dim bShortened As Boolean
        Dim sortedsegs As SortedList
        Dim si As Integer
        Dim skip As Boolean
        Dim fntStyle As FontStyle
        Dim path As System.Drawing.Drawing2D.GraphicsPath
        Dim bDraw As Boolean
        Dim bVisibleText As Boolean

        sb.Color = System.Drawing.Color.Black

        For Each ln In sortedlines.Values
            Dim linefull As String = (ln.Name.Split(":")(0)).Trim
            Dim linefcc As String = (ln.Name.Split(":")(1)).Trim
            Dim isalt As Integer = (ln.Name.Split(":")(2)).Trim

            ' Get rid of (most of ) the roads so they dont clutter up the view
            If alt > 3000 And linefcc.EndsWith("4") Then linefull = ""
            ' Above 3000 the names of classes ending in "4" are blanked, and above 10000 every
            ' name is blanked. The Length test below then skips labeling for them.
            If alt > 10000 Then linefull = ""

            If linefull.Length > 0 Then

                ' For the streetnames - lines are segmented here
                Dim segments As MapLineSegment()
                ' Lines at 1500 or more were already simplified in the loading loop. Lower ones
                ' are simplified here so labels sit on fewer, longer segments.
                If alt >= 1500 Then
                    segments = ln.ToMapPoints.ToLineSegments(False)
                Else
                    segments = ln.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
                End If

                sortedsegs = New SortedList
                si = 1
                For Each segment In segments
                    ' Keys sort longest first: a 500 ft segment gets 1000000 − 500 + si/100000 and
                    ' comes before a 100 ft one. The si term keeps keys distinct, as numlines does
                    ' for lines.
                    sortedsegs.Add(1000000 - Int(segment.LengthInMiles * 5280) + si / 100000, segment)
                    si += 1
                Next

                ' Segments are tried longest first, and the first one whose label is drawn ends
                ' the loop, so each road gets at most one name.
                For Each segment As MapLineSegment In sortedsegs.Values
                    bShortened = False
                    ' The Do loop runs at most twice per segment: once with the current name and,
                    ' if placement fails for a reason a shorter name could fix, once with the
                    ' shortened name.
                    Do
                        ' p1 is the left-most point, p2 is right most
                        Dim p1 As PointF = segment.Point1.ToPixPointF(m_MapCoords)
                        Dim p2 As PointF = segment.Point2.ToPixPointF(m_MapCoords)
                        ' Ordering the ends left to right keeps rot between −90 and 90 degrees, so
                        ' text never reads upside down.
                        If p1.X > p2.X Then
                            Dim pt As PointF = p1
                            p1 = p2
                            p2 = pt
                        End If

                        matx = New Drawing2D.Matrix()

                        ' Get the angle of the point - if the point is negative then measure from p2 to p1
                        rot = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X) * 180 / Math.PI
                        Dim fsize As Integer = 0
                        ' The class code's digit after its first letter sets size and weight: "A1"
                        ' gives 18 bold, "A2" 16 bold, "A3" 14 bold, and all others 14 regular.
                        Select Case linefcc.Substring(1)
                            Case "1"
                                fsize = 18
                                fntStyle = FontStyle.Bold
                            Case "2"
                                fsize = 16
                                fntStyle = FontStyle.Bold
                            Case "3"
                                fsize = 14
                                fntStyle = FontStyle.Bold
                            Case "4"
                                fsize = 14
                                fntStyle = FontStyle.Regular
                            Case Else
                                fsize = 14
                                fntStyle = FontStyle.Regular
                        End Select

                        f = New System.Drawing.Font("Arial", fsize, fntStyle)

                        ' Added to keep the text centered
                        Dim sizeText As New SizeF()
                        Dim sizeLayout As SizeF = New SizeF(200, 100)
                        Dim nLinesFilled As Integer
                        Dim nCharactersFitted As Integer
                        sft = New System.Drawing.StringFormat()

                        ' Get size of text to draw
                        sizeText = g.MeasureString(linefull, f, sizeLayout, sft, nCharactersFitted, nLinesFilled)
                        f.Dispose()
                        sft.Dispose()
                        ' Get actual length of line to draw on
                        Dim lnlen As Single = Math.Sqrt((p2.X - p1.X) ^ 2 + (p2.Y - p1.Y) ^ 2)
                        ' deltax is how far along the segment the text starts so that its middle
                        ' falls at the segment's middle; a 100 px segment with 60 px text gives
                        ' 20. A name longer than its segment gets a negative value and starts
                        ' before p1.
                        Dim deltax As Single = lnlen / 2 - sizeText.Width / 2

                        ' This is the stuff that will keep the labels centered
                        ptText = New PointF(p1.X, p1.Y)
                        ptText.X = ptText.X + (p2.X - p1.X) / lnlen * deltax
                        ptText.Y = ptText.Y + (p2.Y - p1.Y) / lnlen * deltax

                        ' The anchor moves off the road by half the text height plus 5 px: up for
                        ' shallow lines, right for lines at 45° or more, and left for lines at
                        ' −45° or less.
                        If (rot > -45 And rot < 45) Then
                            ptText.Y = ptText.Y - (sizeText.Height / 2) - 5
                        ElseIf rot >= 45 Then
                            ptText.X = ptText.X + (sizeText.Height / 2) + 5
                        ElseIf rot <= -45 Then
                            ptText.X = ptText.X - (sizeText.Height / 2) - 5
                        End If

                        ' Rotation is about ptText, the same point the string is laid out from, so the
                        ' text turns in place.
                        matx.RotateAt(rot, ptText, Drawing2D.MatrixOrder.Append)

                        ' The name is built as a path so its rotated bounds can be tested for fit
                        ' and overlap before anything is drawn.
                        path = New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)

                        Dim ffArial As New FontFamily("Arial")
                        path.AddString(linefull, _
                                      ffArial, _
                                      fntStyle, _
                                      fsize, _
                                      ptText, _
                                      StringFormat.GenericTypographic)
                        ffArial.Dispose()
                        path.Transform(matx)
                        matx.Dispose()

                        bDraw = True
                        skip = False
                        bVisibleText = True

                        ' The part of the label's bounds that lies inside the map.
                        Dim ovr As RectangleF = RectangleF.Intersect( _
                          New RectangleF(0, 0, Map.Width, Map.Height), _
                          path.GetBounds)

                        ' A label with less than half its width or height inside the map is
                        ' dropped. bVisibleText = False also blocks the shortened retry, since a shorter
                        ' name would still be off screen.
                        If ovr.Height < path.GetBounds.Height / 2 Or _
                          ovr.Width < path.GetBounds.Width / 2 Then
                            bDraw = False
                            bVisibleText = False
                        Else
                            ' rectLabel is shrunk 2 px so labels that only touch still count as
                            ' clear. rectNearby spreads a quarter of the map each way, so the same
                            ' name on a label already placed nearby stops a repeat.
                            Dim rectLabel As RectangleF = path.GetBounds
                            Dim rectNearby As RectangleF = path.GetBounds
                            rectLabel.Inflate(-2, -2)
                            rectNearby.Inflate(Map.Width / 4, Map.Height / 4)
                            For Each col As Object In collist
                                If rectLabel.IntersectsWith(CType(col, collider).rect) Then
                                    bDraw = False
                                    Exit For
                                End If
                                If linefull = CType(col, collider).name AndAlso _
                                  rectNearby.IntersectsWith(CType(col, collider).rect) Then
                                    bDraw = False
                                    skip = True
                                    Exit For
                                End If
                            Next
                        End If

                        If bDraw Then

                            ' A 2 px white outline is stroked before the black fill so names stay
                            ' readable over the roads. The bounds then join collist so later
                            ' labels and shields avoid them.
                            Dim pnHalo As New System.Drawing.Pen(System.Drawing.Color.White, 2)
                            g.DrawPath(pnHalo, path)
                            pnHalo.Dispose()
                            g.FillPath(sb, path)
                            Dim c As New collider()
                            c.name = linefull
                            c.rect = path.GetBounds
                            collist.Add(c)
                            path.Dispose()
                            Exit For

                        Else
                            path.Dispose()
                            ' The shortened retry happens only once, only at altitude 1500 or
                            ' more, only for primary names, and only when the label is on screen
                            ' and not a nearby duplicate; otherwise the next segment is tried. The
                            ' retry redoes the layout on the same segment with
                            ' Proper(StreetRoot(linefull)), and that name stays in use for this
                            ' road's remaining segments.
                            If Not bShortened AndAlso alt >= 1500 And isalt = 0 And bVisibleText And Not skip Then
                                linefull = Proper(StreetRoot(linefull))
                                bShortened = True
                            Else
                                Exit Do
                            End If
                        End If
                    Loop
                Next
            End If
        Next


        ' Now do big road emblems
        For Each ln In sortedlines.Values
            Dim linefcc As String = (ln.Name.Split(":")(1)).Trim
            ' Shields are drawn only for classes A1, A2 and A3, each with its own embedded icon.
            If linefcc = "A1" Or linefcc = "A2" Or linefcc = "A3" Then
                Dim routeno = ln.Name.Split(":")(0).Trim
                Dim fndnum As Boolean = False
                Dim fullname As String = routeno
                routeno = ""
                ' Collects the first run of digits, plus any listed letters or hyphen after a
                ' digit. Any other character after the run ends it and clears fndnum, so a shield
                ' is drawn only when the run reaches the end of the name and has at most four
                ' characters. "Route 29" gives "29", while "Route 29 Bypass" gives no shield.
                For Each cc As Char In fullname
                    If IsNumeric(cc) OrElse _
                      (fndnum And "ABCDEFGHIJKLMNSTVWXY-".IndexOf(cc) <> -1) Then
                        routeno += cc
                        fndnum = True
                    ElseIf fndnum Then
                        fndnum = False
                        Exit For
                    End If
                Next
                If fndnum = True And routeno.Length <= 4 Then
                    Dim sc As System.Drawing.Color
                    Dim fsz As Integer
                    Dim im As System.Drawing.Icon
                    If linefcc = "A1" Then
                        sc = Color.White
                        fsz = 10
                        im = New System.Drawing.Icon(Me.GetType, "icoMapInterstate.ico")
                    ElseIf linefcc = "A2" Then
                        sc = Color.Black
                        fsz = 10
                        im = New System.Drawing.Icon(Me.GetType, "icoMapStateHighway.ico")
                    Else
                        sc = Color.Black
                        fsz = 10
                        im = New System.Drawing.Icon(Me.GetType, "icoMapCountyRoad.ico")
                    End If

                    Dim segments As MapLineSegment()
                    ' The same segmenting as for labels is used. A shield is tried at each segment
                    ' in turn until one is drawn, so each road gets at most one shield.
                    If alt >= 1500 Then
                        segments = ln.ToMapPoints.ToLineSegments(False)
                    Else
                        segments = ln.Simplify(0.00005).ToMapPoints.ToLineSegments(False)
                    End If

                    For Each segment In segments
                        Dim nTry = 0
                        ' Up to three spots per segment are tried: the midpoint, then Point1, then
                        ' Point2. Each is shifted by half the icon size so the icon centers on it.
                        Dim roadp As PointF = segment.MidPoint.ToPixPointF(m_MapCoords)
                        Do
                            roadp.X = roadp.X - im.Width / 2
                            roadp.Y = roadp.Y - im.Height / 2
                            Dim rectShield As New RectangleF(roadp.X, roadp.Y, im.Width, im.Height)
                            Dim rectNearby As New RectangleF(roadp.X, roadp.Y, im.Width, im.Height)
                            ' rectShield adds 5 px of padding for the clash test. rectNearby
                            ' spreads a quarter of the map each way, so the same route number on
                            ' any earlier label or shield is not repeated close by.
                            rectShield.Inflate(5, 5)
                            rectNearby.Inflate(Map.Width / 4, Map.Height / 4)
                            Dim bDrawShield As Boolean = True
                            ' A shield is drawn if its padded box touches the map at all, unlike
                            ' labels, which need half their size inside.
                            If Not rectShield.IntersectsWith(New RectangleF(0, 0, Map.Width, Map.Height)) Then
                                bDrawShield = False
                            Else
                                For Each col As Object In collist
                                    If CType(col, collider).rect.IntersectsWith(rectShield) Then
                                        bDrawShield = False
                                        Exit For
                                    End If
                                    If routeno = CType(col, collider).name AndAlso _
                                      rectNearby.IntersectsWith(CType(col, collider).rect) Then
                                        bDrawShield = False
                                        Exit For
                                    End If
                                Next
                            End If
                            If bDrawShield Then
                                Dim c As New collider
                                c.name = routeno
                                c.rect = rectShield
                                collist.Add(c)
                                g.DrawIcon(im, roadp.X, roadp.Y)
                                Dim ffs As New FontFamily("Arial"), fs As New Font("Arial", fsz, FontStyle.Bold), bs As New SolidBrush(sc)
                                ' The path is used only to measure the number at fsz − 2 with
                                ' style 1, which is Bold. Its width sets the x position of the
                                ' drawn text, and the text starts a quarter of the icon height
                                ' down.
                                path = New System.Drawing.Drawing2D.GraphicsPath()
                                path.AddString(routeno, _
                                               ffs, _
                                               1, _
                                               fsz - 2, _
                                               roadp, _
                                               StringFormat.GenericTypographic)
                                g.DrawString(routeno, _
                                             fs, _
                                             bs, _
                                             roadp.X + im.Width / 2 - _
                                                        path.GetBounds.Width, _
                                             roadp.Y + im.Height / 4)
                                path.Dispose()
                                ffs.Dispose() : fs.Dispose() : bs.Dispose()
                                Exit For
                            End If
                            nTry += 1
                            If nTry = 1 Then
                                roadp = segment.Point1.ToPixPointF(m_MapCoords)
                            ElseIf nTry = 2 Then
                                roadp = segment.Point2.ToPixPointF(m_MapCoords)
                            Else
                                Exit Do
                            End If
                        Loop
                    Next
                    ' The icon is disposed once per road, after all of that road's segments have
                    ' been tried.
                    im.Dispose()
                End If
            End If
        Next
        g.Dispose()
        p.Dispose()
        sb.Dispose()

        ' Copying into a new Bitmap gives a 32 bpp ARGB image, whose alpha channel is cleared
        ' below.
        m_OrthoStreets = bm
        ' Turn the background color to Transparent so we get rid of the rural highways
        Dim bm2 As New System.Drawing.Bitmap(m_OrthoStreets)
        ' Turn our ortho streets into a transparent bitmap
        Dim r2Area As New Rectangle(0, 0, bm2.Width, bm2.Height)
        ' 32 bpp ARGB pixels are 4 bytes each in B, G, R, A order, so the buffer is width × height
        ' × 4 bytes.
        Dim memBm2 As System.Drawing.Imaging.BitmapData = bm2.LockBits(r2Area, Imaging.ImageLockMode.ReadWrite, bm2.PixelFormat)
        Dim ptrBm2 As IntPtr = memBm2.Scan0
        Dim sizeBm2 As Integer = bm2.Width * bm2.Height * 4
        Dim rgbValues2(sizeBm2 - 1) As Byte
        Dim counter As Integer = 0

        Runtime.InteropServices.Marshal.Copy(ptrBm2, rgbValues2, 0, sizeBm2)
        For counter = 0 To rgbValues2.Length - 1 Step 4
            ' Blue 255, green 0 and red 255 is the magenta background. Setting its alpha to 0
            ' leaves roads, names and shields opaque.
            If rgbValues2(counter) = 255 And rgbValues2(counter + 1) = 0 And rgbValues2(counter + 2) = 255 Then
                rgbValues2(counter + 3) = 0
            End If
        Next counter

        ' Writes the changed bytes back before UnlockBits, which applies them to bm2.
        Runtime.InteropServices.Marshal.Copy(rgbValues2, 0, ptrBm2, sizeBm2)
        bm2.UnlockBits(memBm2)

        ' bm2 replaces the overlay, and bm is disposed now that its pixels have been copied.
        m_OrthoStreets = bm2
        bm.Dispose()

    End Sub

    Private Sub FlashReset()
        ' Each call has its own Try, so one failure, such as a field that is Nothing, still lets
        ' the others run. All errors are ignored.
        Try
            m_FlashLn.Reset()
        Catch ex As Exception
        End Try
        Try
            m_FlashPt.Reset()
        Catch ex As Exception
        End Try
        Try
            m_Flasher.Abort()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FlasherStart()
        ' Each call starts a new thread running HighLight and keeps it in m_Flasher, the thread
        ' that FlashReset aborts.
        m_Flasher = New System.Threading.Thread(AddressOf HighLight)
        m_Flasher.Start()
    End Sub


End Class
