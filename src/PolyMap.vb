Imports System.Drawing.Drawing2D
Imports System.Globalization

' Map geometry in decimal degrees (X = longitude, Y = latitude) and its conversion to picture pixels.
' Shape text as the server sends it: name "," part { ":" part }, part := x "," y { "," x "," y }
Namespace PolyMap

    Public Class MapPoint
        Private m_dX As Double
        Private m_dY As Double
        Public Name As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal szName As String)
            Me.m_dX = x
            Me.m_dY = y
            Me.Name = szName
        End Sub

        Public Sub New(ByVal nPixX As Integer, ByVal nPixY As Integer, ByVal coords As MapCoordinates, Optional ByVal szName As String = Nothing)
            Me.New(coords.XpixToLon(nPixX), coords.YpixToLat(nPixY), szName)
        End Sub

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
            Throw New NotImplementedException()
        End Function

        ' A circle of the given radius around the point
        Public Function Buffer(ByVal dRadiusMiles As Double, ByVal bClosed As Boolean) As MapPoly
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class MapPoints
        Public Points As New ArrayList()
        Public Pen As Pen
        Public Name As String

        Public Sub Add(ByVal pt As MapPoint)
            Me.Points.Add(pt)
        End Sub

        Public Function ToPixPointF(ByVal coords As MapCoordinates) As PointF()
            Throw New NotImplementedException()
        End Function

        Public Function ToLineSegments(ByVal bClosed As Boolean) As MapLineSegment()
            Throw New NotImplementedException()
        End Function

        ' True when every point of the other ring lies inside this one
        Public Function Contains(ByVal other As MapPoints) As Boolean
            Throw New NotImplementedException()
        End Function

        ' x,y:x,y:... in invariant-culture decimals
        Public Overrides Function ToString() As String
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class MapParts
        Implements IEnumerable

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

        ' Callers index it (Part(0)), enumerate it and assign it to MapPoints()
        Public ReadOnly Property Part() As MapParts
            Get
                Return Me
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.m_List.GetEnumerator()
        End Function

        Public Shared Narrowing Operator CType(ByVal parts As MapParts) As MapPoints()
            Return DirectCast(parts.m_List.ToArray(GetType(MapPoints)), MapPoints())
        End Operator
    End Class

    Public Class MapPoly
        Public Name As String
        Public Pen As Pen
        Public Parts As New MapParts()

        Public Sub New()
        End Sub

        Public Sub New(ByVal szShapeData As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub New(ByVal parts As MapParts)
            Me.Parts = parts
        End Sub

        Public Sub New(ByVal src As MapPoly)
            Throw New NotImplementedException()
        End Sub

        ' Lat/long box, or the pixel box when coordinates are given
        Public Function Extent(Optional ByVal coords As MapCoordinates = Nothing) As MapRect
            Throw New NotImplementedException()
        End Function

        Public Function Centroid() As MapPoint
            Throw New NotImplementedException()
        End Function

        ' The clipped polygon, Nothing where they do not overlap
        Public Function Intersection(ByVal other As MapPoly) As MapPoly
            Throw New NotImplementedException()
        End Function

        Public Function IsPointIn(ByVal pt As MapPoint) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function Simplify(ByVal dTolerance As Double) As MapPoly
            Throw New NotImplementedException()
        End Function

        Public Function ToMapPoints() As MapPoints
            Throw New NotImplementedException()
        End Function

        Public Overrides Function ToString() As String
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class MapLine
        Public Name As String
        Public Pen As Pen
        Public Parts As New MapParts()

        Public Sub New()
        End Sub

        Public Sub New(ByVal szShapeData As String)
            Throw New NotImplementedException()
        End Sub

        Public Function Extent() As MapRect
            Throw New NotImplementedException()
        End Function

        Public Function ToMapPoints() As MapPoints
            Throw New NotImplementedException()
        End Function

        Public Function IntersectsAt(ByVal other As MapLine) As MapPoints
            Throw New NotImplementedException()
        End Function

        Public Function Simplify(ByVal dTolerance As Double) As MapLine
            Throw New NotImplementedException()
        End Function

        Public Function Intersects(ByVal poly As MapPoly) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function LengthInMiles() As Double
            Throw New NotImplementedException()
        End Function

        Public Function DistanceToInMiles(ByVal pt As MapPoint) As Double
            Throw New NotImplementedException()
        End Function

        Public Function Centers() As MapPoints
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class MapLineSegment
        Public Point1 As MapPoint
        Public Point2 As MapPoint

        Public Sub New(ByVal p1 As Point, ByVal p2 As Point, ByVal coords As MapCoordinates, ByVal szName As String)
            Me.Point1 = New MapPoint(p1.X, p1.Y, coords, szName)
            Me.Point2 = New MapPoint(p2.X, p2.Y, coords, szName)
        End Sub

        Public Function LengthInMiles() As Double
            Throw New NotImplementedException()
        End Function

        Public Function MidPoint() As MapPoint
            Throw New NotImplementedException()
        End Function
    End Class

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
            Throw New NotImplementedException()
        End Function

        Public Function TopLeft() As MapPoint
            Throw New NotImplementedException()
        End Function

        Public Function BottomRight() As MapPoint
            Throw New NotImplementedException()
        End Function

        Public Function Width() As Double
            Throw New NotImplementedException()
        End Function

        Public Function Height() As Double
            Throw New NotImplementedException()
        End Function

        Public Function WidthInMiles() As Double
            Throw New NotImplementedException()
        End Function

        Public Function HeightInMiles() As Double
            Throw New NotImplementedException()
        End Function

        ' The union of both boxes
        Public Function Add(ByVal other As MapRect) As MapRect
            Throw New NotImplementedException()
        End Function
    End Class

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

        Public Function ToPolygon() As MapPoly
            Throw New NotImplementedException()
        End Function

        Public Function XpixToLon(ByVal nPixX As Integer) As Double
            Return Me.Left + nPixX * Me.XtoLon
        End Function

        Public Function YpixToLat(ByVal nPixY As Integer) As Double
            Return Me.Top - nPixY * Me.YtoLat
        End Function
    End Class

End Namespace
