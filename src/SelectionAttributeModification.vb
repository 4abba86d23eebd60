' Records pending changes to an effective date and an expires date, where each change is either
' absent, a special value (now or never), or an explicit date. SetAttributes turns display
' strings, in which the three constants act as sentinel values, into flag-and-date fields, and
' GetAttributes turns the fields back into the same kind of strings. The "now" date is fixed by
' the constructor and reused whenever EFFECTIVE_NOW is chosen. CopyFrom copies the six public
' fields but not that date.
Option Strict On
Option Explicit On 
 
Public Class SelectionAttributeModification

    Public Const NO_CHANGE As String = "<No Change>"
    Public Const NEVER_EXPIRES As String = "<Never Expires>"
    Public Const EFFECTIVE_NOW As String = "<Effective Now>"

    ''' <summary>
    ''' Set only by the constructor; CopyFrom leaves it alone, so a copy keeps its own "now".
    ''' </summary>
    Private m_dtEffectiveNowDate As Date

    Public m_bSetNewEffectiveDate As Boolean
    Public m_bNewEffectiveDateIsNow As Boolean
    Public m_dtNewEffectiveDate As Date

    Public m_bSetNewExpiresDate As Boolean
    Public m_bNewExpiresDateIsNever As Boolean
    Public m_dtNewExpiresDate As Date

    Public Sub New(ByVal dtEffectiveNowDate As Date)
        m_dtEffectiveNowDate = dtEffectiveNowDate
        m_bSetNewEffectiveDate = False
        m_bNewEffectiveDateIsNow = True
        m_dtNewEffectiveDate = m_dtEffectiveNowDate

        m_bSetNewExpiresDate = False
        m_bNewExpiresDateIsNever = True
        ' A placeholder expires date for when no explicit date is set; SetAttributes recomputes it
        ' in the same cases.
        m_dtNewExpiresDate = SelectionAttributeModification.FirstDayNextMonth()


    End Sub

    Public Sub GetAttributes(ByRef szNewEffectiveDate As String, ByRef szNewExpiresDate As String)

        If m_bSetNewEffectiveDate = True Then
            If m_bNewEffectiveDateIsNow = True Then
                szNewEffectiveDate = SelectionAttributeModification.EFFECTIVE_NOW
            Else
                ' HH gives a 24-hour clock, which needs no AM/PM designator (some cultures have none);
                ' SetAttributes reads it back with Date.Parse.
                szNewEffectiveDate = Me.m_dtNewEffectiveDate.ToString("yyyy-MM-dd HH:mm")
            End If
        Else
            szNewEffectiveDate = SelectionAttributeModification.NO_CHANGE
        End If

        'New Expires Date
        If m_bSetNewExpiresDate = True Then
            If m_bNewExpiresDateIsNever = True Then
                szNewExpiresDate = SelectionAttributeModification.NEVER_EXPIRES
            Else
                ' Uses the same format as the effective date. Seconds are dropped, so a round trip
                ' through SetAttributes truncates the time to the minute.
                szNewExpiresDate = Me.m_dtNewExpiresDate.ToString("yyyy-MM-dd HH:mm")
            End If
        Else
            szNewExpiresDate = NO_CHANGE
        End If

    End Sub

    Public Sub SetAttributes(ByVal szEffectiveDate As String, ByVal szExpiresDate As String, ByVal szNewEffectiveDate As String, ByVal szNewExpiresDate As String)

        ' Even with no change, the date field is loaded from the current effective string.
        ' Date.Parse throws a FormatException if that string is neither EFFECTIVE_NOW nor a
        ' parsable date.
        If szNewEffectiveDate = NO_CHANGE Then
            m_bSetNewEffectiveDate = False
            If szEffectiveDate = EFFECTIVE_NOW Then
                m_dtNewEffectiveDate = m_dtEffectiveNowDate
            Else
                m_dtNewEffectiveDate = Date.Parse(szEffectiveDate)
            End If
        Else
            m_bSetNewEffectiveDate = True
            If szNewEffectiveDate = EFFECTIVE_NOW Then
                m_bNewEffectiveDateIsNow = True
                m_dtNewEffectiveDate = Me.m_dtEffectiveNowDate
            Else
                m_bNewEffectiveDateIsNow = False
                m_dtNewEffectiveDate = Date.Parse(szNewEffectiveDate)
            End If
        End If

        ' Unlike the effective date, no change here resets the date to FirstDayNextMonth instead
        ' of reading the current expires value.
        If szNewExpiresDate = NO_CHANGE Then
            m_bSetNewExpiresDate = False
            m_bNewExpiresDateIsNever = True
            m_dtNewExpiresDate = SelectionAttributeModification.FirstDayNextMonth()
        Else
            m_bSetNewExpiresDate = True
            If szNewExpiresDate = NEVER_EXPIRES Then
                m_bNewExpiresDateIsNever = True
                m_dtNewExpiresDate = SelectionAttributeModification.FirstDayNextMonth()
            Else
                m_bNewExpiresDateIsNever = False
                m_dtNewExpiresDate = Date.Parse(szNewExpiresDate)
            End If
        End If

    End Sub

    Public Sub CopyFrom(ByRef obj As SelectionAttributeModification)

        m_bSetNewEffectiveDate = obj.m_bSetNewEffectiveDate
        m_bNewEffectiveDateIsNow = obj.m_bNewEffectiveDateIsNow
        m_dtNewEffectiveDate = obj.m_dtNewEffectiveDate

        m_bSetNewExpiresDate = obj.m_bSetNewExpiresDate
        m_bNewExpiresDateIsNever = obj.m_bNewExpiresDateIsNever
        m_dtNewExpiresDate = obj.m_dtNewExpiresDate

    End Sub

    ''' <summary>
    ''' Reads the local clock on each call; month 12 rolls over to month 1 of the following year,
    ''' and the result is always midnight on day 1.
    ''' </summary>
    Public Shared Function FirstDayNextMonth() As Date
        Dim dtNow As Date = DateTime.Now

        Dim nextMonth As Integer = dtNow.Month + 1
        Dim year As Integer = dtNow.Year

        If nextMonth > 12 Then
            nextMonth = 1
            year = year + 1
        End If

        Return New Date(year, nextMonth, 1, 0, 0, 0)

    End Function

End Class
