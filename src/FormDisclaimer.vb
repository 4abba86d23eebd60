' Displays disclaimer text supplied by the caller; the result field defaults to Cancel.
Option Strict On
Option Explicit On 
Public Class FormDisclaimer
    Public m_szDisclaimer As String = String.Empty, m_DialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

    Private Sub FormDisclaimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtDisclaimer.Text = m_szDisclaimer
        ' Puts the caret at the start with no text selected.
        Me.txtDisclaimer.Select(0, 0)
    End Sub
End Class
