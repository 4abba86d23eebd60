' Map geometry in decimal degrees (X = longitude, Y = latitude) and its conversion to picture pixels.
' Shape text as the server sends it: name "," part { ":" part }, part := x "," y { "," x "," y }
Namespace PolyMap

    ''' <summary>
    ''' A named longitude/latitude pair whose position is fixed once built: X and Y are read-only,
    ''' and only Name can still change. The geometry classes below share MapPoint objects by
    ''' reference instead of copying them.
    ''' </summary>
    Public Class MapPoint
        Private m_dX As Double
        Private m_dY As Double
        Public Name As String
        ' Miles in a degree of latitude
        Friend Const MILES_PER_DEGREE As Double = 69.17

        Public Sub New()
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal szName As String)
            Me.m_dX = x
            Me.m_dY = y
            Me.Name = szName
        End Sub

        ''' <summary>
        ''' Turns a picture pixel into longitude and latitude through the view. For example, with
        ''' Left -90, XtoLon 0.001, Top 40 and YtoLat 0.001, pixel (200, 100) becomes (-89.8, 39.9).
        ''' </summary>
        Public Sub New(ByVal nPixX As Integer, ByVal nPixY As Integer, ByVal coords As MapCoordinates, Optional ByVal szName As String = Nothing)
            Me.New(coords.XpixToLon(nPixX), coords.YpixToLat(nPixY), szName)
        End Sub

        ''' <summary>
        ''' Forwards to the pixel constructor above, so the point gets no name.
        ''' </summary>
        Public Sub New(ByVal pt As Point, ByVal coords As MapCoordinates)
            Me.New(pt.X, pt.Y, coords)
        End Sub

        Public Sub New(ByVal src As MapPoint)
            Me.New(src.X, src.Y, src.Name)
        End Sub

        Public ReadOnly Property X() As Double
            Get
                Return Me.m_dX
            End Get
        End Property

        Public ReadOnly Property Y() As Double
            Get
                Return Me.m_dY
            End Get
        End Property

        Public Function ToPixPointF(ByVal coords As MapCoordinates) As PointF
            ' Reverses XpixToLon and YpixToLat and keeps fractions of a pixel. A point west of
            ' Left or north of Top gives a negative pixel value.
            Return New PointF(CSng((Me.m_dX - coords.Left) / coords.XtoLon), CSng((coords.Top - Me.m_dY) / coords.YtoLat))
        End Function

        ' A circle of the given radius around the point, 36 points, closed when asked
        Public Function Buffer(ByVal dRadiusMiles As Double, ByVal bClosed As Boolean) As MapPoly
            Dim pts As New MapPoints()
            ' The radius in degrees of latitude. Longitude degrees shrink toward the poles, so
            ' dLon divides by cos(latitude). For 1 mile at latitude 60, dLat is about 0.01446 and
            ' dLon about 0.02891.
            Dim dLat As Double = dRadiusMiles / MILES_PER_DEGREE
            Dim dLon As Double = dLat / Math.Cos(Me.m_dY * Math.PI / 180)
            ' The angle steps by pi/18 (10 degrees), so 36 points start due east and run
            ' counter-clockwise, and SignedArea reads the ring as positive.
            For I As Integer = 0 To 35
                pts.Add(New MapPoint(Me.m_dX + dLon * Math.Cos(I * Math.PI / 18), Me.m_dY + dLat * Math.Sin(I * Math.PI / 18), Nothing))
            Next
            ' Closing appends the first MapPoint object again, not a copy, which makes 37 points.
            If bClosed Then pts.Add(pts.Points(0))
            Return New MapPoly(New MapParts(pts))
        End Function

        ' Miles between two points: 69.17 miles a degree of latitude, times cos(latitude) for longitude
        Friend Function MilesTo(ByVal pt As MapPoint) As Double
            ' A flat approximation: the longitude scale is taken at the mean latitude of the two
            ' points. Two points 0.01 degree of longitude apart at latitude 60 are 0.01 * 69.17 *
            ' 0.5, or about 0.346 miles, apart.
            Dim dScaleX As Double = MILES_PER_DEGREE * Math.Cos((Me.m_dY + pt.Y) / 2 * Math.PI / 180)
            Return Math.Sqrt(((pt.X - Me.m_dX) * dScaleX) ^ 2 + ((pt.Y - Me.m_dY) * MILES_PER_DEGREE) ^ 2)
        End Function

        ' Points at the same place are equal (intersections found twice are listed once)
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim pt As MapPoint = TryCast(obj, MapPoint)
            ' Compares the doubles exactly and ignores Name. GetHashCode below uses the same two
            ' values, so a Hashtable treats points at one place as one key.
            Return pt IsNot Nothing AndAlso pt.X = Me.m_dX AndAlso pt.Y = Me.m_dY
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.m_dX.GetHashCode() Xor Me.m_dY.GetHashCode()
        End Function
    End Class

    ''' <summary>
    ''' An ordered run of points, used either as a polygon ring or as one part of a line. Points is
    ''' an untyped ArrayList that callers may replace outright; MapLine.IntersectsAt sets it to
    ''' Nothing.
    ''' </summary>
    Public Class MapPoints
        Public Points As New ArrayList()
        Public Pen As Pen
        Public Name As String

        Public Sub Add(ByVal pt As MapPoint)
            Me.Points.Add(pt)
        End Sub

        Public Function ToPixPointF(ByVal coords As MapCoordinates) As PointF()
            ' An empty list gives a zero-length array.
            Dim pts(Me.Points.Count - 1) As PointF
            For I As Integer = 0 To Me.Points.Count - 1
                pts(I) = DirectCast(Me.Points(I), MapPoint).ToPixPointF(coords)
            Next
            Return pts
        End Function

        ' Consecutive pairs, and last to first when closed
        Public Function ToLineSegments(ByVal bClosed As Boolean) As MapLineSegment()
            ' A list with fewer than two points gives no segments. Each segment holds references
            ' to the list's own points.
            Dim segs As New ArrayList()
            For I As Integer = 1 To Me.Points.Count - 1
                segs.Add(New MapLineSegment(Me.Points(I - 1), Me.Points(I)))
            Next
            ' Two points are never closed back on themselves. A ring that already repeats its
            ' first point, as MapCoordinates.ToPolygon builds, gets a zero-length closing segment.
            If bClosed AndAlso Me.Points.Count > 2 Then segs.Add(New MapLineSegment(Me.Points(Me.Points.Count - 1), Me.Points(0)))
            Return DirectCast(segs.ToArray(GetType(MapLineSegment)), MapLineSegment())
        End Function

        ' True when every point of the other ring lies inside this one
        Public Function Contains(ByVal other As MapPoints) As Boolean
            ' Only the vertices of the other ring are tested. An empty other ring gives True.
            For Each pt As MapPoint In other.Points
                If Not Me.IsPointIn(pt) Then Return False
            Next
            Return True
        End Function

        ' x,y:x,y:... in invariant-culture decimals
        Public Overrides Function ToString() As String
            Dim szPoints(Me.Points.Count - 1) As String
            For I As Integer = 0 To Me.Points.Count - 1
                Dim pt As MapPoint = Me.Points(I)
                ' The "R" format parses back to the identical double, and the invariant culture
                ' always writes "." as the decimal mark. The "." matters because "," separates the
                ' numbers. MapPoly's copy constructor relies on this round trip.
                szPoints(I) = pt.X.ToString("R", Globalization.CultureInfo.InvariantCulture) & "," & pt.Y.ToString("R", Globalization.CultureInfo.InvariantCulture)
            Next
            Return String.Join(":", szPoints)
        End Function

        ' Even-odd test of the point against this ring
        Friend Function IsPointIn(ByVal pt As MapPoint) As Boolean
            ' Counts how often a ray from the point toward increasing X crosses the ring; an odd
            ' count means inside. The ring needs at least one point, which is why
            ' MapPoly.IsPointIn skips empty parts. Starting with the last point as the previous
            ' one tests the closing edge without repeating the first point.
            Dim bIn As Boolean = False
            Dim ptPrev As MapPoint = Me.Points(Me.Points.Count - 1)
            For Each ptCur As MapPoint In Me.Points
                ' The first clause passes only for edges that straddle pt.Y, so the division below
                ' never divides by zero.
                If (ptCur.Y > pt.Y) <> (ptPrev.Y > pt.Y) AndAlso _
                   pt.X < (ptPrev.X - ptCur.X) * (pt.Y - ptCur.Y) / (ptPrev.Y - ptCur.Y) + ptCur.X Then bIn = Not bIn
                ptPrev = ptCur
            Next
            Return bIn
        End Function

        Friend Function LengthInMiles() As Double
            ' Open length, with no closing leg. An empty list or a single point gives 0.
            Dim dMiles As Double = 0
            For I As Integer = 1 To Me.Points.Count - 1
                dMiles += DirectCast(Me.Points(I - 1), MapPoint).MilesTo(Me.Points(I))
            Next
            Return dMiles
        End Function

        ' Douglas-Peucker, tolerance in degrees
        Friend Function Simplify(ByVal dTolerance As Double) As MapPoints
            ' The result keeps this pen and name and shares the kept MapPoint objects.
            Dim pts As New MapPoints()
            pts.Pen = Me.Pen
            pts.Name = Me.Name
            Dim bKeep(Me.Points.Count - 1) As Boolean
            ' The two end points are always kept. With two points or fewer, nothing else can be
            ' dropped.
            If Me.Points.Count > 0 Then bKeep(0) = True : bKeep(Me.Points.Count - 1) = True
            If Me.Points.Count > 2 Then Me.SimplifyRange(0, Me.Points.Count - 1, dTolerance, bKeep)
            For I As Integer = 0 To Me.Points.Count - 1
                If bKeep(I) Then pts.Add(Me.Points(I))
            Next
            Return pts
        End Function

        Private Sub SimplifyRange(ByVal nFirst As Integer, ByVal nLast As Integer, ByVal dTolerance As Double, ByVal bKeep() As Boolean)
            Dim seg As New MapLineSegment(Me.Points(nFirst), Me.Points(nLast))
            Dim dMax As Double = 0, nMax As Integer = 0
            For I As Integer = nFirst + 1 To nLast - 1
                ' Scales of 1 measure in raw degrees, so the tolerance is in degrees and weighs a
                ' degree of longitude the same as a degree of latitude.
                Dim d As Double = seg.DistanceTo(Me.Points(I), 1, 1)
                If d > dMax Then dMax = d : nMax = I
            Next
            ' For (0,0), (1,0.05), (2,0), the middle point lies 0.05 from the chord. It is dropped
            ' at tolerance 0.1 and kept at 0.01.
            If dMax <= dTolerance Then Return
            bKeep(nMax) = True
            ' Splits at the farthest point. Both halves share nMax as an end, and it is already
            ' marked as kept.
            Me.SimplifyRange(nFirst, nMax, dTolerance, bKeep)
            Me.SimplifyRange(nMax, nLast, dTolerance, bKeep)
        End Sub
    End Class

    Public Class MapParts
        Implements IEnumerable

        ''' <summary>
        ''' Holds only MapPoints, since the only way in is Add.
        ''' </summary>
        Private m_List As New ArrayList()

        Public Sub New()
        End Sub

        Public Sub New(ByVal pts As MapPoints)
            Me.Add(pts)
        End Sub

        Public Sub Add(ByVal pts As MapPoints)
            Me.m_List.Add(pts)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal n As Integer) As MapPoints
            Get
                Return DirectCast(Me.m_List(n), MapPoints)
            End Get
        End Property

        ' Callers index it (Part(0)), enumerate it and assign it to MapPoints(); Nothing while there are no parts
        Public ReadOnly Property Part() As MapParts
            Get
                ' Returns this same object, not a copy.
                If Me.m_List.Count = 0 Then Return Nothing
                Return Me
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.m_List.GetEnumerator()
        End Function

        ''' <summary>
        ''' A narrowing conversion, so it needs an explicit CType under Option Strict. The array is
        ''' new, but its elements are the same MapPoints objects.
        ''' </summary>
        Public Shared Narrowing Operator CType(ByVal parts As MapParts) As MapPoints()
            Return DirectCast(parts.m_List.ToArray(GetType(MapPoints)), MapPoints())
        End Operator

        ' Reads the shape text: the name up to the first ",", then parts separated by ":"
        Friend Shared Function Parse(ByVal szShapeData As String, ByRef szName As String) As MapParts
            Dim parts As New MapParts()
            ' The name ends at the first comma, so a parsed name never holds a comma. Text without
            ' a comma is all name and gives no parts.
            Dim nComma As Integer = szShapeData.IndexOf(","c)
            If nComma < 0 Then szName = szShapeData : Return parts
            szName = szShapeData.Substring(0, nComma)
            ' Each ":" piece becomes one part, and its numbers are read as x,y pairs.
            ' "A,1,2,3,4:5,6,7,8" gives name "A" and two parts of two points each. An odd last
            ' number is skipped by the loop bound, and an empty piece gives a part with no points.
            ' Double.Parse throws on text that is not a number.
            For Each szPart As String In szShapeData.Substring(nComma + 1).Split(":"c)
                Dim szXY() As String = szPart.Split(","c)
                Dim pts As New MapPoints()
                For I As Integer = 0 To szXY.Length - 2 Step 2
                    pts.Add(New MapPoint(Double.Parse(szXY(I), Globalization.CultureInfo.InvariantCulture), Double.Parse(szXY(I + 1), Globalization.CultureInfo.InvariantCulture), Nothing))
                Next
                parts.Add(pts)
            Next
            Return parts
        End Function

        ' Parts as shape text, points of a part separated by ","
        Public Overrides Function ToString() As String
            Dim szParts(Me.m_List.Count - 1) As String
            For I As Integer = 0 To Me.m_List.Count - 1
                ' MapPoints.ToString separates its points with ":", but here ":" separates parts,
                ' so the points become one flat list. Points (1,2) and (3,4) give "1,2:3,4", which
                ' becomes "1,2,3,4".
                szParts(I) = Me.Item(I).ToString().Replace(":", ",")
            Next
            Return String.Join(":", szParts)
        End Function

        ' Every point of every part, in order
        Friend Function AllPoints() As MapPoints
            ' The new list shares the point objects and has no pen or name.
            Dim pts As New MapPoints()
            For Each part As MapPoints In Me.m_List
                pts.Points.AddRange(part.Points)
            Next
            Return pts
        End Function

        Friend Function Extent() As MapRect
            Dim rc As MapRect = Nothing
            For Each pt As MapPoint In Me.AllPoints().Points
                ' The first point seeds the box, so no sentinel bounds are needed. Top is the
                ' largest Y (north) and Left the smallest X. With no points at all, the result is
                ' a default MapRect whose sides are all 0.
                If rc Is Nothing Then rc = New MapRect(pt.Y, pt.Y, pt.X, pt.X, Nothing)
                rc.Top = Math.Max(rc.Top, pt.Y)
                rc.Bottom = Math.Min(rc.Bottom, pt.Y)
                rc.Left = Math.Min(rc.Left, pt.X)
                rc.Right = Math.Max(rc.Right, pt.X)
            Next
            If rc Is Nothing Then rc = New MapRect()
            Return rc
        End Function

        ''' <summary>
        ''' Simplifies each part on its own, so the part count stays the same.
        ''' </summary>
        Friend Function Simplify(ByVal dTolerance As Double) As MapParts
            Dim parts As New MapParts()
            For Each part As MapPoints In Me.m_List
                parts.Add(part.Simplify(dTolerance))
            Next
            Return parts
        End Function
    End Class

    ''' <summary>
    ''' A polygon of one or more rings, with a Name and Pen for drawing.
    ''' </summary>
    Public Class MapPoly
        Public Name As String
        Public Pen As Pen
        Public Parts As New MapParts()

        Public Sub New()
        End Sub

        Public Sub New(ByVal szShapeData As String)
            ' Parse fills Name through its ByRef argument.
            Me.Parts = MapParts.Parse(szShapeData, Me.Name)
        End Sub

        Public Sub New(ByVal parts As MapParts)
            Me.Parts = parts
        End Sub

        Public Sub New(ByVal src As MapPoly)
            ' A deep copy made through the shape text: the new rings and points carry the same
            ' coordinates but no point names. Name is set again afterwards because a name holding
            ' a comma would be cut short by the parse.
            Me.New(src.ToString())
            Me.Name = src.Name
            Me.Pen = src.Pen
        End Sub

        ' Lat/long box, or the pixel box when coordinates are given
        Public Function Extent(Optional ByVal coords As MapCoordinates = Nothing) As MapRect
            ' Parts.Extent always builds a new MapRect, so naming it affects no other box.
            Dim rc As MapRect = Me.Parts.Extent()
            rc.Name = Me.Name
            If coords Is Nothing Then Return rc
            ' In the pixel box, Top and Bottom hold pixel rows, so Top is less than Bottom. Width
            ' and Height stay positive because they use Abs.
            Dim ptTopLeft As PointF = rc.TopLeft().ToPixPointF(coords)
            Dim ptBottomRight As PointF = rc.BottomRight().ToPixPointF(coords)
            Return New MapRect(ptTopLeft.Y, ptBottomRight.Y, ptTopLeft.X, ptBottomRight.X, Me.Name)
        End Function

        ' Area centroid over all parts (holes wound the other way subtract); the mean point when there is no area
        Public Function Centroid() As MapPoint
            ' The shoelace sums: dArea ends up as twice the signed area, so 3 * dArea is the 6A of
            ' the centroid formula. A unit square wound counter-clockwise gives dArea 2, dX 3 and
            ' dY 3, so the centroid is (0.5, 0.5). A repeated closing point adds a zero cross
            ' product.
            Dim dArea As Double = 0, dX As Double = 0, dY As Double = 0
            For Each part As MapPoints In Me.Parts
                For Each seg As MapLineSegment In part.ToLineSegments(True)
                    Dim dCross As Double = seg.Point1.X * seg.Point2.Y - seg.Point2.X * seg.Point1.Y
                    dArea += dCross
                    dX += (seg.Point1.X + seg.Point2.X) * dCross
                    dY += (seg.Point1.Y + seg.Point2.Y) * dCross
                Next
            Next
            ' Zero area means a flat or point-like shape. The mean below counts a repeated closing
            ' point twice, and a polygon with no points gives (0, 0).
            If dArea <> 0 Then Return New MapPoint(dX / (3 * dArea), dY / (3 * dArea), Nothing)
            Dim pts As MapPoints = Me.ToMapPoints()
            dX = 0 : dY = 0
            For Each pt As MapPoint In pts.Points
                dX += pt.X / pts.Points.Count
                dY += pt.Y / pts.Points.Count
            Next
            Return New MapPoint(dX, dY, Nothing)
        End Function

        ' The clipped polygon, Nothing where they do not overlap. Each part of one is clipped
        ' (Sutherland-Hodgman) against the other's ring, which must be convex: the other's when it is, else ours.
        Public Function Intersection(ByVal other As MapPoly) As MapPoly
            Dim polyClip As MapPoly = other, polySubject As MapPoly = Me
            ' Uses the other polygon as the clip when it is a single convex ring. Otherwise this
            ' polygon's first ring clips each part of the other.
            If other.Parts.Count <> 1 OrElse Not IsConvex(other.Parts(0)) Then polyClip = Me : polySubject = other
            Dim poly As New MapPoly()
            ' The result always takes this polygon's name and pen, whichever side was clipped.
            poly.Name = Me.Name
            poly.Pen = Me.Pen
            For Each part As MapPoints In polySubject.Parts
                Dim pts As MapPoints = ClipRing(part, polyClip.Parts(0))
                ' Fewer than three points enclose no area. Kept rings are closed by appending
                ' their first point object.
                If pts.Points.Count >= 3 Then
                    pts.Add(pts.Points(0))
                    poly.Parts.Add(pts)
                End If
            Next
            If poly.Parts.Count = 0 Then Return Nothing
            Return poly
        End Function

        ' Twice the signed area of a ring: positive when it winds counter-clockwise
        Private Shared Function SignedArea(ByVal ring As MapPoints) As Double
            ' A unit square wound counter-clockwise gives 2.
            Dim dArea As Double = 0
            For Each seg As MapLineSegment In ring.ToLineSegments(True)
                dArea += seg.Point1.X * seg.Point2.Y - seg.Point2.X * seg.Point1.Y
            Next
            Return dArea
        End Function

        ' Every turn along the ring (its repeated points left out) goes the same way
        Private Shared Function IsConvex(ByVal ring As MapPoints) As Boolean
            Dim segs As New ArrayList()
            For Each seg As MapLineSegment In ring.ToLineSegments(True)
                ' Zero-length segments, such as a repeated closing point, are left out. Each would
                ' give Side 0 for every point and hide the real turn.
                If Not seg.Point1.Equals(seg.Point2) Then segs.Add(seg)
            Next
            Dim nSign As Integer = 0
            For I As Integer = 0 To segs.Count - 1
                Dim nTurn As Integer = Math.Sign(DirectCast(segs(I), MapLineSegment).Side(DirectCast(segs((I + 1) Mod segs.Count), MapLineSegment).Point2))
                If nTurn <> 0 AndAlso nSign <> 0 AndAlso nTurn <> nSign Then Return False
                If nTurn <> 0 Then nSign = nTurn
            Next
            Return True
        End Function

        Private Shared Function ClipRing(ByVal subject As MapPoints, ByVal clip As MapPoints) As MapPoints
            Dim pts As MapPoints = subject
            ' With this sign, inside is the left of each edge for a counter-clockwise clip and the
            ' right for a clockwise one, so the clip may wind either way. A clip ring with zero
            ' area gives 0, so every point counts as inside.
            Dim nWinding As Integer = Math.Sign(SignedArea(clip))
            ' Each clip edge replaces the subject with the part of it on the inside of that edge,
            ' including points on the edge itself.
            For Each edge As MapLineSegment In clip.ToLineSegments(True)
                If pts.Points.Count = 0 Then Exit For
                Dim ptsIn As New MapPoints()
                ' Starting from the last point tests the subject's closing edge too.
                Dim ptPrev As MapPoint = pts.Points(pts.Points.Count - 1)
                For Each pt As MapPoint In pts.Points
                    Dim bIn As Boolean = edge.Side(pt) * nWinding >= 0
                    ' When a point and its predecessor lie on different sides, the crossing comes
                    ' first. For the edge (0,0)-(1,0) with winding 1, (0.5,-1) is outside and
                    ' (0.5,1) inside, and they cross at fraction 0.5, at (0.5, 0).
                    If bIn <> (edge.Side(ptPrev) * nWinding >= 0) Then ptsIn.Add(edge.LineCrossing(ptPrev, pt))
                    If bIn Then ptsIn.Add(pt)
                    ptPrev = pt
                Next
                pts = ptsIn
            Next
            Return pts
        End Function

        ' Even-odd over all parts, so holes are outside
        Public Function IsPointIn(ByVal pt As MapPoint) As Boolean
            Dim bIn As Boolean = False
            For Each part As MapPoints In Me.Parts
                ' The flips make a point inside an outer ring and inside one ring within it count
                ' as outside, whichever way those rings wind.
                If part.Points.Count > 0 AndAlso part.IsPointIn(pt) Then bIn = Not bIn
            Next
            Return bIn
        End Function

        Public Function Simplify(ByVal dTolerance As Double) As MapPoly
            ' Each part is simplified on its own, and the name and pen are carried over.
            Dim poly As New MapPoly(Me.Parts.Simplify(dTolerance))
            poly.Name = Me.Name
            poly.Pen = Me.Pen
            Return poly
        End Function

        Public Function ToMapPoints() As MapPoints
            Return Me.Parts.AllPoints()
        End Function

        ' Server shape text: name "," part { ":" part }
        Public Overrides Function ToString() As String
            ' MapParts.Parse reads this back. A Name of Nothing concatenates as empty, giving a
            ' leading "," that parses back to an empty name.
            Return Me.Name & "," & Me.Parts.ToString()
        End Function
    End Class

    ''' <summary>
    ''' A line of one or more open parts; its segments never join the last point to the first.
    ''' </summary>
    Public Class MapLine
        Public Name As String
        Public Pen As Pen
        Public Parts As New MapParts()

        Public Sub New()
        End Sub

        Public Sub New(ByVal szShapeData As String)
            Me.Parts = MapParts.Parse(szShapeData, Me.Name)
        End Sub

        Public Function Extent() As MapRect
            Dim rc As MapRect = Me.Parts.Extent()
            rc.Name = Me.Name
            Return rc
        End Function

        Public Function ToMapPoints() As MapPoints
            Return Me.Parts.AllPoints()
        End Function

        Private Function Segments() As ArrayList
            Dim segs As New ArrayList()
            For Each part As MapPoints In Me.Parts
                segs.AddRange(part.ToLineSegments(False))
            Next
            Return segs
        End Function

        ' Points where the two lines cross; Points is Nothing when they do not
        Public Function IntersectsAt(ByVal other As MapLine) As MapPoints
            Dim pts As New MapPoints()
            ' Points starts as Nothing so callers can test for no crossing, and the list is made
            ' at the first crossing. Every pair of segments is tested, and a crossing found by two
            ' pairs, such as one at a shared vertex, is added once for each pair.
            pts.Points = Nothing
            For Each seg As MapLineSegment In Me.Segments()
                For Each segOther As MapLineSegment In other.Segments()
                    Dim pt As MapPoint = seg.CrossAt(segOther)
                    If pt Is Nothing Then Continue For
                    If pts.Points Is Nothing Then pts.Points = New ArrayList()
                    pts.Add(pt)
                Next
            Next
            Return pts
        End Function

        Public Function Simplify(ByVal dTolerance As Double) As MapLine
            Dim line As New MapLine()
            line.Name = Me.Name
            line.Pen = Me.Pen
            line.Parts = Me.Parts.Simplify(dTolerance)
            Return line
        End Function

        ' True when a point of the line is inside the polygon or the line crosses one of its edges
        Public Function Intersects(ByVal poly As MapPoly) As Boolean
            ' The vertex test catches a line lying wholly inside. The edge test below catches a
            ' line that passes through without any vertex inside.
            For Each pt As MapPoint In Me.ToMapPoints().Points
                If poly.IsPointIn(pt) Then Return True
            Next
            For Each part As MapPoints In poly.Parts
                For Each edge As MapLineSegment In part.ToLineSegments(True)
                    For Each seg As MapLineSegment In Me.Segments()
                        If seg.CrossAt(edge) IsNot Nothing Then Return True
                    Next
                Next
            Next
            Return False
        End Function

        Public Function LengthInMiles() As Double
            Dim dMiles As Double = 0
            For Each part As MapPoints In Me.Parts
                dMiles += part.LengthInMiles()
            Next
            Return dMiles
        End Function

        ' Distance to the nearest segment
        Public Function DistanceToInMiles(ByVal pt As MapPoint) As Double
            Dim dMin As Double = Double.MaxValue
            ' One longitude scale, taken at the query point's latitude, serves every segment. At
            ' latitude 60 it is 34.585 miles a degree. A line with no segments gives
            ' Double.MaxValue.
            Dim dScaleX As Double = MapPoint.MILES_PER_DEGREE * Math.Cos(pt.Y * Math.PI / 180)
            For Each seg As MapLineSegment In Me.Segments()
                dMin = Math.Min(dMin, seg.DistanceTo(pt, dScaleX, MapPoint.MILES_PER_DEGREE))
            Next
            Return dMin
        End Function

        ' The point half way along each part
        Public Function Centers() As MapPoints
            Dim pts As New MapPoints()
            For Each part As MapPoints In Me.Parts
                If part.Points.Count = 0 Then Continue For
                ' Walks the segments, subtracting each length until half the length falls within
                ' one. For segments of 3 and 5 miles the half is 4: after the first, 1 is left, so
                ' the center lies at fraction 0.2 of the second. Zero-length segments are passed
                ' over, and a single-point part keeps that point.
                Dim dHalf As Double = part.LengthInMiles() / 2
                Dim ptCenter As MapPoint = part.Points(0)
                For Each seg As MapLineSegment In part.ToLineSegments(False)
                    Dim dMiles As Double = seg.LengthInMiles()
                    If dMiles > 0 AndAlso dHalf <= dMiles Then
                        ptCenter = seg.PointAt(dHalf / dMiles)
                        Exit For
                    End If
                    dHalf -= dMiles
                Next
                pts.Add(ptCenter)
            Next
            Return pts
        End Function
    End Class

    ''' <summary>
    ''' Holds its two end points by reference.
    ''' </summary>
    Public Class MapLineSegment
        Public Point1 As MapPoint
        Public Point2 As MapPoint

        ''' <summary>
        ''' Converts two pixel points through the view and gives both the same name.
        ''' </summary>
        Public Sub New(ByVal p1 As Point, ByVal p2 As Point, ByVal coords As MapCoordinates, ByVal szName As String)
            Me.Point1 = New MapPoint(p1.X, p1.Y, coords, szName)
            Me.Point2 = New MapPoint(p2.X, p2.Y, coords, szName)
        End Sub

        Friend Sub New(ByVal pt1 As MapPoint, ByVal pt2 As MapPoint)
            Me.Point1 = pt1
            Me.Point2 = pt2
        End Sub

        Public Function LengthInMiles() As Double
            Return Me.Point1.MilesTo(Me.Point2)
        End Function

        Public Function MidPoint() As MapPoint
            Return Me.PointAt(0.5)
        End Function

        ' The point at the given fraction of the way from Point1 to Point2
        Friend Function PointAt(ByVal dFraction As Double) As MapPoint
            ' A fraction of 0 gives Point1 and 1 gives Point2; values outside 0 to 1 extend along
            ' the line. The new point takes Point1's name.
            Return New MapPoint(Me.Point1.X + (Me.Point2.X - Me.Point1.X) * dFraction, Me.Point1.Y + (Me.Point2.Y - Me.Point1.Y) * dFraction, Me.Point1.Name)
        End Function

        ' Positive left of the segment (looking from Point1 to Point2), negative right, 0 on its line
        Friend Function Side(ByVal pt As MapPoint) As Double
            ' The cross product of (Point2 - Point1) and (pt - Point1), which is twice the
            ' triangle's area. For the segment (0,0)-(1,0) and the point (0,1) it gives 1, on the
            ' left with north up.
            Return (Me.Point2.X - Me.Point1.X) * (pt.Y - Me.Point1.Y) - (Me.Point2.Y - Me.Point1.Y) * (pt.X - Me.Point1.X)
        End Function

        ' Where the segment from pt1 to pt2 crosses this segment's line (the two ends on either side)
        Friend Function LineCrossing(ByVal pt1 As MapPoint, ByVal pt2 As MapPoint) As MapPoint
            ' Side changes linearly from pt1 to pt2, so it is zero at the fraction s1 / (s1 - s2).
            ' The two ends must lie on different sides of the line, or the divisor can be 0;
            ' ClipRing calls this only when their sides differ.
            Return New MapLineSegment(pt1, pt2).PointAt(Me.Side(pt1) / (Me.Side(pt1) - Me.Side(pt2)))
        End Function

        ' Where the two segments cross, Nothing when they do not (parallel ones never do)
        Friend Function CrossAt(ByVal other As MapLineSegment) As MapPoint
            ' The cross product of the two directions: 0 for parallel or collinear segments and
            ' for a zero-length one.
            Dim dDenom As Double = (Me.Point2.X - Me.Point1.X) * (other.Point2.Y - other.Point1.Y) - (Me.Point2.Y - Me.Point1.Y) * (other.Point2.X - other.Point1.X)
            If dDenom = 0 Then Return Nothing
            ' dThis is the fraction along this segment and dOther the fraction along the other.
            ' For (0,0)-(2,0) against (1,-1)-(1,1), dDenom is 4 and dThis is 2/4, which gives
            ' (1,0). Both bounds are inclusive, so touching at an end counts as crossing.
            Dim dThis As Double = other.Side(Me.Point1) / dDenom
            Dim dOther As Double = -Me.Side(other.Point1) / dDenom
            If dThis < 0 OrElse dThis > 1 OrElse dOther < 0 OrElse dOther > 1 Then Return Nothing
            Return Me.PointAt(dThis)
        End Function

        ' Distance from the point to the segment, x and y scaled first (1 for degrees, miles a degree for miles)
        Friend Function DistanceTo(ByVal pt As MapPoint, ByVal dScaleX As Double, ByVal dScaleY As Double) As Double
            ' Both offsets are scaled before the projection, so the nearest point is found in
            ' miles when miles are asked for. dT is clamped to 0..1, so beyond the ends the
            ' distance is to the nearer end, and a zero-length segment measures to Point1. For
            ' (0,0)-(1,0) and the point (2,1) at scale 1, dT is 1 and the distance is about 1.414.
            Dim dX As Double = (Me.Point2.X - Me.Point1.X) * dScaleX, dY As Double = (Me.Point2.Y - Me.Point1.Y) * dScaleY
            Dim dPX As Double = (pt.X - Me.Point1.X) * dScaleX, dPY As Double = (pt.Y - Me.Point1.Y) * dScaleY
            Dim dT As Double = 0
            If dX <> 0 OrElse dY <> 0 Then dT = Math.Max(0, Math.Min(1, (dPX * dX + dPY * dY) / (dX * dX + dY * dY)))
            Return Math.Sqrt((dPX - dT * dX) ^ 2 + (dPY - dT * dY) ^ 2)
        End Function
    End Class

    ''' <summary>
    ''' In a lat/long box Top is north of Bottom. The pixel boxes from MapPoly.Extent hold pixel
    ''' values instead, with Top less than Bottom.
    ''' </summary>
    Public Class MapRect
        Public Top As Double
        Public Bottom As Double
        Public Left As Double
        Public Right As Double
        Public Name As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal dTop As Double, ByVal dBottom As Double, ByVal dLeft As Double, ByVal dRight As Double, ByVal szName As String)
            Me.Top = dTop
            Me.Bottom = dBottom
            Me.Left = dLeft
            Me.Right = dRight
            Me.Name = szName
        End Sub

        Public Function Center() As MapPoint
            Return New MapPoint((Me.Left + Me.Right) / 2, (Me.Top + Me.Bottom) / 2, Me.Name)
        End Function

        Public Function TopLeft() As MapPoint
            Return New MapPoint(Me.Left, Me.Top, Me.Name)
        End Function

        Public Function BottomRight() As MapPoint
            Return New MapPoint(Me.Right, Me.Bottom, Me.Name)
        End Function

        Public Function Width() As Double
            Return Math.Abs(Me.Right - Me.Left)
        End Function

        Public Function Height() As Double
            Return Math.Abs(Me.Top - Me.Bottom)
        End Function

        ' Across the middle latitude
        Public Function WidthInMiles() As Double
            ' At a middle latitude of 60, one degree of width is 69.17 * 0.5, or 34.585 miles.
            Return Me.Width() * MapPoint.MILES_PER_DEGREE * Math.Cos((Me.Top + Me.Bottom) / 2 * Math.PI / 180)
        End Function

        Public Function HeightInMiles() As Double
            Return Me.Height() * MapPoint.MILES_PER_DEGREE
        End Function

        ' The union of both boxes
        Public Function Add(ByVal other As MapRect) As MapRect
            ' Top takes the larger value and Bottom the smaller, as in lat/long boxes where north
            ' is larger. The union keeps this box's name.
            Return New MapRect(Math.Max(Me.Top, other.Top), Math.Min(Me.Bottom, other.Bottom), Math.Min(Me.Left, other.Left), Math.Max(Me.Right, other.Right), Me.Name)
        End Function
    End Class

    ''' <summary>
    ''' The geographic window shown in a picture: pixel (0,0) is at Left, Top, and XtoLon and YtoLat
    ''' give the degrees per pixel.
    ''' </summary>
    Public Class MapCoordinates
        Public Top As Double
        Public Bottom As Double
        Public Left As Double
        Public Right As Double
        ' Degrees per pixel
        Public XtoLon As Double
        Public YtoLat As Double

        Public ReadOnly Property Width() As Double
            Get
                Return Me.Right - Me.Left
            End Get
        End Property

        Public ReadOnly Property Height() As Double
            Get
                Return Me.Top - Me.Bottom
            End Get
        End Property

        Public ReadOnly Property CenterX() As Double
            Get
                Return (Me.Left + Me.Right) / 2
            End Get
        End Property

        Public ReadOnly Property CenterY() As Double
            Get
                Return (Me.Top + Me.Bottom) / 2
            End Get
        End Property

        ' The view's rectangle as a closed ring
        Public Function ToPolygon() As MapPoly
            ' Left-top, right-top, right-bottom, left-bottom, then back to the start: clockwise
            ' with north up, so SignedArea is negative, which ClipRing handles through its winding
            ' sign.
            Dim pts As New MapPoints()
            pts.Add(New MapPoint(Me.Left, Me.Top, Nothing))
            pts.Add(New MapPoint(Me.Right, Me.Top, Nothing))
            pts.Add(New MapPoint(Me.Right, Me.Bottom, Nothing))
            pts.Add(New MapPoint(Me.Left, Me.Bottom, Nothing))
            pts.Add(New MapPoint(Me.Left, Me.Top, Nothing))
            Return New MapPoly(New MapParts(pts))
        End Function

        Public Function XpixToLon(ByVal nPixX As Integer) As Double
            ' With Left -90 and XtoLon 0.001, pixel 200 gives -89.8.
            Return Me.Left + nPixX * Me.XtoLon
        End Function

        Public Function YpixToLat(ByVal nPixY As Integer) As Double
            ' Subtracts because pixel rows count downward while latitude grows northward.
            Return Me.Top - nPixY * Me.YtoLat
        End Function
    End Class

End Namespace
