' Dialog that edits the date changes held in a SelectionAttributeModification supplied through
' m_Mod. Load copies its effective and expires flags and dates into the check boxes and date
' pickers, and every check box change calls UpdateUI to keep the controls consistent. Closing with
' OK writes the choices back into m_Mod, first checking the dates. A failed check shows a message
' and cancels the close, but fields written before that check stay changed in m_Mod.
Option Strict Off
Option Explicit On
Public Class FormGridManageModify

	''' <summary>
	''' Shared with the caller: Load reads it and Closing writes it, so it must be assigned before
	''' the form is shown.
	''' </summary>
	Public m_Mod As SelectionAttributeModification = Nothing

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    Private Sub FormGridManageModify_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBox_NEW_BIRTH.Checked = m_Mod.m_bSetNewEffectiveDate
        CheckBox_NEW_BIRTH_NOW.Checked = m_Mod.m_bNewEffectiveDateIsNow
        DateTime_NEW_BIRTH.Value = m_Mod.m_dtNewEffectiveDate

        CheckBox_NEW_DEATH.Checked = m_Mod.m_bSetNewExpiresDate
        CheckBox_NEW_DEATH_NEVER.Checked = m_Mod.m_bNewExpiresDateIsNever
        DateTime_NEW_DEATH.Value = m_Mod.m_dtNewExpiresDate

        UpdateUI()
    End Sub

    ''' <summary>
    ''' OK is enabled only when at least one change is selected. Each date picker is enabled only
    ''' when its change is selected and the "now" or "never" option is off. For example, with the
    ''' effective change checked and "now" checked, the effective picker is disabled.
    ''' </summary>
    Private Sub UpdateUI()

        btnOK.Enabled = CheckBox_NEW_BIRTH.Checked Or CheckBox_NEW_DEATH.Checked

        CheckBox_NEW_BIRTH_NOW.Enabled = CheckBox_NEW_BIRTH.Checked
        DateTime_NEW_BIRTH.Enabled = CheckBox_NEW_BIRTH.Checked And Not CheckBox_NEW_BIRTH_NOW.Checked
        CheckBox_NEW_DEATH_NEVER.Enabled = CheckBox_NEW_DEATH.Checked
        DateTime_NEW_DEATH.Enabled = CheckBox_NEW_DEATH.Checked And Not CheckBox_NEW_DEATH_NEVER.Checked

    End Sub

    Private Sub CheckBox_NEW_BIRTH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_BIRTH.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_NEW_BIRTH_NOW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_BIRTH_NOW.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_NEW_DEATH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_DEATH.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_NEW_DEATH_NEVER_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_DEATH_NEVER.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub FormGridManageModify_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any other result, such as Cancel, leaves m_Mod untouched.
        If DialogResult = DialogResult.OK Then
            If CheckBox_NEW_BIRTH.Checked = True Then
                m_Mod.m_bSetNewEffectiveDate = True
                If (CheckBox_NEW_BIRTH_NOW.Checked = True) Then
                    m_Mod.m_bNewEffectiveDateIsNow = True
                Else
                    m_Mod.m_bNewEffectiveDateIsNow = False

                    m_Mod.m_dtNewEffectiveDate = DateTime_NEW_BIRTH.Value
                    ' The comparison uses the clock at the moment of closing. A picker value even
                    ' a minute in the past is rejected.
                    If m_Mod.m_dtNewEffectiveDate < Date.Now Then
                        MsgBox("New Effective Date cannot be before the current time.", MsgBoxStyle.Information)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Else
                ' Only the flag is cleared. The stored date and "now" setting keep their earlier
                ' values.
                m_Mod.m_bSetNewEffectiveDate = False
            End If

            If CheckBox_NEW_DEATH.Checked = True Then
                m_Mod.m_bSetNewExpiresDate = True
                If (CheckBox_NEW_DEATH_NEVER.Checked = True) Then
                    m_Mod.m_bNewExpiresDateIsNever = True
                Else
                    m_Mod.m_bNewExpiresDateIsNever = False

                    m_Mod.m_dtNewExpiresDate = DateTime_NEW_DEATH.Value
                    If m_Mod.m_dtNewExpiresDate < Date.Now Then
                        MsgBox("New Expires Date cannot be before the current time.", MsgBoxStyle.Information)
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' With a new effective date too, the expires date may not be before it (as CDateData.Validate).
                    If m_Mod.m_bSetNewEffectiveDate And Not m_Mod.m_bNewEffectiveDateIsNow And DateTime.Compare(m_Mod.m_dtNewExpiresDate, m_Mod.m_dtNewEffectiveDate) < 0 Then
                        MsgBox("Invalid Date: (New) Expires Date is before Effective Date", MsgBoxStyle.Information)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Else
                ' As with the effective date, only the flag changes here.
                m_Mod.m_bSetNewExpiresDate = False
            End If
        End If
    End Sub
End Class
