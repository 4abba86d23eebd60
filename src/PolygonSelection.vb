''' <summary>
''' One member polygon (a drawn shape) with its bounding box, remark and dates. Kept in
''' FormLoadDataParams.m_MemberPoly under m_nPolygonID.
''' </summary>
Public Class PolygonSelection
    Public m_nPolygonID As Long
    Public m_nLatMin As Double
    Public m_nLongMin As Double
    Public m_nLatMax As Double
    Public m_nLongMax As Double
    Public m_szRemark As String
    Public m_dtBirth As Date
    Public m_dtDeath As Date
    Public m_Polygon As PolyMap.MapPoly

    ''' <summary>
    ''' Polygons are always saved ones, so only the Existing_* statuses come back.
    ''' </summary>
    Public Function GetStatus(ByVal dtRef As Date) As GridSelection.GridStatus
        Return GridSelection.StatusAt(False, Me.m_dtBirth, Me.m_dtDeath, dtRef)
    End Function
End Class
