''' <summary>
''' A modal dialog that edits the four date settings of a CDateData: a NEW and a CURRENT pair, each
''' with an effective date and an expiry date. Each date has a checkbox ("now" or "never") that
''' disables its picker. On load, the controls are filled from m_DATES_COPYFROM if it is set,
''' otherwise from m_DATES. UpdateUI keeps the pickers' enabled state in step with the checkboxes,
''' and every checkbox change calls it. When the dialog closes with OK, the edits are applied to a
''' copy of m_DATES and validated. Only if the copy is valid is it copied back into m_DATES.
''' </summary>
Public Class QuickMapGridDates
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Target of the dialog. It must be set before an OK close, because the Closing handler copies
    ''' the result into it.
    ''' </summary>
    Public m_DATES As CDateData = Nothing
    ''' <summary>
    ''' Optional source. When set, it retitles the form and seeds the controls, but the result is
    ''' still built on and saved into m_DATES.
    ''' </summary>
    Public m_DATES_COPYFROM As CDateData = Nothing


    ' ************************************************************************************************
    Private Sub QuickMapGridDates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim DATE_DATA As CDateData = m_DATES

        If m_DATES_COPYFROM Is Nothing = False Then
            Me.Text = "Copy Grid Dates"
            DATE_DATA = m_DATES_COPYFROM
        End If

        CheckBox_NEW_EffectiveIsNow.Checked = DATE_DATA.NEW_BIRTH_IsNow()
        CheckBox_NEW_ExpireIsNever.Checked = DATE_DATA.NEW_DEATH_IsNever()
        CheckBox_CURRENT_EffectiveIsNow.Checked = DATE_DATA.UPDATE_BIRTH_IsNow()
        CheckBox_CURRENT_ExpireIsNever.Checked = DATE_DATA.UPDATE_DEATH_IsNever()

        ' The pickers get their stored dates even when the flag is set, so unticking a box shows
        ' the saved date rather than a default.
        DateTime_NEW_Effective.Value = DATE_DATA.NEW_BIRTH()
        CheckBox_NEW_EffectiveIsNow.Checked = DATE_DATA.NEW_BIRTH_IsNow()
        DateTime_NEW_Expire.Value = DATE_DATA.NEW_DEATH()
        CheckBox_NEW_ExpireIsNever.Checked = DATE_DATA.NEW_DEATH_IsNever()

        DateTime_CURRENT_Effective.Value = DATE_DATA.UPDATE_BIRTH()
        CheckBox_CURRENT_EffectiveIsNow.Checked = DATE_DATA.UPDATE_BIRTH_IsNow()
        DateTime_CURRENT_Expire.Value = DATE_DATA.UPDATE_DEATH()
        CheckBox_CURRENT_ExpireIsNever.Checked = DATE_DATA.UPDATE_DEATH_IsNever()

        ' Called directly because CheckedChanged fires only when a value actually changes. A box
        ' loaded as unchecked, its default, would otherwise leave its picker's enabled state
        ' unset.
        UpdateUI()

    End Sub


    ' ************************************************************************************************
    Private Sub UpdateUI()

        ' A ticked flag disables its picker, since the Closing handler ignores that picker's
        ' value.
        If CheckBox_NEW_EffectiveIsNow.Checked = True Then
            DateTime_NEW_Effective.Enabled = False
        Else
            DateTime_NEW_Effective.Enabled = True
        End If

        If CheckBox_NEW_ExpireIsNever.Checked = True Then
            DateTime_NEW_Expire.Enabled = False
        Else
            DateTime_NEW_Expire.Enabled = True
        End If

        If CheckBox_CURRENT_EffectiveIsNow.Checked = True Then
            DateTime_CURRENT_Effective.Enabled = False
        Else
            DateTime_CURRENT_Effective.Enabled = True
        End If

        If CheckBox_CURRENT_ExpireIsNever.Checked = True Then
            DateTime_CURRENT_Expire.Enabled = False
        Else
            DateTime_CURRENT_Expire.Enabled = True
        End If

    End Sub


    ' ************************************************************************************************
    Private Sub CheckBox_NEW_EffectiveIsNow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_EffectiveIsNow.CheckedChanged
        ' Each checkbox handler just re-applies all four enabled states.
        UpdateUI()
    End Sub


    ' ************************************************************************************************
    Private Sub CheckBox_NEW_ExpireIsNever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_NEW_ExpireIsNever.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_CURRENT_EffectiveIsNow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_CURRENT_EffectiveIsNow.CheckedChanged
        UpdateUI()
    End Sub


    ' ************************************************************************************************
    Private Sub CheckBox_CURRENT_ExpireIsNever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_CURRENT_ExpireIsNever.CheckedChanged
        UpdateUI()
    End Sub


    ' ************************************************************************************************
    Private Sub QuickMapGridDates_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Any other result, such as Cancel, discards the edits and leaves m_DATES untouched.
        If Me.DialogResult = DialogResult.OK Then

            ' populate the result....
            Dim Dates As New CDateData(m_DATES)

            ' A date is written only when its flag is off. For example, with "now" ticked,
            ' NEW_BIRTH keeps whatever value was copied from m_DATES.
            Dates.NEW_BIRTH_IsNow = CheckBox_NEW_EffectiveIsNow.Checked
            If Dates.NEW_BIRTH_IsNow() = False Then Dates.NEW_BIRTH = DateTime_NEW_Effective.Value

            Dates.NEW_DEATH_IsNever() = CheckBox_NEW_ExpireIsNever.Checked
            If Dates.NEW_DEATH_IsNever() = False Then Dates.NEW_DEATH = DateTime_NEW_Expire.Value

            Dates.UPDATE_BIRTH_IsNow = CheckBox_CURRENT_EffectiveIsNow.Checked
            If Dates.UPDATE_BIRTH_IsNow() = False Then Dates.UPDATE_BIRTH = DateTime_CURRENT_Effective.Value

            Dates.UPDATE_DEATH_IsNever() = CheckBox_CURRENT_ExpireIsNever.Checked
            If Dates.UPDATE_DEATH_IsNever() = False Then Dates.UPDATE_DEATH = DateTime_CURRENT_Expire.Value

            ' sanity check.....
            If Dates.Validate() = False Then
                MsgBox(Dates.GetLastError, MsgBoxStyle.Information)
                ' Cancelling the close keeps the dialog open for correction, and m_DATES is not
                ' modified.
                e.Cancel = True
                Exit Sub
            End If

            ' save result....
            m_DATES.CopyFrom(Dates)

        End If

    End Sub


End Class
