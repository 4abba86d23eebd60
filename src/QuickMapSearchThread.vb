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
    ''' the caller matches the typed address against.
    ''' </summary>
    Private Function PerformSearch() As Boolean
        Dim szResult As String
        Dim aryFields() As String
        Dim theAbbr As New Abbr(m_Param.m_szStreet)
        RaiseEvent StatusUpdate(String.Format("Searching For '{0}'", m_Param.m_szStreet))
        szResult = m_Param.m_AppData.m_Lanletra.GetCommand("QMcmd;searchshapes;" & m_Param.m_szState & ";" & m_Param.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & theAbbr.nme.Replace("'", "''") & "';True", True)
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
