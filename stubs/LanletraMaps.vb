' Stands in for the map image renderers of the Lanletra client library (QuickMapZoom for the base
' map, QuickMrSidZoom for orthophotos): they fill the view's coordinates and hand back a blank or
' flat image of the picture's size, the base map with the county outline and roads drawn on it;
' the program draws everything else on top.

Partial Public Class Lanletra

    ''' <summary>
    ''' Altitude "-1" views the whole county (whatever the centre); otherwise the altitude is the
    ''' visible width in metres around lat, lon.
    ''' </summary>
    Public Function QuickMapZoom(ByVal szState As String, ByVal szCounty As String, ByVal dLat As Double, ByVal dLon As Double, ByVal szAltitude As String, ByRef pic As PictureBox, ByRef coords As PolyMap.MapCoordinates) As String
        Try
            Me.Zoom(szState, szCounty, dLat, dLon, szAltitude, pic.Width, pic.Height, coords)
        Catch ex As Exception
            Return "ERR;" & ex.Message
        End Try
        pic.Image = New Bitmap(pic.Width, pic.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        ' The base map shows the county outline and the roads in view.
        Using G As Graphics = Graphics.FromImage(pic.Image)
            ' A renderer's base map is opaque (the editor's Fade halves and restores its alpha).
            G.Clear(Color.White)
            For Each szLayer As String In New String() {"County;County", "roads;fullname"}
                Dim LinePen As Pen = Pens.Gray
                If szLayer.StartsWith("County") Then LinePen = Pens.Blue
                Dim Shapes() As String = Me.GetCommand(String.Format("QMBulk;getshapes;{0};{1};{2};;{3};{4};{5};{6};False", szState, szCounty, szLayer, coords.Top, coords.Bottom, coords.Left, coords.Right)).Split(";"c)
                For I As Integer = 1 To Shapes.Length - 1
                    For Each P As PolyMap.MapPoints In New PolyMap.MapLine(Shapes(I)).Parts
                        G.DrawLines(LinePen, P.ToPixPointF(coords))
                    Next
                Next
            Next
        End Using
        Return "OK"
    End Function

    Public Function QuickMrSidZoom(ByVal szState As String, ByVal szCounty As String, ByVal dLat As Double, ByVal dLon As Double, ByVal szAltitude As String, ByVal pic As PictureBox, ByRef coords As PolyMap.MapCoordinates, ByRef img As Image) As String
        Me.Zoom(szState, szCounty, dLat, dLon, szAltitude, pic.Width, pic.Height, coords)
        img = New Bitmap(pic.Width, pic.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Graphics.FromImage(img).Clear(Color.DarkKhaki)
        Return "OK"
    End Function

    ' Degrees per pixel are the same distance both ways, so a degree of longitude takes more pixels
    ' the further north.
    Private Sub Zoom(ByVal szState As String, ByVal szCounty As String, ByVal dLat As Double, ByVal dLon As Double, ByVal szAltitude As String, ByVal nWidth As Integer, ByVal nHeight As Integer, ByRef coords As PolyMap.MapCoordinates)
        Dim dYtoLat As Double
        If szAltitude = "-1" Then
            Dim szReply As String = Me.GetCommand(String.Format("QMbulk;searchshapes;{0};{1};County;County;;False", szState, szCounty))
            If Not szReply.StartsWith("OK;") Then Throw New Exception("County not found")
            Dim E As PolyMap.MapRect = New PolyMap.MapPoly(szReply.Substring(3)).Extent()
            dLon = (E.Left + E.Right) / 2
            dLat = (E.Bottom + E.Top) / 2
            dYtoLat = Math.Max((E.Top - E.Bottom) / nHeight, (E.Right - E.Left) * Math.Cos(dLat * Math.PI / 180) / nWidth)
        Else
            dYtoLat = CDbl(szAltitude) / 111320.0 / nWidth
        End If
        coords.YtoLat = dYtoLat
        coords.XtoLon = dYtoLat / Math.Cos(dLat * Math.PI / 180)
        coords.Top = dLat + dYtoLat * nHeight / 2
        coords.Bottom = dLat - dYtoLat * nHeight / 2
        coords.Left = dLon - coords.XtoLon * nWidth / 2
        coords.Right = dLon + coords.XtoLon * nWidth / 2
    End Sub

End Class
