''' <summary>
''' Helpers called from many forms, most of them unqualified.
''' </summary>
Public Module Global_Functions

    Private m_Abbr As New Abbr

    ''' <summary>
    ''' Only "true", in any letter case, counts as true.
    ''' </summary>
    Public Function StringIsTrue(ByVal szValue As String) As Boolean
        Return String.Compare(szValue.Trim, "true", True) = 0
    End Function

    ''' <summary>
    ''' Wildcards as in the Like operator: * any run, ? one character, # one digit, [..] one of a set.
    ''' </summary>
    Public Function GridNameMatch(ByVal szPattern As String, ByVal szName As String) As Boolean
        Return szName Like szPattern
    End Function

    ''' <summary>
    ''' The altitude is about the visible extent in metres: the polygon's longer side plus 30%,
    ''' rounded up to the zoom steps 250, 500 or the next thousand.
    ''' </summary>
    Public Function AltitudeForPolygonExtent(ByVal poly As PolyMap.MapPoly) As Integer
        Dim extent As PolyMap.MapRect = poly.Extent
        Dim dMetres As Double = Math.Max(extent.HeightInMiles, extent.WidthInMiles) * 1609.344 * 1.3
        If dMetres <= 250 Then Return 250
        If dMetres <= 500 Then Return 500
        Return CInt(Math.Ceiling(dMetres / 1000) * 1000)
    End Function

    ''' <summary>
    ''' A reply counts only when it came back with at least one table.
    ''' </summary>
    Public Function ValidateDataSet(ByVal DS As DataSet) As Boolean
        Return DS IsNot Nothing AndAlso DS.Tables.Count > 0
    End Function

    Public Function Proper(ByVal szText As String) As String
        Return CStr(m_Abbr.Proper(szText))
    End Function

    ''' <summary>
    ''' The street name without its direction and type: "n main street e" gives "Main".
    ''' </summary>
    Public Function StreetRoot(ByVal szStreet As String) As String
        Return New Abbr(szStreet).nme
    End Function

    ''' <summary>
    ''' Draws the image into a new width x height bitmap, zoomed and turned by angle degrees about its
    ''' top-left corner, then moved by the offsets.
    ''' </summary>
    Public Function RotateImage(ByVal img As Image, ByVal fAngle As Single, ByVal fXZoom As Single, ByVal fYZoom As Single, _
                                ByVal fXOffset As Single, ByVal fYOffset As Single, ByVal nWidth As Integer, ByVal nHeight As Integer) As Image
        Dim bmp As New Bitmap(nWidth, nHeight)
        Using G As Graphics = Graphics.FromImage(bmp)
            G.TranslateTransform(fXOffset, fYOffset)
            G.RotateTransform(fAngle)
            G.ScaleTransform(fXZoom, fYZoom)
            G.DrawImage(img, 0, 0, img.Width, img.Height)
        End Using
        Return bmp
    End Function

End Module
