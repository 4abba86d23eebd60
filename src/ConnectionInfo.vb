''' <summary>
''' The server, port and login of one connection; AppData keeps the current one and the main server's.
''' </summary>
Public Class ConnectionInfo
    Public m_szServer As String = ""
    Public m_nPort As Integer = 0
    Public m_szUsername As String = ""
    Public m_szPassword As String = ""
    Public m_szLoginTime As String = ""
End Class
