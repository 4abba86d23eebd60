''' <summary>
''' Holds one snapshot of the clock and two date windows, a new one and a current one. Each window
''' has a start with an is-now flag and an end with an is-never flag. The getters resolve these
''' flags at read time: an is-now start reads as the snapshot, an is-never end reads as a fixed far
''' date, and the stored field is kept but ignored. An optional forced lead time raises the earliest
''' allowed start. RESET_NOW_DATE refreshes the snapshot and clamps stored dates,
''' SetForcedFutureBirth shifts them forward, and Validate checks the resolved dates and records the
''' first failure for GetLastError.
''' </summary>
Public Class CDateData

    ''' <summary>
    ''' Serves as "now" for every comparison in the class. It is assigned only in the constructor,
    ''' CopyFrom and RESET_NOW_DATE, so results stay consistent however long the object lives.
    ''' </summary>
    Private m_GS_EffectiveNow As DateTime
    Private m_GS_New_EffectiveDate As DateTime
    Private m_bGS_New_EffectiveDateIsNow As Boolean
    Private m_GS_New_ExpireDate As DateTime
    Private m_bGS_New_ExpireDateIsNever As Boolean
    Private m_GS_Current_EffectiveDate As DateTime
    Private m_bGS_Current_EffectiveDateIsNow As Boolean
    Private m_GS_Current_ExpireDate As DateTime
    Private m_bGS_Current_ExpireDateIsNever As Boolean

    ''' <summary>
    ''' When True, starts must lie at least m_TimeSpan_FutureBirth after the snapshot. Both
    ''' NOW_DATE(True) and Validate consult this flag.
    ''' </summary>
    Private m_bForcedFutureBirth As Boolean
    Private m_TimeSpan_FutureBirth As TimeSpan
    Private m_szLastError As String

    ''' <summary>
    ''' Every date starts at the same instant with is-now and is-never set, so both starts resolve
    ''' to the snapshot and both ends to the far date until a caller clears a flag.
    ''' </summary>
    Public Sub New()

        Dim dtNow As DateTime = DateTime.Now

        Me.m_GS_EffectiveNow = dtNow
        Me.m_GS_New_EffectiveDate = dtNow
        Me.m_bGS_New_EffectiveDateIsNow = True
        Me.m_GS_New_ExpireDate = dtNow
        Me.m_bGS_New_ExpireDateIsNever = True
        Me.m_GS_Current_EffectiveDate = dtNow
        Me.m_bGS_Current_EffectiveDateIsNow = True
        Me.m_GS_Current_ExpireDate = dtNow
        Me.m_bGS_Current_ExpireDateIsNever = True

        Me.m_bForcedFutureBirth = False
        Me.m_TimeSpan_FutureBirth = New TimeSpan()
        Me.m_szLastError = String.Empty

    End Sub

    ''' <summary>
    ''' ByRef only passes the reference. The copy is made field by field, and every field is a value
    ''' type or an immutable string, so the two objects share no mutable state afterwards.
    ''' </summary>
    Public Sub New(ByRef D As CDateData)

        Me.CopyFrom(D)

    End Sub

    Public Sub CopyFrom(ByRef D As CDateData)

        Me.m_GS_EffectiveNow = D.m_GS_EffectiveNow
        Me.m_GS_New_EffectiveDate = D.m_GS_New_EffectiveDate
        Me.m_bGS_New_EffectiveDateIsNow = D.m_bGS_New_EffectiveDateIsNow
        Me.m_GS_New_ExpireDate = D.m_GS_New_ExpireDate
        Me.m_bGS_New_ExpireDateIsNever = D.m_bGS_New_ExpireDateIsNever
        Me.m_GS_Current_EffectiveDate = D.m_GS_Current_EffectiveDate
        Me.m_bGS_Current_EffectiveDateIsNow = D.m_bGS_Current_EffectiveDateIsNow
        Me.m_GS_Current_ExpireDate = D.m_GS_Current_ExpireDate
        Me.m_bGS_Current_ExpireDateIsNever = D.m_bGS_Current_ExpireDateIsNever
        Me.m_bForcedFutureBirth = D.m_bForcedFutureBirth
        Me.m_TimeSpan_FutureBirth = D.m_TimeSpan_FutureBirth
        Me.m_szLastError = D.m_szLastError

    End Sub

    Public ReadOnly Property GetLastError() As String
        Get
            Return Me.m_szLastError
        End Get
    End Property

    ''' <summary>
    ''' Takes a new snapshot and pushes stored dates forward so none lies in the past. Each start is
    ''' raised to the earliest allowed start, each end to at least now and then to at least its
    ''' start. Only the stored fields change; the is-now and is-never flags are left as they were.
    ''' </summary>
    Public Sub RESET_NOW_DATE()

        Dim dtNow As DateTime = DateTime.Now

        Me.m_GS_EffectiveNow = dtNow
        ' Computed after the snapshot update so the lead is measured from the new now. Example:
        ' now 10:00 with a forced 2-hour lead gives 12:00, so a stored start of 11:00 becomes
        ' 12:00.
        Dim dtEarliest As DateTime = Me.NOW_DATE(True)
        ' Also we update the effective date because the
        ' date can't be before the now date (plus the forced future birth, if set).
        If DateTime.Compare(Me.m_GS_New_EffectiveDate, dtEarliest) < 0 Then Me.m_GS_New_EffectiveDate = dtEarliest
        If DateTime.Compare(Me.m_GS_New_ExpireDate, dtNow) < 0 Then Me.m_GS_New_ExpireDate = dtNow
        ' Runs after the start clamp. In the example above, an end of 11:30 survives the now check
        ' but is then raised to 12:00 to match the start.
        If DateTime.Compare(Me.m_GS_New_ExpireDate, Me.m_GS_New_EffectiveDate) < 0 Then Me.m_GS_New_ExpireDate = Me.m_GS_New_EffectiveDate
        If DateTime.Compare(Me.m_GS_Current_EffectiveDate, dtEarliest) < 0 Then Me.m_GS_Current_EffectiveDate = dtEarliest
        If DateTime.Compare(Me.m_GS_Current_ExpireDate, dtNow) < 0 Then Me.m_GS_Current_ExpireDate = dtNow
        If DateTime.Compare(Me.m_GS_Current_ExpireDate, Me.m_GS_Current_EffectiveDate) < 0 Then Me.m_GS_Current_ExpireDate = Me.m_GS_Current_EffectiveDate

    End Sub

    ''' <summary>
    ''' Turns the lead on and writes now plus TS into every stored start and end. It clears is-now
    ''' so the starts read back the shifted value. It leaves is-never untouched, so an open-ended
    ''' end still reads as the far date.
    ''' </summary>
    Public Sub SetForcedFutureBirth(ByVal TS As TimeSpan)

        Me.m_bForcedFutureBirth = True
        Me.m_TimeSpan_FutureBirth = TS

        ' We also reset all births to the future (not useful for deaths)
        Me.NEW_BIRTH_IsNow = False
        ' NOW_DATE without an argument is the bare snapshot, so the lead is added exactly once.
        Me.NEW_BIRTH = Me.NOW_DATE.Add(Me.m_TimeSpan_FutureBirth)
        Me.NEW_DEATH = Me.NOW_DATE.Add(Me.m_TimeSpan_FutureBirth)
        Me.UPDATE_BIRTH_IsNow = False
        Me.UPDATE_BIRTH = Me.NOW_DATE.Add(Me.m_TimeSpan_FutureBirth)
        Me.UPDATE_DEATH = Me.NOW_DATE.Add(Me.m_TimeSpan_FutureBirth)

    End Sub

    ''' <summary>
    ''' Returns the snapshot plus the lead only when both the argument and the forced flag are True;
    ''' otherwise it returns the bare snapshot.
    ''' </summary>
    Public ReadOnly Property NOW_DATE(Optional ByVal bUseFirstAllowedBirth As Boolean = False) As DateTime
        Get
            If bUseFirstAllowedBirth And Me.m_bForcedFutureBirth Then
                Return Me.m_GS_EffectiveNow.Add(Me.m_TimeSpan_FutureBirth)
            Else
                Return Me.m_GS_EffectiveNow
            End If
        End Get
    End Property

    ' NOW_DATE under the names the map editor and the grid list use
    Default Public ReadOnly Property Item(ByVal bUseFirstAllowedBirth As Boolean) As DateTime
        Get
            Return Me.NOW_DATE(bUseFirstAllowedBirth)
        End Get
    End Property

    Public Function GetToday(ByVal bUseFirstAllowedBirth As Boolean) As DateTime
        Return Me.NOW_DATE(bUseFirstAllowedBirth)
    End Function

    ''' <summary>
    ''' Returns the same value as NOW_DATE for the given argument; no expiry computation is done
    ''' here.
    ''' </summary>
    Public Function SelectionExpirationDateFromAction(ByVal bUseFirstAllowedBirth As Boolean) As DateTime
        Return Me.NOW_DATE(bUseFirstAllowedBirth)
    End Function

    Public Property NEW_BIRTH_IsNow() As Boolean
        Get
            Return Me.m_bGS_New_EffectiveDateIsNow
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bGS_New_EffectiveDateIsNow = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter always stores the value, but while NEW_BIRTH_IsNow is True the getter returns the
    ''' snapshot instead. The flag must be set to False for a stored date to take effect.
    ''' </summary>
    Public Property NEW_BIRTH() As DateTime
        Get
            If Me.NEW_BIRTH_IsNow Then
                Return Me.m_GS_EffectiveNow
            Else
                Return Me.m_GS_New_EffectiveDate
            End If
        End Get
        Set(ByVal Value As DateTime)
            Me.m_GS_New_EffectiveDate = Value
        End Set
    End Property

    Public Property NEW_DEATH_IsNever() As Boolean
        Get
            Return Me.m_bGS_New_ExpireDateIsNever
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bGS_New_ExpireDateIsNever = Value
        End Set
    End Property

    Public Property NEW_DEATH() As DateTime
        Get
            If Me.NEW_DEATH_IsNever Then
                ' An is-never end reads as this fixed far date, so Validate and callers still
                ' compare against a concrete value.
                Dim dtEnd As New DateTime(2050, 1, 1, 15, 0, 0)
                Return dtEnd
            Else
                Return Me.m_GS_New_ExpireDate
            End If
        End Get
        Set(ByVal Value As DateTime)
            Me.m_GS_New_ExpireDate = Value
        End Set
    End Property

    Public Property UPDATE_BIRTH_IsNow() As Boolean
        Get
            Return Me.m_bGS_Current_EffectiveDateIsNow
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bGS_Current_EffectiveDateIsNow = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolves like NEW_BIRTH, but for the current window and its own is-now flag.
    ''' </summary>
    Public Property UPDATE_BIRTH() As DateTime
        Get
            If Me.UPDATE_BIRTH_IsNow Then
                Return Me.m_GS_EffectiveNow
            Else
                Return Me.m_GS_Current_EffectiveDate
            End If
        End Get
        Set(ByVal Value As DateTime)
            Me.m_GS_Current_EffectiveDate = Value
        End Set
    End Property

    Public Property UPDATE_DEATH_IsNever() As Boolean
        Get
            Return Me.m_bGS_Current_ExpireDateIsNever
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bGS_Current_ExpireDateIsNever = Value
        End Set
    End Property

    Public Property UPDATE_DEATH() As DateTime
        Get
            If Me.UPDATE_DEATH_IsNever Then
                Dim dtEnd As New DateTime(2050, 1, 1, 15, 0, 0)
                Return dtEnd
            Else
                Return Me.m_GS_Current_ExpireDate
            End If
        End Get
        Set(ByVal Value As DateTime)
            Me.m_GS_Current_ExpireDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Clears the error first, so a passing call leaves GetLastError empty. Checks run in a fixed
    ''' order and stop at the first failure, leaving its message. All checks use the resolved getter
    ''' values, so flagged dates are compared as the snapshot or the far date.
    ''' </summary>
    Public Function Validate() As Boolean
        Me.m_szLastError = String.Empty
        If DateTime.Compare(Me.NEW_BIRTH, Me.NOW_DATE) < 0 Then
            Me.m_szLastError = "Invalid Date: (New/Effective) Date is before Current Date"
            Return False
        ElseIf DateTime.Compare(Me.UPDATE_BIRTH, Me.NOW_DATE) < 0 Then
            Me.m_szLastError = "Invalid Date: (Current/Effective) Date is before Current Date"
            Return False
        ElseIf DateTime.Compare(Me.NEW_DEATH, Me.NEW_BIRTH) < 0 Then
            Me.m_szLastError = "Invalid Date: (New) Expires Date is before Effective Date"
            Return False
        ElseIf DateTime.Compare(Me.UPDATE_DEATH, Me.UPDATE_BIRTH) < 0 Then
            Me.m_szLastError = "Invalid Date: (Current) Expires Date is before Effective Date"
            Return False
        End If

        ' Applies only with a forced lead. Example: now 10:00 with a 30-minute lead; a new start
        ' of 10:15 passes the earlier not-before-now check but fails here against 10:30.
        If Me.m_bForcedFutureBirth Then
            Dim dtMinAllowedBirth As DateTime = Me.NOW_DATE().Add(Me.m_TimeSpan_FutureBirth)
            If DateTime.Compare(Me.NEW_BIRTH, dtMinAllowedBirth) < 0 Then
                Me.m_szLastError = String.Format("Invalid Date: (New/Effective) Date is before earliest allowable: {0}", dtMinAllowedBirth)
                Return False
            End If
            If DateTime.Compare(Me.UPDATE_BIRTH, dtMinAllowedBirth) < 0 Then
                Me.m_szLastError = String.Format("Invalid Date: (Current/Effective) Date is before earliest allowable: {0}", dtMinAllowedBirth)
                Return False
            End If
        End If

        Return True

    End Function

End Class
