''' <summary>
''' Lists the grid names the county's grid layer holds more than once. Yes goes on to the editor;
''' No, or closing the box, gives up the edit.
''' </summary>
Public Class FormWarningDuplicateGrids

    ''' <summary>
    ''' Must be set before the dialog is shown; its m_CountyGridsDuplicates is keyed by grid name.
    ''' </summary>
    Public m_Data As FormLoadDataParams

    Private Sub FormWarningDuplicateGrids_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each szGrid As String In m_Data.m_CountyGridsDuplicates.Keys
            ListBoxGrids.Items.Add(szGrid)
        Next
    End Sub

End Class
