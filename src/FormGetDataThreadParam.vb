''' <summary>
''' The SQL batches FormGetData runs, and the DataSet of each in the same order.
''' </summary>
Public Class FormGetDataThreadParam
    Public m_AppData As AppData = Nothing
    Public m_SQLDS_COMMANDS As New ArrayList
    Public m_SQLDS_COMMANDS_RESULTS As New ArrayList
End Class
