''' <summary>
''' Everything loaded for one member and county, shared by the load thread, the map editor, the
''' grid forms and the post thread.
''' </summary>
Public Class FormLoadDataParams
    Public m_AppData As AppData = Nothing
    Public m_szState As String = ""
    Public m_szCounty As String = ""
    Public m_szST As String = ""
    Public m_szCO As String = ""
    Public m_szMemberCode As String = ""
    Public m_nMemberID As Integer = 0
    Public m_CountyPolygon As PolyMap.MapPoly = Nothing
    ' Place name to place name
    Public m_Places As New Hashtable
    ' Grid name to MapPoly; a second grid with the same name is kept as name & "+"
    Public m_CountyGrids As New Hashtable
    Public m_CountyGridsDuplicates As New Hashtable
    ' HashKey to GridSelection, as edited and as loaded
    Public m_MemberGrids As New Hashtable
    Public m_MemberGridsUnmodified As New Hashtable
    ' Polygon id (Long) to PolygonSelection
    Public m_MemberPoly As New Hashtable
    ' CLorvemexQuad, only for LORVEMEX
    Public m_LORVEMEX_Quads As ArrayList = Nothing
    Public m_bPolygonRemarks As Boolean = False
    Public m_bSuccess As Boolean = False
    Public m_szError As String = ""
End Class
