''' <summary>
''' Checks two rules of CDateData.Validate. An expiry set before the effective date is refused with
''' a fixed message. With a forced future birth, an effective date earlier than the allowed earliest
''' is refused, and RESET_NOW_DATE moves that earliest along with the now date.
''' </summary>
Public Class CDateDataTests

    <Fact>
    Public Sub Validate_RefusesExpiryBeforeEffectiveDate()
        Dim D As New CDateData()
        D.NEW_BIRTH_IsNow = False
        D.NEW_BIRTH = D.NOW_DATE.AddDays(5)
        D.NEW_DEATH_IsNever = False
        D.NEW_DEATH = D.NOW_DATE.AddDays(2)
        Assert.False(D.Validate())
        Assert.Equal("Invalid Date: (New) Expires Date is before Effective Date", D.GetLastError)
    End Sub

    <Fact>
    Public Sub Validate_ForcedFutureBirthRefusesBirthBeforeEarliest()
        Dim D As New CDateData()
        D.SetForcedFutureBirth(New TimeSpan(2, 0, 0, 0))
        Assert.True(D.Validate())
        ' Resetting the now date later raises the effective dates to the new earliest allowed.
        Threading.Thread.Sleep(20)
        D.RESET_NOW_DATE()
        Assert.True(D.Validate())
        ' One day after the now date falls inside the forced two-day span.
        D.NEW_BIRTH = D.NOW_DATE.AddDays(1)
        Assert.False(D.Validate())
        Assert.StartsWith("Invalid Date: (New/Effective) Date is before earliest allowable", D.GetLastError)
    End Sub

End Class
