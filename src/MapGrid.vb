''' <summary>
''' Cuts a county grid into gridlets: an n by n block of square cells laid from the grid's top-left
''' corner, each 1/n of the grid's width on a side, as GetGridletFromPoint picks them.
''' </summary>
Public Class MapGrid
    ' Grid name to MapPoly, as in FormLoadDataParams.m_CountyGrids
    Private m_CountyGrids As Hashtable

    Public Sub New(ByVal htCountyGrids As Hashtable)
        Me.m_CountyGrids = htCountyGrids
    End Sub

    ''' <summary>
    ''' County grid keys are the upper-case grid names.
    ''' </summary>
    Public Function GridUnformat(ByVal szGrid As String) As String
        Return szGrid.Trim.ToUpper
    End Function

    ''' <summary>
    ''' The cell of gridlet row * 10 + column, or Nothing when the grid is not in the county.
    ''' </summary>
    Public Function Get_Gridlet_Polygon(ByVal szGrid As String, ByVal nGridlet As Integer, ByVal n As Integer) As MapPoly
        Dim poly As MapPoly = CType(Me.m_CountyGrids(szGrid), MapPoly)
        If poly Is Nothing Then Return Nothing

        Dim extent As MapRect = poly.Extent
        Dim dStep As Double = (extent.Right - extent.Left) / n
        Dim dLeft As Double = extent.Left + (nGridlet Mod 10) * dStep
        Dim dTop As Double = extent.Top - (nGridlet \ 10) * dStep

        Dim cell As New MapPoints
        cell.Add(New MapPoint(dLeft, dTop, Nothing))
        cell.Add(New MapPoint(dLeft + dStep, dTop, Nothing))
        cell.Add(New MapPoint(dLeft + dStep, dTop - dStep, Nothing))
        cell.Add(New MapPoint(dLeft, dTop - dStep, Nothing))
        Return New MapPoly(New MapParts(cell))
    End Function
End Class
