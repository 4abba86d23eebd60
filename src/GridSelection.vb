''' <summary>
''' One member grid (or gridlet) selection with its effective and expiry dates and remarks. Kept in
''' FormLoadDataParams.m_MemberGrids under its HashKey.
''' </summary>
Public Class GridSelection
    Implements IComparable

    ''' <summary>
    ''' The values index m_Brushes_Grids and m_Brushes_Poly (0 to 4 existing, 5 to 9 new), so the
    ''' order must not change.
    ''' </summary>
    Public Enum GridStatus
        Existing_Expired = 0
        Existing_Alive = 1
        Existing_Alive_Will_Expire = 2
        Existing_BeforeBirth = 3
        Existing_BeforeBirth_Will_Expire = 4
        New_Expired = 5
        New_Alive = 6
        New_Alive_Will_Expire = 7
        New_BeforeBirth = 8
        New_BeforeBirth_Will_Expire = 9
    End Enum

    Public Enum GridSortOrder
        ByName
        ByEffectiveDate
        ByExpiresDate
        ByRemarks
    End Enum

    Public m_szName As String
    ' 255 is the whole grid; otherwise row * 10 + column of the gridlet
    Public m_nGridlet As Integer
    Public m_dtBirth As Date
    ' A year of 2050 or later means it never expires
    Public m_dtDeath As Date
    Public m_szRemarks As String
    Public m_bModified As Boolean = False
    Public m_bNewSelection As Boolean
    Public m_nSortOrder As GridSortOrder = GridSortOrder.ByName

    ''' <summary>
    ''' A new selection starts modified, since it still has to be posted.
    ''' </summary>
    Public Sub New(ByVal szName As String, ByVal nGridlet As Integer, ByVal bNewSelection As Boolean, _
                   ByVal dtBirth As Date, ByVal dtDeath As Date, ByVal szRemarks As String)
        Me.m_szName = szName
        Me.m_nGridlet = nGridlet
        Me.m_bNewSelection = bNewSelection
        Me.m_bModified = bNewSelection
        Me.m_dtBirth = dtBirth
        Me.m_dtDeath = dtDeath
        ' Default remarks switched off (Nothing) give a selection without remarks.
        If szRemarks Is Nothing Then
            Me.m_szRemarks = ""
        Else
            Me.m_szRemarks = szRemarks
        End If
    End Sub

    ''' <summary>
    ''' "NAME" for a whole grid, "NAME-NN" for a gridlet (gridlet 5 gives "NAME-05").
    ''' </summary>
    Public ReadOnly Property HashKey() As String
        Get
            If Not Me.IsGridlet Then Return Me.m_szName
            Return String.Concat(Me.m_szName, "-", Me.m_nGridlet.ToString("D2"))
        End Get
    End Property

    Public ReadOnly Property IsGridlet() As Boolean
        Get
            Return Me.m_nGridlet <> 255
        End Get
    End Property

    Public Function GetStatus(ByVal dtRef As Date) As GridStatus
        Return GridSelection.StatusAt(Me.m_bNewSelection, Me.m_dtBirth, Me.m_dtDeath, dtRef)
    End Function

    ''' <summary>
    ''' Expired once the death date is reached; before birth while the birth date is still ahead;
    ''' otherwise alive. "Will expire" marks a death date that is not "never".
    ''' </summary>
    Public Shared Function StatusAt(ByVal bNew As Boolean, ByVal dtBirth As Date, ByVal dtDeath As Date, ByVal dtRef As Date) As GridStatus
        Dim nStatus As Integer = 0
        If dtDeath > dtRef Then
            If dtBirth > dtRef Then
                nStatus = GridStatus.Existing_BeforeBirth
            Else
                nStatus = GridStatus.Existing_Alive
            End If
            If dtDeath.Year < 2050 Then nStatus += 1
        End If
        If bNew Then nStatus += GridStatus.New_Expired
        Return CType(nStatus, GridStatus)
    End Function

    ''' <summary>
    ''' Takes the new birth and death, for a new or an existing selection alike (Modify passes the
    ''' UPDATE dates, a removal m_DATES(True)); the action date (m_DATES(False)) changes neither.
    ''' </summary>
    Public Sub Update(ByVal dtBirth As Date, ByVal dtDeath As Date, ByVal dtAction As Date)
        Me.m_dtBirth = dtBirth
        Me.m_dtDeath = dtDeath
        Me.m_bModified = True
    End Sub

    Public Sub Update(ByVal dtBirth As Date, ByVal dtDeath As Date, ByVal dtAction As Date, ByVal szRemarks As String)
        Me.Update(dtBirth, dtDeath, dtAction)
        ' With default remarks switched off (Nothing) the remarks stay as they are.
        If szRemarks IsNot Nothing Then Me.Update(szRemarks)
    End Sub

    Public Sub Update(ByVal szRemarks As String)
        Me.m_szRemarks = szRemarks
        Me.m_bModified = True
    End Sub

    ''' <summary>
    ''' Takes back the dates, remarks and modified flag of the unmodified copy.
    ''' </summary>
    Public Sub RevertFrom(ByVal src As GridSelection)
        Me.m_dtBirth = src.m_dtBirth
        Me.m_dtDeath = src.m_dtDeath
        Me.m_szRemarks = src.m_szRemarks
        Me.m_bModified = src.m_bModified
    End Sub

    ''' <summary>
    ''' Ordered by m_nSortOrder, then by HashKey.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim other As GridSelection = DirectCast(obj, GridSelection)
        Dim nResult As Integer = 0
        Select Case Me.m_nSortOrder
            Case GridSortOrder.ByEffectiveDate
                nResult = Date.Compare(Me.m_dtBirth, other.m_dtBirth)
            Case GridSortOrder.ByExpiresDate
                nResult = Date.Compare(Me.m_dtDeath, other.m_dtDeath)
            Case GridSortOrder.ByRemarks
                nResult = String.Compare(Me.m_szRemarks, other.m_szRemarks)
        End Select
        If nResult = 0 Then nResult = String.Compare(Me.HashKey, other.HashKey)
        Return nResult
    End Function

End Class
