''' <summary>
''' Runs every SQL of m_PARAM.m_SQLDS_COMMANDS in order on a worker thread and puts each DataSet
''' into m_PARAM.m_SQLDS_COMMANDS_RESULTS. m_bSuccess stays False when one of them returns Nothing.
''' </summary>
Public Class FormGetData

    ''' <summary>
    ''' Set these two before the dialog is shown.
    ''' </summary>
    Public m_PARAM As FormGetDataThreadParam
    Public m_szOperationText As String
    Public m_bSuccess As Boolean = False

    Private m_Thread As Threading.Thread

    Private Sub FormGetData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        labelOperation.Text = m_szOperationText
        m_Thread = New Threading.Thread(AddressOf Me.Run)
        m_Thread.Name = "FormGetDataThread"
        m_Thread.Start()
    End Sub

    Private Sub Run()
        Dim ds As DataSet
        Dim nIndex As Integer = 0
        For Each szSQL As String In m_PARAM.m_SQLDS_COMMANDS
            nIndex += 1
            Me.labelStatus.Text = String.Format("Step {0} of {1}", nIndex, m_PARAM.m_SQLDS_COMMANDS.Count)
            ds = m_PARAM.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
            If ds Is Nothing Then Exit For
            m_PARAM.m_SQLDS_COMMANDS_RESULTS.Add(ds)
        Next
        ' Every command gave a DataSet only if the loop ran to the end.
        m_bSuccess = (m_PARAM.m_SQLDS_COMMANDS_RESULTS.Count = m_PARAM.m_SQLDS_COMMANDS.Count)
        Me.Close()
    End Sub

End Class
