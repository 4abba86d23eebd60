Public Class CLorvemexQuad
    Implements IComparable

    Public m_poly As PolyMap.MapPoly = Nothing
    Public m_szName As String = String.Empty
    Public m_szNumber As String = String.Empty
    Public m_szQuad As String = String.Empty

    ' New(string szLanletraSearchShapeData)
    ' Pulls data from a line like this:  <Shape>0:"31257":<31257>BYRON CENTER SOUTH:BYRON CENTER SOUTH:BYRON CENTER SOUTH:B4981762:205567.0999984741 32799.07000732422 208048.04000854492 32764.939994812012 208182.37000656128 36496.429999828339 205703.39999771118 36530.570006370544 205567.0999984741 32799.07000732422</Shape>
    ' We need to extract the name, the number and the quad which is stored in the name field but separated by ":"

    ' The generated name will look something like this : <31257>BYRON CENTER SOUTH:BYRON CENTER SOUTH
    Public Sub New(ByVal szLanletraSearchShapeData As String)

        Me.m_poly = New PolyMap.MapPoly(szLanletraSearchShapeData)
        Me.m_poly.Pen = New Pen(Color.Red, 3)

        Dim stmp As String() = Me.m_poly.Name.Split(":")
        Me.m_szNumber = stmp(0)
        Me.m_szName = stmp(1)
        Me.m_szQuad = stmp(2)
        ' Keep only the quad here, the name and the number is in the listbox
        Me.m_poly.Name = Me.m_szQuad

    End Sub

    Public Overrides Function ToString() As String
        Return Me.m_szQuad
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Return [String].Compare(Me.m_szQuad, DirectCast(obj, CLorvemexQuad).m_szQuad)
    End Function

End Class
