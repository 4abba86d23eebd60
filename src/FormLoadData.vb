''' <summary>
''' Runs FormLoadDataThread for m_Data while showing its status, and closes when it stops. The
''' outcome is left in m_Data.m_bSuccess and m_Data.m_szError.
''' </summary>
Public Class FormLoadData

    ''' <summary>
    ''' Must be set before the dialog is shown.
    ''' </summary>
    Public m_Data As FormLoadDataParams

    Private WithEvents m_LoadDataThread As FormLoadDataThread = Nothing

    Private Sub FormLoadData_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Started once the dialog is on screen, so the status shows from the first step.
        m_LoadDataThread = New FormLoadDataThread()
        m_LoadDataThread.Start(m_Data)
    End Sub

    Private Sub OnLoad_StatusUpdate(ByVal szStatus As String) Handles m_LoadDataThread.StatusUpdate
        Me.labelStatus.Text = szStatus
    End Sub

    Private Sub OnLoad_Stopped(ByVal bSuccess As Boolean) Handles m_LoadDataThread.Stopped
        Me.Close()
    End Sub

End Class
