' Loads map and selection data for one member in one county on a background thread and stores the
' results on a shared FormLoadDataParams object. Start saves the parameters and runs Run on a new
' thread. Run raises Started, calls PerformLoadData, copies the success flag and last error into
' the parameters, then raises Stopped. PerformLoadData works in a fixed order: the county outline,
' places and county grids come as semicolon-separated server replies, then the member grids and
' polygons come from SQL datasets, then an optional quads layer. The county grids must load first,
' because a member grid row is kept only when its name is among them.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports MemberGridMaint.PolyMap

Public Class FormLoadDataThread

    ''' <summary>
    ''' Raised before each load stage with a short text. All three events are raised on the worker
    ''' thread, so handlers that touch controls must marshal to the UI thread.
    ''' </summary>
    Public Event StatusUpdate(ByVal szStatus As String)
    Public Event Started()
    ''' <summary>
    ''' Carries the same flag that Run writes into m_Param.m_bSuccess.
    ''' </summary>
    Public Event Stopped(ByVal bSuccess As Boolean)

    Private m_Thread As System.Threading.Thread
    ''' <summary>
    ''' Set by Run when an exception escapes, and by PerformLoadData when a dataset fails to load.
    ''' It is never cleared, so a later run can report an older message.
    ''' </summary>
    Private m_szLastError As String
    ''' <summary>
    ''' Shared with the caller: every stage writes its results into fields of this object.
    ''' </summary>
    Private m_Param As FormLoadDataParams = Nothing

    Public Function GetLastError() As String
        Return m_szLastError
    End Function

    ''' <summary>
    ''' Each call replaces m_Param and m_Thread and starts a new named thread running Run.
    ''' </summary>
    Public Sub Start(ByVal theParam As FormLoadDataParams)
        m_Param = theParam
        Dim ts As System.Threading.ThreadStart = New System.Threading.ThreadStart(AddressOf Run)
        m_Thread = New System.Threading.Thread(ts)
        m_Thread.Name = "FormLoadDataThread"
        m_Thread.Start()
    End Sub


    ''' <summary>
    ''' If called directly instead of through Start, this runs on the caller's thread. Any exception
    ''' from the load becomes a False result whose message is the exception text.
    ''' </summary>
    Public Sub Run()
        Dim bSuccess As Boolean = False
        RaiseEvent Started()
        Try
            bSuccess = PerformLoadData()
        Catch ex As Exception
            m_szLastError = ex.Message
            bSuccess = False
        End Try
        ' When the user cancels a dialog, m_szError gets whatever m_szLastError already held,
        ' which is Nothing on a first run.
        m_Param.m_bSuccess = bSuccess
        m_Param.m_szError = m_szLastError
        RaiseEvent Stopped(bSuccess)
    End Sub


    ''' <summary>
    ''' Returns False on a Cancel in the county or grid dialogs, or on a dataset failure. Returns
    ''' True when every stage finishes, and also when the quads dialog is cancelled.
    ''' </summary>
    Public Function PerformLoadData() As Boolean
        Dim dr As DataRow

        Dim dsMemberGrids As DataSet = Nothing
        Dim dsMemberPolygons As DataSet = Nothing

        Dim bInclude As Boolean
        Dim dtBirth As DateTime
        Dim dtDeath As DateTime
        Dim dtStaleDate As DateTime = Nothing

        Dim nSeqNum As Integer
        Dim szGridlet As String
        Dim dblLat As Double
        Dim dblLong As Double

        Dim nPolygonID As Long

        Dim gsel As GridSelection
        Dim mapPoly As MapPoly
        Dim polySel As PolygonSelection = Nothing

        gsel = Nothing

 
        '-----------------------------------------------------------------------
        ' Get State and Place polygons
        '-----------------------------------------------------------------------
        Dim szResult As String
        Dim aryFields() As String
        Dim ii As Integer

        Dim szGridName As String
        Dim szRemark As String

        ' One hour, subtracted from the current time to give dtStaleDate further down.
        Dim dtTimeDiff As TimeSpan = New TimeSpan(1, 0, 0)

        RaiseEvent StatusUpdate("Getting County Parameters")
' Retry target: each Retry sends the same command again. A good reply has "OK" as its first field
' and one shape per field after it.
lblGetCountyParameters:
        szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMbulk;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & _
                                ";County;County;;False", True)

        ' Parse reply and fill county
        aryFields = szResult.Split(";"c)
        ' The MsgBox is modal and is shown from the worker thread. The load stays here until the
        ' server answers OK or the user picks Cancel.
        If aryFields(0) <> "OK" Then
            If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                ' Cancel on the county outline or the county grids makes the load return False.
                Return False
            Else
                GoTo lblGetCountyParameters
            End If
        Else
            ' Only the first shape field is used as the county outline, drawn with a blue pen two
            ' units wide.
            m_Param.m_CountyPolygon = New MapPoly(aryFields(1))
            m_Param.m_CountyPolygon.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 2)
        End If

        '------------------------------------------------------------------------
        ' Get the place polygons (cities, towns, villages, etc.)
        '------------------------------------------------------------------------
        RaiseEvent StatusUpdate("Getting County Places")

        ' A failure in the places stage is tolerated: a non-OK reply or any exception leaves an
        ' empty table and the load goes on.
        Try

            szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMbulk;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & _
                        ";Places;name;;False", True)

            aryFields = szResult.Split(";"c)
            If aryFields(0) <> "OK" Then
                m_Param.m_Places = New Hashtable(1)
            Else
                ' Key and value are both the place name, and a repeated name is skipped. Two
                ' shapes named "Elm" therefore give a single entry.
                m_Param.m_Places = New Hashtable(aryFields.Length + 1)
                For ii = 1 To aryFields.Length - 1
                    mapPoly = New MapPoly(aryFields(ii))
                    If m_Param.m_Places.ContainsKey(mapPoly.Name) = False Then
                        m_Param.m_Places.Add(mapPoly.Name, mapPoly.Name)
                    End If
                Next

            End If

        Catch ex As Exception
            m_Param.m_Places = New Hashtable(1)
        End Try

        '--------------------------------------------------------------------------
        '   Get the county grid polygons
        '--------------------------------------------------------------------------
        RaiseEvent StatusUpdate("Getting County Grids")
lblGetGrids:
        szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMbulk;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & _
                    ";Grids;name;;False", True)

        aryFields = szResult.Split(";"c)
        If aryFields(0) <> "OK" Then
            If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                ' Cancel here returns False too: without the county grids no member grid would load.
                Return False
            Else
                GoTo lblGetGrids
            End If
        Else
            ' A second shape with an existing name is stored under the name plus "+", and also in
            ' the duplicates table under the plain name. With three shapes named "A", the third
            ' Add to "A+" throws, the Try swallows it, and that shape is dropped.
            m_Param.m_CountyGrids = New Hashtable(aryFields.Length + 1)
            m_Param.m_CountyGridsDuplicates = New Hashtable
            For ii = 1 To aryFields.Length - 1
                mapPoly = New MapPoly(aryFields(ii))
                mapPoly.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 3)
                Try
                    If m_Param.m_CountyGrids.ContainsKey(mapPoly.Name) Then
                        m_Param.m_CountyGrids.Add(mapPoly.Name & "+", mapPoly)
                        m_Param.m_CountyGridsDuplicates.Add(mapPoly.Name, mapPoly)
                    Else
                        m_Param.m_CountyGrids.Add(mapPoly.Name, mapPoly)
                    End If
                Catch ex As Exception

                End Try
            Next


        End If


        '-----------------------------------------------------------------------------
        ' Get grid selections (members own)
        '-----------------------------------------------------------------------------
        RaiseEvent StatusUpdate("Getting " & m_Param.m_szMemberCode & " Grids")

        ' Forced to True, so the remark branch below is always the one taken and the SQL builder
        ' is asked for the remark column.
        m_Param.m_bPolygonRemarks = True

        Dim szCriteria As String
        ' Single quotes are doubled so the state and county codes can sit inside SQL string
        ' literals.
        szCriteria = String.Format("AND P.[st] = '{0}' AND P.[co] = '{1}'", _
                                   Replace(m_Param.m_szST, "'", "''"), Replace(m_Param.m_szCO, "'", "''"))

        ' When the state is "CO", no state or county filter is passed to the member-grid query.
        If m_Param.m_szState = "CO" Then
            szCriteria = ""
        End If
 
        Dim szSQL As String = m_Param.m_AppData.GET_SQL_MEMBER_GRIDS(m_Param.m_bPolygonRemarks, _
                                m_Param.m_nMemberID, szCriteria)

        ' Nothing and an empty table set both fail the load. The [1] and [2] suffixes tell the two
        ' cases apart.
        dsMemberGrids = m_Param.m_AppData.m_Lanletra.GetSqlDs(szSQL, True)
        If (dsMemberGrids Is Nothing) Then
            m_szLastError = "Error Loading Member Grid Selections [1]"
            Return False
        ElseIf (dsMemberGrids.Tables.Count = 0) Then
            m_szLastError = "Error Loading Member Grid Selections [2]"
            Return False
        End If


        ' The two tables get separate GridSelection instances built from the same row, so later
        ' changes to one leave the other unchanged.
        m_Param.m_MemberGrids = New Hashtable(dsMemberGrids.Tables(0).Rows.Count + 1)
        m_Param.m_MemberGridsUnmodified = New Hashtable(dsMemberGrids.Tables(0).Rows.Count + 1)

        dtStaleDate = DateTime.Now
        dtStaleDate = dtStaleDate.Subtract(dtTimeDiff)

        ' 255 stands for the whole grid. With gridlets off, every row gets 255 and skips the quad
        ' filter.
        If m_Param.m_AppData.Gridlets = False Then szGridlet = CStr(255)
        For Each dr In dsMemberGrids.Tables(0).Rows


            szGridName = CStr(dr("name"))  ' grid code (name)
            If m_Param.m_AppData.Gridlets = True Then
                szGridlet = CStr(CInt(dr("gridlet")))
            Else
                szGridlet = CStr(255)
            End If

            '----------------------------------------------------------------------
            ' If Quad Is Reassigned Then Reassign to specific quad
            '----------------------------------------------------------------------
            If CDbl(szGridlet) < 255 Then
                ' A gridlet below 255 is kept only when both its units digit and its tens digit
                ' are at most 4. For example, 23 is kept, 45 is skipped because of the 5, and 51
                ' is skipped because of the 5 in the tens place.
                bInclude = (((CDbl(szGridlet) Mod 10) <= 4) And (CLng(szGridlet) \ 10) <= 4)
                ' Jumps to the end of the row loop, which skips this row.
                If bInclude = False Then GoTo lblNextDr
            End If

            ' The Hashtable indexer returns Nothing for a missing key, so grids outside this
            ' county are skipped. Names stored with a "+" suffix never match.
            If Not IsNothing(m_Param.m_CountyGrids(szGridName)) Then
                dtBirth = CDate(dr("birth"))
                dtDeath = CDate(dr("death"))


                If m_Param.m_bPolygonRemarks Then
                    If Not IsDBNull(dr("remark")) Then
                        szRemark = CStr(dr("remark"))
                    Else
                        szRemark = ""
                    End If

                    gsel = New GridSelection(szGridName, CInt(szGridlet), False, _
                                             dtBirth, dtDeath, szRemark)

                    ' Add throws when two rows give the same HashKey. The exception reaches Run
                    ' and fails the whole load.
                    m_Param.m_MemberGrids.Add(gsel.HashKey, gsel)
                    gsel = New GridSelection(szGridName, CInt(szGridlet), False, _
                                             dtBirth, dtDeath, szRemark)

                    m_Param.m_MemberGridsUnmodified.Add(gsel.HashKey, gsel)

                Else
                    gsel = New GridSelection(szGridName, CInt(szGridlet), False, _
                                             dtBirth, dtDeath, Nothing)
                    m_Param.m_MemberGrids.Add(gsel.HashKey, gsel)

                    gsel = New GridSelection(szGridName, CInt(szGridlet), False, _
                                             dtBirth, dtDeath, Nothing)
                    m_Param.m_MemberGridsUnmodified.Add(gsel.HashKey, gsel)
                End If
            End If ' NOT IS MEMBER GRID IN LIST
lblNextDr:
        Next


        dr = Nothing
        dsMemberGrids.Dispose()
        dsMemberGrids = Nothing

        '---------------------------------------------------------
        ' Now get all polygons owned by members
        '   and create polygon selection
        '---------------------------------------------------------

        RaiseEvent StatusUpdate("Getting " & m_Param.m_szMemberCode & " Polygons")
        ' Each polygon row is joined to its vertex rows and ordered by polygon_id and then by
        ' sequence, so a polygon's rows arrive together; the grouping loop below depends on this.
        ' The outer join gives a polygon with no vertices one row whose vertex columns are null.
        szSQL = String.Format("SELECT SH.[polygon_id], SH.[lat_min], SH.[long_min], SH.[lat_max], SH.[long_max], " & _
                "SH.[sequence_count], SH.[member_id], SH.[st], SH.[co], SH.[name], SH.[remark], SH.[birth], SH.[death], " & _
                "V.[sequence], V.lat1, V.long1, V.lat2, V.long2, V.lat3, V.long3, V.lat4, V.long4, " & _
                "V.lat5, V.long5, V.lat6, V.long6, V.lat7, V.long7, V.lat8, V.long8, V.lat9, V.long9" & _
                " FROM [Shapes] SH WITH (NOLOCK, INDEX(member_id)) LEFT OUTER JOIN [Shape_Vertices] V WITH (NOLOCK INDEX(polygon_id))" & _
                " ON SH.[polygon_id] = V.[polygon_id]" & _
                " WHERE SH.[member_id] = {0} AND SH.[st] = '{1}' AND SH.[co] = '{2}'" & _
                " ORDER BY SH.[polygon_id], V.[sequence]", _
                m_Param.m_nMemberID, Replace(m_Param.m_szST, "'", "''"), Replace(m_Param.m_szCO, "'", "''"))

        dsMemberPolygons = m_Param.m_AppData.m_Lanletra.GetSqlDs(szSQL, True)
        If (dsMemberPolygons Is Nothing) Then
            m_szLastError = "Error Loading Member Polygon Selections [1]"
            Return False
        ElseIf (dsMemberPolygons.Tables.Count = 0) Then
            m_szLastError = "Error Loading Member Polygon Selections [2]"
            Return False
        End If

        m_Param.m_MemberPoly = New Hashtable(dsMemberPolygons.Tables(0).Rows.Count + 1)
        polySel = Nothing

        For Each dr In dsMemberPolygons.Tables(0).Rows

            ' Rows are grouped by polygon_id. A new id closes the polygon being built and starts a
            ' new one, while a repeated id only adds that row's vertices.
            nPolygonID = CLng(dr("polygon_id"))
            '-----------------------------------------------------
            ' Make sure new polygon has different id
            '-----------------------------------------------------
            bInclude = True
            If Not IsNothing(polySel) Then
                If polySel.m_nPolygonID = nPolygonID Then bInclude = False
            End If

            ' The finished polygon is stored only when the id changes, so the last polygon needs
            ' the flush after the loop.
            If (bInclude = True) And Not IsNothing(polySel) Then
                m_Param.m_MemberPoly.Add(polySel.m_nPolygonID, polySel)
                polySel = Nothing
            End If


            If (bInclude = True) Then

                polySel = New PolygonSelection()
                polySel.m_nPolygonID = nPolygonID

                polySel.m_nLatMin = CDbl(dr("lat_min"))
                polySel.m_nLongMin = CDbl(dr("long_min"))
                polySel.m_nLatMax = CDbl(dr("lat_max"))
                polySel.m_nLongMax = CDbl(dr("long_max"))
                ' A null remark becomes an empty one, as in the grid loop. CDate throws on a null
                ' birth or death, and that fails the whole load.
                polySel.m_szRemark = ""
                If Not IsDBNull(dr("remark")) Then polySel.m_szRemark = CStr(dr("remark"))
                polySel.m_dtBirth = CDate(dr("birth"))
                polySel.m_dtDeath = CDate(dr("death"))

                ' Each polygon gets a single part, and the vertices from all of its rows are
                ' appended to that part in order.
                polySel.m_Polygon = New MapPoly
                polySel.m_Polygon.Name = CStr(dr("name"))
                polySel.m_Polygon.Pen = System.Drawing.Pens.Red
                polySel.m_Polygon.Parts = New MapParts
                polySel.m_Polygon.Parts.Add(New MapPoints)

            End If

            ' This loop runs exactly once. It exists so that Exit For can stop reading the row's
            ' remaining vertex columns at the first null or out-of-range pair. A pair such as
            ' latitude 40.5, longitude -75.2 passes the test, while 0, 0 stops the row.
            For nSeqNum = 1 To 1

                If Not IsDBNull(dr("lat1")) And Not IsDBNull(dr("long1")) Then
                    dblLat = CDbl(dr("lat1"))
                    dblLong = CDbl(dr("long1"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        ' MapPoint takes longitude before latitude.
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If

                If Not IsDBNull(dr("lat2")) And Not IsDBNull(dr("long2")) Then
                    dblLat = CDbl(dr("lat2"))
                    dblLong = CDbl(dr("long2"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
                If Not IsDBNull(dr("lat3")) And Not IsDBNull(dr("long3")) Then
                    dblLat = CDbl(dr("lat3"))
                    dblLong = CDbl(dr("long3"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If

                If Not IsDBNull(dr("lat4")) And Not IsDBNull(dr("long4")) Then
                    dblLat = CDbl(dr("lat4"))
                    dblLong = CDbl(dr("long4"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
                If Not IsDBNull(dr("lat5")) And Not IsDBNull(dr("long5")) Then
                    dblLat = CDbl(dr("lat5"))
                    dblLong = CDbl(dr("long5"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If

                If Not IsDBNull(dr("lat6")) And Not IsDBNull(dr("long6")) Then
                    dblLat = CDbl(dr("lat6"))
                    dblLong = CDbl(dr("long6"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
                If Not IsDBNull(dr("lat7")) And Not IsDBNull(dr("long7")) Then
                    dblLat = CDbl(dr("lat7"))
                    dblLong = CDbl(dr("long7"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If

                If Not IsDBNull(dr("lat8")) And Not IsDBNull(dr("long8")) Then
                    dblLat = CDbl(dr("lat8"))
                    dblLong = CDbl(dr("long8"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If
                If Not IsDBNull(dr("lat9")) And Not IsDBNull(dr("long9")) Then
                    dblLat = CDbl(dr("lat9"))
                    dblLong = CDbl(dr("long9"))
                    If dblLat >= 1 And dblLong <= -1 Then
                        polySel.m_Polygon.Parts.Part(0).Add(New MapPoint(dblLong, dblLat, ""))
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If

            Next

        Next

        ' Flushes the last polygon built, since the loop stores a polygon only when the next id
        ' appears.
        If IsNothing(polySel) = False Then
            m_Param.m_MemberPoly.Add(polySel.m_nPolygonID, polySel)
            polySel = Nothing
        End If

        dr = Nothing
        dsMemberPolygons.Dispose()
        dsMemberPolygons = Nothing

        '------------------------------------------------------------
        ' Get the LORVEMEX layer?
        '------------------------------------------------------------
        If m_Param.m_AppData.m_szCenterName = "LORVEMEX" Then

            RaiseEvent StatusUpdate("Loading Quads Layer")

lblQM_LORVEMEX_QUADS:
            ' The layer name is "lorvemex" followed by the ST and CO codes and "quad".
            Dim szCmd As String = "QMbulk;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & _
                        ";lorvemex" & m_Param.m_szST & m_Param.m_szCO & "quad;NUMBER:NAME:QUAD;;False"

            szResult = m_Param.m_AppData.m_Lanletra.GetCommand(szCmd, True)

            aryFields = szResult.Split(";"c)
            Dim mapQuad As CLorvemexQuad = Nothing
            If aryFields(0) <> "OK" Then
                ' Cancel still returns True, so the quads layer is optional and m_LORVEMEX_Quads is
                ' left unset.
                If MsgBox(szResult, MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                    Return True
                Else
                    GoTo lblQM_LORVEMEX_QUADS
                End If

            Else

                ' The list is created only after an OK reply, so after a Cancel it keeps whatever
                ' value it had before.
                m_Param.m_LORVEMEX_Quads = New ArrayList
                For ii = 1 To aryFields.Length - 1
                    mapQuad = New CLorvemexQuad(aryFields(ii))
                    Try
                        m_Param.m_LORVEMEX_Quads.Add(mapQuad)


                    Catch ex As Exception

                    End Try

                Next


            End If

        End If
        ' Reached only after every required stage has loaded.
        Return True

    End Function

End Class
