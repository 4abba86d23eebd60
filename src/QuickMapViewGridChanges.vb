''' <summary>
''' Lists the modified grids of m_Data with their saved and new dates and remarks, in the map's
''' colours. OK means "post the changes"; with m_bCancelButtonOnly only Cancel is offered.
''' </summary>
Public Class QuickMapViewGridChanges

    ''' <summary>
    ''' Set these before the dialog is shown.
    ''' </summary>
    Public m_Data As FormLoadDataParams
    Public m_bCancelButtonOnly As Boolean = False
    Public m_Color_Existing_Grid As Color
    Public m_Color_New_Grid As Color
    Public m_Color_Expired_Grid As Color

    Private Sub QuickMapViewGridChanges_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim GS, GSu As GridSelection
        Dim item As ListViewItem
        For Each de As DictionaryEntry In m_Data.m_MemberGrids
            GS = CType(de.Value, GridSelection)
            If GS.m_bModified Then
                item = ListViewChanges.Items.Add(GS.HashKey)
                ' A grid added since the load has no saved copy, so its saved columns stay blank.
                GSu = CType(m_Data.m_MemberGridsUnmodified(GS.HashKey), GridSelection)
                If GSu Is Nothing Then
                    item.SubItems.AddRange(New String() {"", "", ""})
                Else
                    item.SubItems.AddRange(New String() {GSu.m_dtBirth.ToString("g"), DeathText(GSu), GSu.m_szRemarks})
                End If
                item.SubItems.AddRange(New String() {GS.m_dtBirth.ToString("g"), DeathText(GS), GS.m_szRemarks})
                If GS.m_dtDeath < Now Then
                    item.ForeColor = m_Color_Expired_Grid
                ElseIf GS.m_bNewSelection Then
                    item.ForeColor = m_Color_New_Grid
                Else
                    item.ForeColor = m_Color_Existing_Grid
                End If
            End If
        Next
        ' With no change there is nothing to post.
        btnOK.Enabled = (ListViewChanges.Items.Count > 0)
        btnOK.Visible = Not m_bCancelButtonOnly
    End Sub

    ''' <summary>
    ''' Year 2050 or later means the grid never expires.
    ''' </summary>
    Private Function DeathText(ByVal GS As GridSelection) As String
        If GS.m_dtDeath.Year < 2050 Then Return GS.m_dtDeath.ToString("g")
        Return "Never"
    End Function

End Class
