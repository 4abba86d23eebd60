''' <summary>
''' The bounds of a street label already drawn, so later labels can avoid it.
''' </summary>
Public Class collider
    Public rect As RectangleF
    Public name As String
End Class
