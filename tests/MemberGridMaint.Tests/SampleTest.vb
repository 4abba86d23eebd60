''' <summary>
''' Base of the tests run against the stand-in: each test gets a fresh sample database file
''' (LANLETRA_DATABASE); Dispose closes what the test opened, clears the settings and deletes it.
''' </summary>
Public MustInherit Class SampleTest
    Implements IDisposable

    Protected m_szDatabase As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
    Protected m_M As New Modal
    Protected m_F As Form1
    Protected m_Editor As QuickMapGridEdit

    Public Sub New()
        Environment.SetEnvironmentVariable("LANLETRA_DATABASE", m_szDatabase)
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Modal.Finish(m_F)
        If m_Editor IsNot Nothing Then
            ' The map's flash runs on its own thread for a second or two; the map must outlive it.
            If Fld("m_Flasher") IsNot Nothing Then CType(Fld("m_Flasher"), Threading.Thread).Join()
            m_Editor.Dispose()
        End If
        For Each szKey As String In New String() {"DATABASE", "ACCOUNT", "INI"}
            Environment.SetEnvironmentVariable("LANLETRA_" & szKey, Nothing)
        Next
        IO.File.Delete(m_szDatabase)
    End Sub

    ' Logs in as Form1 does and reads the server settings (of the given file, else the default).
    Protected Shared Function Login(Optional ByVal szIni As String = Nothing) As AppData
        If szIni IsNot Nothing Then Environment.SetEnvironmentVariable("LANLETRA_INI", szIni)
        Dim A As New AppData
        A.m_Lanletra = New Lanletra
        Assert.Equal("OK", A.m_Lanletra.LoginFromWeb("MemberGridMaint"))
        Assert.True(A.LOAD_LANLETRA_INI(A.m_Lanletra.GetCommand("GetIni;", True)))
        Return A
    End Function

    ' A second account's client on the same server.
    Protected Shared Function OtherAccount() As Lanletra
        Dim L As New Lanletra
        L.LoginFromWeb("MemberGridMaint")
        L.account = "JDOE"
        Return L
    End Function

    ' FormLoadDataThread for ACME in the county, as FormLoadData runs it for Form1.
    Protected Shared Function LoadCounty(ByVal A As AppData, Optional ByVal szCounty As String = "ST JOHNS", Optional ByVal szCO As String = "109") As FormLoadDataParams
        Dim P As New FormLoadDataParams
        P.m_AppData = A
        P.m_szState = "FL"
        P.m_szCounty = AppData.FixCountyName(szCounty)
        P.m_szST = "12"
        P.m_szCO = szCO
        P.m_szMemberCode = "ACME"
        P.m_nMemberID = 1
        Assert.True(RunWorker(New FormLoadDataThread, P), P.m_szError)
        Return P
    End Function

    ' Starts a worker (FormLoadDataThread, FormInitThread) on its parameters as its form does and
    ' waits for its Stopped event; gives the success it reports.
    Protected Shared Function RunWorker(ByVal T As Object, ByVal P As Object) As Boolean
        Dim Done As New Threading.ManualResetEvent(False)
        Dim bSuccess As Boolean
        Dim OnStopped As Action(Of Boolean) = Sub(b As Boolean)
                                                  bSuccess = b
                                                  Done.Set()
                                              End Sub
        Dim E As EventInfo = T.GetType().GetEvent("Stopped")
        E.AddEventHandler(T, [Delegate].CreateDelegate(E.EventHandlerType, OnStopped.Target, OnStopped.Method))
        T.Start(P)
        Assert.True(Done.WaitOne(60000))
        Return bSuccess
    End Function

    ' The editor on ACME's county as Form1 opens it (an edit session takes the county lock first),
    ' shown without blocking.
    Protected Function OpenEditor(ByVal A As AppData, Optional ByVal szCounty As String = "ST JOHNS", Optional ByVal szCO As String = "109", Optional ByVal bReadOnly As Boolean = False) As QuickMapGridEdit
        m_Editor = New QuickMapGridEdit
        m_Editor.m_Data = LoadCounty(A, szCounty, szCO)
        m_Editor.m_bReadOnly = bReadOnly
        m_Editor.m_szLockString = "GRID-EDIT-ACME-12" & szCO & "-FL-" & m_Editor.m_Data.m_szCounty
        If Not bReadOnly Then Assert.True(A.m_Lanletra.Lock_Add(m_Editor.m_szLockString, ""))
        m_Editor.Show()
        Application.DoEvents()
        Return m_Editor
    End Function

    ' A control or field of the editor by its name.
    Protected Function Fld(ByVal szName As String) As Object
        Return Modal.Ctl(Of Object)(m_Editor, szName)
    End Function

    ' Runs one of the editor's handlers as a click on the sender does.
    Protected Sub Click(ByVal szHandler As String, Optional ByVal oSender As Object = Nothing)
        Modal.Click(m_Editor, szHandler, oSender)
    End Sub

End Class

''' <summary>
''' Answers the modal boxes a test's action opens, so that none blocks: a timer hands each new
''' modal form once to Handler; message boxes get Answer and their texts are kept in Boxes. An
''' exception in Handler closes its form and is thrown again when the action returns.
''' </summary>
Public Class Modal
    Public Boxes As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK

    Public Sub Run(ByVal Handler As Action(Of Form), ByVal Action As Action)
        Dim Seen As New List(Of Form)
        Dim Failure As Exception = Nothing
        Dim T As New Timer
        T.Interval = 100
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If F.Visible AndAlso F.Modal AndAlso Not Seen.Contains(F) Then
                                       Seen.Add(F)
                                       If F.GetType().Name = "MessageBoxForm" Then
                                           Boxes.Add(CStr(F.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)))
                                           F.DialogResult = Answer
                                       ElseIf Handler IsNot Nothing Then
                                           F.BeginInvoke(New MethodInvoker(Sub()
                                                                               Try
                                                                                   Handler(F)
                                                                               Catch ex As Exception
                                                                                   If Failure Is Nothing Then Failure = ex
                                                                                   F.Close()
                                                                               End Try
                                                                           End Sub))
                                       End If
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
        Try
            Action()
        Finally
            T.Stop()
        End Try
        If Failure IsNot Nothing Then Throw New Exception("In a modal form: " & Failure.Message, Failure)
    End Sub

    ' A control (designer controls are Friend properties) or a field of a form by its name.
    Public Shared Function Ctl(Of T)(ByVal F As Object, ByVal szName As String) As T
        Const ALL As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim P As PropertyInfo = F.GetType().GetProperty(szName, ALL)
        If P IsNot Nothing Then Return CType(P.GetValue(F), T)
        Return CType(F.GetType().GetField(szName, ALL).GetValue(F), T)
    End Function

    ' Runs a method of the form, Private ones too.
    Public Shared Function Invoke(ByVal F As Object, ByVal szName As String, ByVal ParamArray Args() As Object) As Object
        Return F.GetType().GetMethod(szName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(F, Args)
    End Function

    ' Runs a handler of the form (e.g. "btnView_Click") as a click on the sender does.
    Public Shared Sub Click(ByVal F As Object, ByVal szHandler As String, Optional ByVal oSender As Object = Nothing)
        Invoke(F, szHandler, oSender, EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ' Waits for the posting box to stop, then closes it with its button.
    Public Shared Sub ClosePosting(ByVal F As Form)
        Dim B As Button = Ctl(Of Button)(F, "btnAbort")
        While B.Text <> "Close"
            Application.DoEvents()
        End While
        B.PerformClick()
    End Sub

    ' Form1 started as the program starts it (login, FormInit), with the member and county given
    ' selected (Nothing for none).
    Public Function Start(ByVal szMember As String, ByVal szCounty As String) As Form1
        Dim F As New Form1
        Run(Nothing, AddressOf F.Show)
        Application.DoEvents()
        For Each item As ListViewItem In Ctl(Of ListView)(F, "ListViewMembers").Items
            item.Selected = (item.Text = szMember)
        Next
        For Each item As ListViewItem In Ctl(Of ListView)(F, "ListViewCounty").Items
            item.Selected = (item.Text = szCounty & ", FL")
        Next
        Application.DoEvents()
        Return F
    End Function

    ' Disposes Form1 as after the exit flag is set, so that its closing does not end the runner.
    Public Shared Sub Finish(ByVal F As Form1)
        If F Is Nothing Then Return
        GetType(Form1).GetField("m_bExiting", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(F, True)
        F.Dispose()
    End Sub
End Class
