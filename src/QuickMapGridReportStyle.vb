' Dialog that collects report options: sort order, showing dates and times, including expired
' grids, and showing remarks. m_Data must be set before the dialog is shown, because Load reads
' m_bPolygonRemarks to decide whether remark options appear. The choices are copied into the
' public fields only when the dialog closes with OK, so the caller reads them after it returns.
Partial Public Class QuickMapGridReportStyle

    Public m_Data As FormLoadDataParams = Nothing
    Public m_bGridDates As Boolean
    Public m_bGridTimes As Boolean
    Public m_bIncludeExpiredGrids As Boolean
    Public m_bGridRemarks As Boolean
    Public m_nGridSort As GridSelection.GridSortOrder

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub QuickMapGridReportStyle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The order of the items must match the index mapping in Closing: 0 name, 1 effective
        ' date, 2 expires date, 3 remarks.
        ComboBoxSort.Items.Add("Sort By Grid Name")
        ComboBoxSort.Items.Add("Sort By Effective Date")
        ComboBoxSort.Items.Add("Sort By Expires Date")
        If (m_Data.m_bPolygonRemarks) Then
            ComboBoxSort.Items.Add("Sort By Remarks")
        End If
        ComboBoxSort.SelectedIndex = 0

        If (Not m_Data.m_bPolygonRemarks) Then
            CheckBox_ShowGridRemarks.Checked = False
            CheckBox_ShowGridRemarks.Visible = False
            CheckBox_ShowGridRemarks.Enabled = False
        End If
    End Sub


    Private Sub QuickMapGridReportStyle_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' On any result other than OK, the fields keep their previous values.
        If (DialogResult = Windows.Forms.DialogResult.OK) Then

            Select Case ComboBoxSort.SelectedIndex
                Case Is = 0
                    m_nGridSort = GridSelection.GridSortOrder.ByName
                    Exit Select
                Case Is = 1
                    m_nGridSort = GridSelection.GridSortOrder.ByEffectiveDate
                    Exit Select
                Case Is = 2
                    m_nGridSort = GridSelection.GridSortOrder.ByExpiresDate
                    Exit Select
                ' Index 3 can only be selected when Load added the remarks item.
                Case Is = 3
                    m_nGridSort = GridSelection.GridSortOrder.ByRemarks
                    Exit Select
            End Select

            m_bGridDates = CheckBox_ShowGridDates.Checked
            ' Times count only when dates are shown; otherwise they are forced to False whatever
            ' the checkbox says.
            If (m_bGridDates) Then
                m_bGridTimes = CheckBox_ShowGridTimes.Checked
            Else
                m_bGridTimes = False
            End If

            m_bIncludeExpiredGrids = CheckBox_IncludeExpiredGrids.Checked

            ' Without polygon remarks the hidden checkbox is ignored and remarks are turned off.
            If (m_Data.m_bPolygonRemarks) Then
                m_bGridRemarks = CheckBox_ShowGridRemarks.Checked
            Else
                m_bGridRemarks = False
            End If
        End If
    End Sub

    Private Sub CheckBox_ShowGridDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_ShowGridDates.CheckedChanged
        ' Keeps the times checkbox disabled while dates are unchecked, which matches Closing
        ' ignoring it in that case.
        If (Not CheckBox_ShowGridDates.Checked) Then
            CheckBox_ShowGridTimes.Enabled = False
        Else
            CheckBox_ShowGridTimes.Enabled = True
        End If
    End Sub

End Class
