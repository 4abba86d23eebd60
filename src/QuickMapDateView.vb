''' <summary>
''' Picks the date the map shows the selections as of. OK leaves the picked date in m_DateView;
''' Cancel leaves it as it was.
''' </summary>
Public Class QuickMapDateView

    ''' <summary>
    ''' Set before the dialog is shown; read after OK.
    ''' </summary>
    Public m_DateView As Date

    Private Sub QuickMapDateView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpDateView.Value = m_DateView
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_DateView = dtpDateView.Value
    End Sub

End Class
