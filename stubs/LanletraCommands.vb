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
        Dim Poly As PolyMap.MapPoly = Nothing
        If szOp = "getshapes" Or szOp = "getattribs" Then
            Box = New Double() {CDbl(F(7)), CDbl(F(8)), CDbl(F(9)), CDbl(F(10))}
        ElseIf szOp = "intersectshapes" Then
            Poly = New PolyMap.MapPoly(F(7))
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
                        Dim Shape As New PolyMap.MapLine("," & szShape)
                        Dim E As PolyMap.MapRect = Shape.Extent()
                        If Box IsNot Nothing AndAlso Not (E.Left <= Box(3) And E.Right >= Box(2) And E.Bottom <= Box(0) And E.Top >= Box(1)) Then Continue While
                        If Poly IsNot Nothing AndAlso Not Shape.Intersects(Poly) Then Continue While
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

End Class
