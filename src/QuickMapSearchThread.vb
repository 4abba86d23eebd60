''' <summary>
''' Looks up a street on the county's roads layer on its own thread, so every event below is raised
''' on that worker thread. The road lines found go into the parameter's m_Results, the server's
''' reply to a failed search into its m_szLastError.
''' </summary>
Public Class QuickMapSearchThread

    Public Event Started()
    Public Event StatusUpdate(ByVal szStatus As String)
    Public Event Stopped(ByVal bSuccess As Boolean)

    Private m_Thread As Threading.Thread
    Private m_Param As StreetSearchParam = Nothing

    Public Sub Start(ByVal theParam As StreetSearchParam)
        m_Param = theParam
        m_Thread = New Threading.Thread(AddressOf Me.Run)
        m_Thread.Name = "QuickMapSearchThread"
        m_Thread.Start()
    End Sub

    Public Sub Run()
        Dim bSuccess As Boolean = False
        RaiseEvent Started()
        Try
            bSuccess = PerformSearch()
        Catch ex As Exception
            m_Param.m_szLastError = ex.Message
        End Try
        RaiseEvent Stopped(bSuccess)
    End Sub

    ''' <summary>
    ''' Every spelling of the street's base name is found (e.g. "N Main St" finds Main St and Main
    ''' Ave). Each record's name is id:fullname:fraddl:toaddl:fraddr:toaddr, the address ranges
    ''' the caller matches the typed address against. With a place given, only the road lines that
    ''' cross the place's polygon are found.
    ''' </summary>
    Private Function PerformSearch() As Boolean
        Dim szResult As String
        Dim aryFields() As String
        Dim theAbbr As New Abbr(m_Param.m_szStreet)
        ' The roads layer, the attributes and the base name filter, the same with or without a place.
        Dim szRoads As String = ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & theAbbr.nme.Replace("'", "''") & "';"
        RaiseEvent StatusUpdate(String.Format("Searching For '{0}'", m_Param.m_szStreet))
        If m_Param.m_szPlace.Length = 0 Then
            szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMcmd;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & szRoads & "True", True)
        Else
            ' The place's record is its name and polygon, as intersectshapes takes it.
            szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMBulk;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";Places;name;name='" & m_Param.m_szPlace.Replace("'", "''") & "';False", True)
            aryFields = szResult.Split(";"c)
            If aryFields(0) = "OK" AndAlso aryFields.Length > 1 Then
                szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMBulk;intersectshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & szRoads & aryFields(1) & ";0;True", True)
            ElseIf aryFields(0) = "OK" Then
                szResult = String.Format("Place '{0}' Not Found", m_Param.m_szPlace)
            End If
        End If
        aryFields = szResult.Split(";"c)
        If aryFields(0) <> "OK" Then
            m_Param.m_szLastError = szResult
            Return False
        End If
        m_Param.m_Results = New ArrayList
        For ii As Integer = 1 To aryFields.Length - 1
            m_Param.m_Results.Add(aryFields(ii))
        Next
        Return True
    End Function

End Class
