''' <summary>
''' Tests the map geometry types against shape text built from closed square rings. They cover
''' parsing and formatting under a comma-decimal culture, extents as lat/long and pixel boxes,
''' holes, clipping, line crossings, mile measures and simplification. Ring supplies each shape, so
''' expected extents and points follow from a ring's corner and size.
''' </summary>
Public Class PolyMapTests

    ' Shape text of a closed square ring from its south-west corner
    Private Shared Function Ring(ByVal dLeft As Double, ByVal dBottom As Double, ByVal dSize As Double) As String
        ' Ring(-81, 37, 1) gives "-81,37,-80,37,-80,38,-81,38,-81,37"; the invariant culture keeps
        ' the dot decimal separator so the text matches what the map types write.
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0},{1},{2},{1},{2},{3},{0},{3},{0},{1}", dLeft, dBottom, dLeft + dSize, dBottom + dSize)
    End Function

    <Fact>
    Public Sub ShapeText_RoundTripsMultiPartInAnyCulture()
        Dim szText As String = "17:MAIN ST:A1," & Ring(-80.5, 37.25, 0.5) & ":" & Ring(-80.375, 37.375, 0.125)
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma as decimal separator, so parsing or formatting by the current culture
        ' would break "-80.5" apart and fail the round trip.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim poly As New MapPoly(szText)
            Assert.Equal("17:MAIN ST:A1", poly.Name)
            Assert.Equal(2, poly.Parts.Count)
            Assert.Equal(-80.5, poly.Parts(0).Points(0).X)
            Assert.Equal(37.25, poly.Parts(0).Points(0).Y)
            Assert.Equal(szText, poly.ToString())
            ' A single part writes its points separated by colons, whereas shape text separates
            ' parts with colons.
            Assert.Equal("-80.5,37.25:-80,37.25:-80,37.75:-80.5,37.75:-80.5,37.25", poly.Parts(0).ToString())
            ' Turning the part's colons into commas and adding a name makes it one-part shape text
            ' again.
            Dim polyPart As New MapPoly("T1," & poly.Parts(1).ToString().Replace(":", ","))
            Assert.Equal("T1," & Ring(-80.375, 37.375, 0.125), polyPart.ToString())
            ' Text that starts with a comma has an empty name but still parses its one part.
            Assert.Equal(1, New MapLine("," & Ring(-80, 37, 1)).Parts.Count)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Extent_IsLatLongBoxOrPixelBoxWithCoordinates()
        Dim poly As New MapPoly("G," & Ring(-81, 37, 1))
        Dim rc As MapRect = poly.Extent()
        Assert.Equal(New Double() {38, 37, -81, -80}, New Double() {rc.Top, rc.Bottom, rc.Left, rc.Right})

        Dim coords As New MapCoordinates()
        ' In pixels, X = (lon - Left) / XtoLon and Y = (Top - lat) / YtoLat, e.g. left (-81 +
        ' 81.5) / 0.01 = 50 and bottom (38.5 - 37) / 0.01 = 150, so Top is less than Bottom here.
        coords.Top = 38.5 : coords.Left = -81.5 : coords.XtoLon = 0.01 : coords.YtoLat = 0.01
        rc = poly.Extent(coords)
        ' Results are rounded because the divisions leave floating-point residue.
        Assert.Equal(New Double() {50, 150, 50, 150}, New Double() {Math.Round(rc.Top, 3), Math.Round(rc.Bottom, 3), Math.Round(rc.Left, 3), Math.Round(rc.Right, 3)})
        Assert.Equal(100, rc.Width(), 3)
        Assert.Equal(100, rc.Height(), 3)
    End Sub

    <Fact>
    Public Sub IsPointIn_TreatsInnerRingAsHole()
        ' The hole spans -80.75..-80.25 by 37.25..37.75, so -80.5 lies in it, -80.9 lies in the
        ' ring only and -79.5 lies outside both.
        Dim poly As New MapPoly("P," & Ring(-81, 37, 1) & ":" & Ring(-80.75, 37.25, 0.5))
        Assert.True(poly.IsPointIn(New MapPoint(-80.9, 37.5, "")))
        Assert.False(poly.IsPointIn(New MapPoint(-80.5, 37.5, "")))
        Assert.False(poly.IsPointIn(New MapPoint(-79.5, 37.5, "")))
        Assert.True(poly.Parts(0).Contains(poly.Parts(1)))
        Assert.False(poly.Parts(1).Contains(poly.Parts(0)))
    End Sub

    <Fact>
    Public Sub Intersection_ClipsToOverlapAndIsNothingWhenDisjoint()
        Dim polyA As New MapPoly("A," & Ring(-81, 37, 1))
        ' B spans -80.5..-79.5 by 37.5..38.5, leaving the overlap -80.5..-80 by 37.5..38.
        Dim rc As MapRect = polyA.Intersection(New MapPoly("B," & Ring(-80.5, 37.5, 1))).Extent()
        Assert.Equal(New Double() {38, 37.5, -80.5, -80}, New Double() {rc.Top, rc.Bottom, rc.Left, rc.Right})
        Assert.Null(polyA.Intersection(New MapPoly("C," & Ring(-79, 37, 1))))

        ' An L-shaped grid against the view rectangle, either way round, keeps its notch
        Dim polyL As New MapPoly("L,-81,37,-80,37,-80,37.5,-80.5,37.5,-80.5,38,-81,38,-81,37")
        ' Within the view, the L's notch is -80.5..-80.25 by 37.5..37.75, which holds -80.4,37.6
        ' but not -80.6,37.6.
        Dim polyView As New MapPoly("V," & Ring(-80.75, 37.25, 0.5))
        For Each polyClip As MapPoly In New MapPoly() {polyL.Intersection(polyView), polyView.Intersection(polyL)}
            rc = polyClip.Extent()
            Assert.Equal(New Double() {37.75, 37.25, -80.75, -80.25}, New Double() {rc.Top, rc.Bottom, rc.Left, rc.Right})
            Assert.False(polyClip.IsPointIn(New MapPoint(-80.4, 37.6, "")))
            Assert.True(polyClip.IsPointIn(New MapPoint(-80.6, 37.6, "")))
        Next
    End Sub

    <Fact>
    Public Sub Lines_CrossAtTheirIntersectionPointsOnly()
        Dim lineStreet As New MapLine("1:MAIN ST,-81,37.5,-80,37.5")
        ' The second line has two vertical parts, and the crossings come back in part order.
        Dim pts As MapPoints = lineStreet.IntersectsAt(New MapLine("2:OAK AVE,-80.75,37,-80.75,38:-80.25,37,-80.25,38"))
        Assert.Equal(2, pts.Points.Count)
        Assert.Equal(New MapPoint(-80.75, 37.5, ""), pts.Points(0))
        Assert.Equal(New MapPoint(-80.25, 37.5, ""), pts.Points(1))
        ' A parallel line yields a MapPoints whose Points is Nothing, not an empty list.
        Assert.Null(lineStreet.IntersectsAt(New MapLine("3:ELM ST,-81,37.6,-80,37.6")).Points)

        ' The square spans 37.4..37.6, so it straddles the street at 37.5; the next one starts at
        ' 37.6 and misses it.
        Assert.True(lineStreet.Intersects(New MapPoly("G," & Ring(-80.6, 37.4, 0.2))))
        Assert.False(lineStreet.Intersects(New MapPoly("G," & Ring(-80.6, 37.6, 0.2))))
    End Sub

    <Fact>
    Public Sub Miles_LengthsAndDistancesFollowLatitude()
        ' One degree of latitude counts as 69.17 miles; at 60° a degree of longitude is 69.17 *
        ' cos 60° = 34.585.
        Assert.Equal(69.17, New MapLine(",-80,37,-80,38").LengthInMiles(), 2)
        Assert.Equal(34.585, New MapLine(",-80,60,-79,60").LengthInMiles(), 1)
        Dim line As New MapLine(",-80,37,-80,37.5:-81,38,-81,39")
        ' The nearest part lies 0.1° of longitude away, which is 6.917 * cos(37.25°) miles, hence
        ' the division.
        Assert.Equal(6.917, line.DistanceToInMiles(New MapPoint(-79.9, 37.25, "")) / Math.Cos(37.25 * Math.PI / 180), 2)
        Assert.Equal(New MapPoint(-81, 38.5, ""), line.Centers().Points(1))

        Dim coords As New MapCoordinates()
        coords.Top = 38 : coords.Left = -81 : coords.XtoLon = 0.01 : coords.YtoLat = 0.01
        ' Pixels 0 to 100 at YtoLat 0.01 span latitude 38 down to 37: one degree, with its
        ' midpoint at 37.5.
        Dim seg As New MapLineSegment(New Point(10, 0), New Point(10, 100), coords, "")
        Assert.Equal(69.17, seg.LengthInMiles(), 2)
        Assert.Equal(37.5, seg.MidPoint().Y, 6)

        Dim rc As MapRect = New MapPoint(-80, 37, "").Buffer(1, True).Extent()
        Assert.Equal(2, rc.HeightInMiles(), 2)
        Assert.Equal(2, rc.WidthInMiles(), 2)
    End Sub

    <Fact>
    Public Sub Simplify_DropsOnlyPointsWithinTolerance()
        ' The point at 37.0001 deviates 0.0001 from the chord, within 0.001, and is dropped; the
        ' point at 37.01 is kept.
        Dim line As MapLine = New MapLine(",-80,37,-79.5,37.0001,-79,37,-78.5,37.01,-78,37").Simplify(0.001)
        Assert.Equal("-80,37:-79,37:-78.5,37.01:-78,37", line.Parts(0).ToString())
    End Sub

End Class
