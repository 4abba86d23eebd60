''' <summary>
''' Posts the modified grids of m_Data through QuickMapPostGridsThread, showing the count, the
''' status and a line for each grid posted or refused. Abort stops the posting before its next
''' grid; once the posting has stopped the button closes the box.
''' </summary>
Public Class QuickMapPostGrids

    ''' <summary>
    ''' Must be set before the dialog is shown.
    ''' </summary>
    Public m_Data As FormLoadDataParams

    Private WithEvents m_PostGridsThread As QuickMapPostGridsThread = Nothing
    Private m_bStopped As Boolean = False

    Private Sub QuickMapPostGrids_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        m_PostGridsThread = New QuickMapPostGridsThread()
        m_PostGridsThread.Start(m_Data)
    End Sub

    Private Sub OnPost_GridsToPost(ByVal nCount As Integer) Handles m_PostGridsThread.GridsToPost
        Me.labelCount.Text = String.Format("Grids To Post: {0}", nCount)
    End Sub

    Private Sub OnPost_StatusUpdate(ByVal szStatus As String) Handles m_PostGridsThread.StatusUpdate
        Me.labelStatus.Text = szStatus
    End Sub

    Private Sub OnPost_Posted(ByVal szPolyName As String) Handles m_PostGridsThread.Posted
        Me.ListBoxResults.Items.Add(String.Format("Posted '{0}'", szPolyName))
    End Sub

    Private Sub OnPost_PostingError(ByVal szPolyName As String, ByVal szReason As String) Handles m_PostGridsThread.PostingError
        Me.ListBoxResults.Items.Add(String.Format("Error '{0}': {1}", szPolyName, szReason))
    End Sub

    Private Sub OnPost_Stopped(ByVal bSuccess As Boolean) Handles m_PostGridsThread.Stopped
        m_bStopped = True
        Me.btnAbort.Text = "Close"
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        If m_bStopped Then
            Me.Close()
        Else
            ' A grid already being posted still finishes.
            m_PostGridsThread.m_bAbort = True
        End If
    End Sub

End Class
