''' <summary>
''' Tests GridSelection without a database or form. GetStatus classifies a grid from its new flag
''' and its birth and death dates against one fixed reference time, REF, so the results never depend
''' on the clock; a death exactly at REF already counts as expired. Sort_FollowsSortOrder shows that
''' ArrayList.Sort follows the m_nSortOrder set on each item, so every item is given the same order
''' before each sort: B, C, A by expiry and C, B, A by remark. GridNameMatch is checked with *, ?, #
''' and bracket ranges, where "!" turns a range into an exclusion.
''' </summary>
Public Class GridSelectionTests

    Private Shared ReadOnly REF As New Date(2024, 6, 1, 12, 0, 0)

    <Theory>
    <InlineData(False, "2024-01-01", "2024-06-01 12:00", GridSelection.GridStatus.Existing_Expired)>
    <InlineData(False, "2024-01-01", "2024-07-01", GridSelection.GridStatus.Existing_Alive_Will_Expire)>
    <InlineData(False, "2024-07-01", "2050-01-01 15:00", GridSelection.GridStatus.Existing_BeforeBirth)>
    <InlineData(True, "2024-07-01", "2024-08-01", GridSelection.GridStatus.New_BeforeBirth_Will_Expire)>
    Public Sub GetStatus_FromDatesAndNewFlag(ByVal bNew As Boolean, ByVal szBirth As String, ByVal szDeath As String, ByVal nExpected As GridSelection.GridStatus)
        Dim GS As New GridSelection("AB12", 255, bNew, CDate(szBirth), CDate(szDeath), Nothing)
        Assert.Equal(nExpected, GS.GetStatus(REF))
    End Sub

    <Fact>
    Public Sub Sort_FollowsSortOrder()
        Dim A As New GridSelection("A", 255, False, REF.AddDays(2), REF.AddDays(9), "z")
        Dim B As New GridSelection("B", 255, False, REF.AddDays(1), REF.AddDays(7), "y")
        Dim C As New GridSelection("C", 255, False, REF.AddDays(3), REF.AddDays(8), "x")
        Dim lst As New ArrayList(New GridSelection() {A, B, C})
        For Each GS As GridSelection In lst
            GS.m_nSortOrder = GridSelection.GridSortOrder.ByExpiresDate
        Next
        lst.Sort()
        Assert.Equal(New Object() {B, C, A}, lst.ToArray)
        For Each GS As GridSelection In lst
            GS.m_nSortOrder = GridSelection.GridSortOrder.ByRemarks
        Next
        lst.Sort()
        Assert.Equal(New Object() {C, B, A}, lst.ToArray)
    End Sub

    <Fact>
    Public Sub GridNameMatch_Wildcards()
        Assert.True(Global_Functions.GridNameMatch("AB*", "AB123"))
        Assert.False(Global_Functions.GridNameMatch("AB?2", "AB122"))
        Assert.False(Global_Functions.GridNameMatch("AB#", "ABC"))
        Assert.True(Global_Functions.GridNameMatch("[A-C]12", "B12"))
        Assert.False(Global_Functions.GridNameMatch("[!A-C]12", "B12"))
    End Sub

End Class
