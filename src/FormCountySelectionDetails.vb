' Summarises grid rows for one member and county; callers must set the public fields before
' showing the form, because Load reads them.
Option Strict On
Option Explicit On 
Public Class FormCountySelectionDetails
    Public m_szMemberCode As String = "", m_szCounty As String = "", m_DS_DETAILS As DataSet = Nothing

    Private Sub FormCountySelectionDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("{0}: Selection Details", m_szMemberCode)
        txtMemberCode.Text = m_szMemberCode
        txtCounty.Text = m_szCounty
        Dim DR As DataRow

        Dim total_grids As Integer = 0, active_grids As Integer = 0, expired_grids As Integer = 0, future_grids As Integer = 0, dtNow As Date, DOB As Date, DOD As Date
        ' The reference time comes from the first row of table 0, so that table must hold at least
        ' one row.
        dtNow = CDate(m_DS_DETAILS.Tables(0).Rows(0).Item("now"))

        For Each DR In m_DS_DETAILS.Tables(1).Rows
            DOB = CDate(DR.Item("birth"))
            DOD = CDate(DR.Item("death"))

            total_grids += 1
            ' Expiry is tested first, so a row that is both expired and future counts as expired;
            ' a birth or death exactly at now counts as active.
            If DOD < dtNow Then
                expired_grids += 1
            ElseIf DOB > dtNow Then
                future_grids += 1
            Else
                active_grids += 1
            End If
        Next
        txtGrids.Text = total_grids.ToString()
        txtExpired.Text = expired_grids.ToString()
        txtActive.Text = active_grids.ToString()
        txtFuture.Text = future_grids.ToString()
    End Sub

End Class
