''' <summary>
''' Holds the inputs for one street search together with its success flag, last error text and
''' results list.
''' </summary>
Public Class StreetSearchParam
	Public m_AppData As AppData = Nothing
	Public m_szState As String = ""
	Public m_szCounty As String = ""
	Public m_szPlace As String = ""
	Public m_szAddress As String = ""
	Public m_szStreet As String = ""
	Public m_szCross As String = ""
	Public m_bSuccess As Boolean = False
	Public m_szLastError As String = ""
	Public m_Results As ArrayList = Nothing
End Class
