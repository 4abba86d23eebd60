' Stands in for the gov.virginia.gismaps web reference: the SOAP proxy of the Virginia imagery map
' service (VBMP2006_2007 MapServer). ExportMapImage hands back a flat image of the requested size.

Namespace gov.virginia.gismaps

    <System.Web.Services.WebServiceBinding(Name:="MapServerBinding", [Namespace]:="http://www.esri.com/schemas/ArcGIS/9.2")>
    Public Class VBMP2006_2007_MapServer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Gives an extent with every coordinate zero, where the real service reports its map's
        ''' extent.
        ''' </summary>
        Public Function GetServerInfo(ByVal szMapName As String) As MapServerInfo
            Dim Info As New MapServerInfo
            Info.DefaultMapDescription.MapArea.Extent = New EnvelopeN
            Return Info
        End Function

        ''' <summary>
        ''' Ignores the map description and sends no request, unlike the real proxy, which invokes
        ''' the service and returns its rendering.
        ''' </summary>
        Public Function ExportMapImage(ByVal MapDesc As MapDescription, ByVal ImageDesc As ImageDescription) As MapImage
            Dim BMP As New Bitmap(ImageDesc.ImageDisplay.ImageWidth, ImageDesc.ImageDisplay.ImageHeight)
            Graphics.FromImage(BMP).Clear(Color.DarkKhaki)
            Dim MS As New System.IO.MemoryStream
            BMP.Save(MS, System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim Result As New MapImage
            Result.ImageData = MS.ToArray()
            Return Result
        End Function
    End Class

    Public Class SpatialReference
    End Class

    Public Class MapServerInfo
        Public DefaultMapDescription As New MapDescription
        Public SpatialReference As New SpatialReference
    End Class

    Public Class MapDescription
        Public MapArea As New MapExtent
    End Class

    Public Class MapExtent
        Public Extent As EnvelopeN
    End Class

    Public Class EnvelopeN
        Public XMin, YMin, XMax, YMax As Double
        Public SpatialReference As SpatialReference
    End Class

    Public Enum esriImageFormat
        esriImageJPG
    End Enum

    Public Enum esriImageReturnType
        esriImageReturnMimeData
    End Enum

    Public Class ImageType
        Public ImageFormat As esriImageFormat
        Public ImageReturnType As esriImageReturnType
    End Class

    Public Class ImageDisplay
        Public ImageHeight, ImageWidth As Integer
        Public ImageDPI As Double
    End Class

    Public Class ImageDescription
        Public ImageDisplay As ImageDisplay
        Public ImageType As ImageType
    End Class

    Public Class MapImage
        Public ImageData As Byte()
    End Class

End Namespace
