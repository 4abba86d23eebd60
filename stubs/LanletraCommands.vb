' Stands in for the center server's command channel of the Lanletra client library: the server's
' settings text (GetIni) and its GIS layer search (QMbulk/QMcmd searchshapes, getshapes,
' getattribs, intersectshapes) over the [Layers] table of the stand-in's SQLite database.
' Shapes are held as their part text: x,y,x,y... with parts joined by ":".

Partial Public Class Lanletra

    ''' <summary>
    ''' "GetIni;" gives the settings text, "GetIni;key=" its key=value line; QMbulk commands answer
    ''' "OK;shape;shape..."; a failure answers "ERR;text".
    ''' </summary>
    Public Function GetCommand(ByVal szCommand As String, Optional ByVal bFlag As Boolean = False) As String
        Try
            Dim F() As String = szCommand.Split(";"c)
            If F(0).ToUpper = "GETINI" Then Return Me.GetIni(F(1))
            SyncLock m_Lock
                Return Me.SearchLayer(F)
            End SyncLock
        Catch ex As Exception
            Return "ERR;" & ex.Message.Replace(";", ",")
        End Try
    End Function

    Private Function GetIni(ByVal szKey As String) As String
        Dim szText As String = System.IO.File.ReadAllText(StubPath(Setting("ini")))
        If szKey.Length = 0 Then Return szText
        For Each szLine As String In szText.Split(ControlChars.Lf)
            If szLine.Trim.ToLower.StartsWith(szKey.ToLower) Then Return szLine.Trim
        Next
        Return szKey
    End Function

    ' F: QMbulk; command; state; county (or all); layer; attrs joined by ":"; filter; then the box
    ' top;bottom;left;right (getshapes, getattribs) or a polygon and a distance (intersectshapes);
    ' last True for a leading record id.
    Private Function SearchLayer(ByVal F() As String) As String
        Dim szOp As String = F(1).ToLower
        Dim Box() As Double = Nothing
        Dim Poly As ArrayList = Nothing
        If szOp = "getshapes" Or szOp = "getattribs" Then
            Box = New Double() {CDbl(F(7)), CDbl(F(8)), CDbl(F(9)), CDbl(F(10))}
        ElseIf szOp = "intersectshapes" Then
            Poly = ParseParts(F(7).Substring(F(7).IndexOf(",") + 1))
        ElseIf szOp <> "searchshapes" Then
            Throw New Exception("Unknown command " & F(1))
        End If
        Dim szSQL As String = "SELECT rowid, [" & F(5).Replace(":", "], [") & "], [shape] FROM [Layers] WHERE [layer]=@0 AND [state]=@1 AND (@2='all' OR [county]=@2)"
        If F(6).Length > 0 Then szSQL &= " AND (" & F(6) & ")"
        Dim SB As New System.Text.StringBuilder("OK")
        Using CN As Mono.Data.Sqlite.SqliteConnection = Open()
            Using CMD As New Mono.Data.Sqlite.SqliteCommand(szSQL, CN)
                CMD.Parameters.AddWithValue("@0", F(4))
                CMD.Parameters.AddWithValue("@1", F(2))
                CMD.Parameters.AddWithValue("@2", F(3))
                Using DR As Mono.Data.Sqlite.SqliteDataReader = CMD.ExecuteReader()
                    While DR.Read()
                        Dim szShape As String = CStr(DR("shape"))
                        Dim Parts As ArrayList = ParseParts(szShape)
                        If Box IsNot Nothing AndAlso Not BoxesOverlap(Extent(Parts), Box) Then Continue While
                        If Poly IsNot Nothing AndAlso Not Intersects(Parts, Poly) Then Continue While
                        Dim Names As New ArrayList
                        If F(F.Length - 1) = "True" Then Names.Add(DR(0).ToString)
                        For I As Integer = 1 To DR.FieldCount - 2
                            Names.Add(DR(I).ToString)
                        Next
                        SB.Append(";").Append(String.Join(":", CType(Names.ToArray(GetType(String)), String())))
                        If szOp <> "getattribs" Then SB.Append(",").Append(szShape)
                    End While
                End Using
            End Using
        End Using
        Return SB.ToString
    End Function

    ' Each part as a Double array x0, y0, x1, y1 ...
    Private Shared Function ParseParts(ByVal szShape As String) As ArrayList
        Dim Parts As New ArrayList
        For Each szPart As String In szShape.Split(":"c)
            Dim P() As Double = Array.ConvertAll(szPart.Split(","c), Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture))
            Parts.Add(P)
        Next
        Return Parts
    End Function

    ' Left, bottom, right, top of all parts.
    Private Shared Function Extent(ByVal Parts As ArrayList) As Double()
        Dim E() As Double = {Double.MaxValue, Double.MaxValue, Double.MinValue, Double.MinValue}
        For Each P As Double() In Parts
            For I As Integer = 0 To P.Length - 2 Step 2
                E(0) = Math.Min(E(0), P(I)) : E(2) = Math.Max(E(2), P(I))
                E(1) = Math.Min(E(1), P(I + 1)) : E(3) = Math.Max(E(3), P(I + 1))
            Next
        Next
        Return E
    End Function

    ' E from Extent; Box as the commands give it: top, bottom, left, right.
    Private Shared Function BoxesOverlap(ByVal E() As Double, ByVal Box() As Double) As Boolean
        Return E(0) <= Box(3) And E(2) >= Box(2) And E(1) <= Box(0) And E(3) >= Box(1)
    End Function

    ' True when a line or ring of Parts crosses an edge of Poly or has a point inside it.
    Private Shared Function Intersects(ByVal Parts As ArrayList, ByVal Poly As ArrayList) As Boolean
        For Each P As Double() In Parts
            If PointIn(P(0), P(1), Poly) Then Return True
            For I As Integer = 0 To P.Length - 4 Step 2
                For Each R As Double() In Poly
                    For J As Integer = 0 To R.Length - 4 Step 2
                        If Side(P(I), P(I + 1), P(I + 2), P(I + 3), R(J), R(J + 1)) * Side(P(I), P(I + 1), P(I + 2), P(I + 3), R(J + 2), R(J + 3)) <= 0 And _
                           Side(R(J), R(J + 1), R(J + 2), R(J + 3), P(I), P(I + 1)) * Side(R(J), R(J + 1), R(J + 2), R(J + 3), P(I + 2), P(I + 3)) <= 0 Then Return True
                    Next
                Next
            Next
        Next
        Return False
    End Function

    ' Which side of the line a-b the point c lies on.
    Private Shared Function Side(ByVal ax As Double, ByVal ay As Double, ByVal bx As Double, ByVal by As Double, ByVal cx As Double, ByVal cy As Double) As Integer
        Return Math.Sign((bx - ax) * (cy - ay) - (by - ay) * (cx - ax))
    End Function

    ' Even-odd rule over every ring, so holes count as outside.
    Private Shared Function PointIn(ByVal x As Double, ByVal y As Double, ByVal Poly As ArrayList) As Boolean
        Dim bIn As Boolean = False
        For Each R As Double() In Poly
            For J As Integer = 0 To R.Length - 4 Step 2
                If (R(J + 1) > y) <> (R(J + 3) > y) AndAlso x < R(J) + (y - R(J + 1)) * (R(J + 2) - R(J)) / (R(J + 3) - R(J + 1)) Then bIn = Not bIn
            Next
        Next
        Return bIn
    End Function

End Class
