''' <summary>
''' COrthoAdjustmentEntry holds one set of angle, X/Y zoom and X/Y offset values, keyed by a FIPS
''' code and a lowercased county name. It defaults to zero angle, unit zoom and zero offsets.
''' COrthoAdjustments parses comma-separated text into entries and indexes each one in two
''' Hashtables, one by FIPS and one by county. GetOrthoAdjustment tries the FIPS table, then the
''' county table, and falls back to the default entry.
''' </summary>
Public Class COrthoAdjustmentEntry

    Public m_szFIPS As String
    Public m_szCounty As String
    Public m_nAngle As Single
    Public m_nXZoom As Single
    Public m_nYZoom As Single
    Public m_nXOffset As Single
    Public m_nYOffset As Single

    Public Sub New()
        Me.m_szFIPS = String.Empty
        Me.m_szCounty = String.Empty
        Me.m_nAngle = 0.0
        Me.m_nXZoom = 1.0
        Me.m_nYZoom = 1.0
        Me.m_nXOffset = 0.0
        Me.m_nYOffset = 0.0
    End Sub

    Public Sub New(ByVal szFIPS As String, ByVal szCounty As String, _
        ByVal nAngle As Single, ByVal nXZoom As Single, ByVal nYZoom As Single, _
        ByVal nXOffset As Single, ByVal nYOffset As Single)
        Me.m_szFIPS = szFIPS
        ' Lowercased here, but Hashtable keys compare case-sensitively, so county lookups must
        ' pass lowercase names to match.
        Me.m_szCounty = szCounty.ToLower()
        Me.m_nAngle = nAngle
        Me.m_nXZoom = nXZoom
        Me.m_nYZoom = nYZoom
        Me.m_nXOffset = nXOffset
        Me.m_nYOffset = nYOffset
    End Sub

    Public ReadOnly Property FIPS() As String
        Get
            Return Me.m_szFIPS
        End Get
    End Property

    Public ReadOnly Property County() As String
        Get
            Return Me.m_szCounty
        End Get
    End Property

End Class

Public Class COrthoAdjustments

    Public m_DefaultAdjustment As COrthoAdjustmentEntry
    Public m_ENTRIES_byFIPS As Hashtable
    Public m_ENTRIES_byCounty As Hashtable

    Public Sub New()
        Me.m_DefaultAdjustment = New COrthoAdjustmentEntry()
        Me.m_ENTRIES_byFIPS = New Hashtable()
        Me.m_ENTRIES_byCounty = New Hashtable()
    End Sub

    Public Sub SetData(ByVal szData As String)

        Dim sr As New IO.StringReader(szData)
        Dim szLine As String = sr.ReadLine()
        While Not szLine Is Nothing
            ' Tested before Trim, so only lines whose very first character is an apostrophe are
            ' skipped.
            If szLine.Length > 0 AndAlso Not szLine.StartsWith("'") Then
                ' Skip comment line
                Dim stmp As String() = szLine.Trim().Split(",".ToCharArray())
                ' Lines with any other field count are ignored. A bad number in a six-field line
                ' makes Single.Parse throw, which ends the load.
                If stmp.Length = 6 Then
                    ' fips, name, theta, zx, zy, dx, dy
                    Dim o As New COrthoAdjustmentEntry(stmp(0).Substring(0, 5), stmp(0).Substring(6), _
                        Single.Parse(stmp(1)), Single.Parse(stmp(2)), Single.Parse(stmp(3)), _
                        Single.Parse(stmp(4)), Single.Parse(stmp(5)))
                    ' The first field holds a five-character code, one separator character and the
                    ' county, so "12345 Adams" gives FIPS "12345" and county "adams".
                    ' Hashtable.Add throws on a repeated key, which stops the load with earlier
                    ' lines kept.
                    Me.m_ENTRIES_byFIPS.Add(o.FIPS, o)
                    Me.m_ENTRIES_byCounty.Add(o.County, o)
                End If
            End If
            szLine = sr.ReadLine()
        End While

    End Sub

    Public Function GetOrthoAdjustment(ByVal szFIPS_or_County As String) As COrthoAdjustmentEntry

        ' FIPS keys are tried before county keys. The returned object is the stored entry itself,
        ' and the default is shared by every miss, so changing its public fields affects later
        ' lookups.
        If Me.m_ENTRIES_byFIPS.ContainsKey(szFIPS_or_County) Then
            Return DirectCast(Me.m_ENTRIES_byFIPS.Item(szFIPS_or_County), COrthoAdjustmentEntry)
        ElseIf Me.m_ENTRIES_byCounty.ContainsKey(szFIPS_or_County) Then
            Return DirectCast(Me.m_ENTRIES_byCounty.Item(szFIPS_or_County), COrthoAdjustmentEntry)
        Else
            Return Me.m_DefaultAdjustment
        End If

    End Function

End Class
