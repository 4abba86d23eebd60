''' <summary>
''' The main window as the user runs it: Form1 started against a fresh sample database, its
''' handlers run and the boxes they open answered.
''' </summary>
Public Class MainWindowTests
    Inherits SampleTest

    Private Function County(ByVal szCounty As String) As ListViewItem
        ' Finds the county row by name with ", FL" added. First throws if there is no such row.
        Return Modal.Ctl(Of ListView)(m_F, "ListViewCounty").Items.Cast(Of ListViewItem).First(Function(i) i.Text = szCounty & ", FL")
    End Function

    <Fact>
    Public Sub Disclaimer_ShownOnTheFirstActivationOnly()
        m_F = m_M.Start(Nothing, Nothing)
        Dim Shown As New List(Of String)
        ' Activation happens twice, but the disclaimer opens only once, so Shown ends with a
        ' single entry.
        For n As Integer = 1 To 2
            m_M.Run(Sub(D)
                        Shown.Add(Modal.Ctl(Of TextBox)(D, "txtDisclaimer").Text)
                        Modal.Ctl(Of Button)(D, "btnAgree").PerformClick()
                    End Sub, Sub() Modal.Click(m_F, "Form1_Activated"))
        Next
        Assert.Equal(New String() {m_F.m_AppData.m_szDisclaimer}, Shown.ToArray())
        ' Agreeing to the disclaimer leaves the main window visible.
        Assert.True(m_F.Visible)
    End Sub

    <Fact>
    Public Sub TypingACode_SelectsTheMemberAndShowsItsCountyCounts()
        m_F = m_M.Start(Nothing, Nothing)
        Dim T As TextBox = Modal.Ctl(Of TextBox)(m_F, "txtMemberCode")
        m_F.ActiveControl = T
        T.Text = "BE"
        ' DoEvents processes the messages queued by the text change, so the member list and the
        ' county rows have updated before the asserts.
        Application.DoEvents()
        Assert.Equal("BELL", Modal.Ctl(Of ListView)(m_F, "ListViewMembers").SelectedItems(0).Text)
        Assert.Equal(New String() {"ST. JOHNS, FL", "12109", "0", "2"}, County("ST. JOHNS").SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
        ' A county where the chosen member has selections is shown yellow, and one without is
        ' white.
        Assert.Equal(Color.Yellow, County("ST. JOHNS").BackColor)
        Assert.Equal(Color.White, County("CLAY").BackColor)
        Assert.Equal("1 County with Grid Selections", Modal.Ctl(Of Label)(m_F, "LabelCountiesWithSelections").Text)
        ' Typing a different code switches the member, and the counts and the label follow it.
        T.Text = "A"
        Application.DoEvents()
        Assert.Equal("1", County("ST. JOHNS").SubItems(2).Text)
        Assert.Equal("3", County("ST. JOHNS").SubItems(3).Text)
        Assert.Equal("2 Counties with Grid Selections", Modal.Ctl(Of Label)(m_F, "LabelCountiesWithSelections").Text)
    End Sub

    <Fact>
    Public Sub GetGridCounts_FetchesTheCountsUNCCDefers()
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-uncc.ini")
        m_F = m_M.Start("ACME", Nothing)
        ' With these settings the counts start as "<Unknown>" and the disclaimer text is empty.
        Assert.Equal("<Unknown>", County("ST. JOHNS").SubItems(3).Text)
        Assert.Equal("", m_F.m_AppData.m_szDisclaimer)
        Assert.True(Modal.Ctl(Of Button)(m_F, "btnGetGridCounts").Visible)
        m_M.Run(Nothing, Sub() Modal.Click(m_F, "btnGetGridCounts_Click"))
        ' Fetching shows an explanation box first, then fills the counts and hides the button.
        Assert.StartsWith("Grid Count statistics were not fetched", m_M.Boxes(0))
        Assert.Equal("3", County("ST. JOHNS").SubItems(3).Text)
        Assert.False(Modal.Ctl(Of Button)(m_F, "btnGetGridCounts").Visible)
        Assert.Equal("2 Counties with Grid Selections", Modal.Ctl(Of Label)(m_F, "LabelCountiesWithSelections").Text)
    End Sub

    <Fact>
    Public Sub GetGridCounts_LeavesTheCountsUnknownWhenTheServerFails()
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-uncc.ini")
        m_F = m_M.Start("ACME", Nothing)
        ' The counts' query joins Polygons, which the server has lost since the start.
        m_F.m_AppData.m_Lanletra.GetSqlDs("DROP TABLE [Polygons]", False)
        m_M.Run(Nothing, Sub() Modal.Click(m_F, "btnGetGridCounts_Click"))
        Assert.Equal("Failed to get grid statistics.", m_M.Boxes(1))
        ' After the failure the cursor is back to the default, the counts stay unknown and the
        ' button stays visible, so the user can try again.
        Assert.Equal(Cursors.Default, m_F.Cursor)
        Assert.Equal("<Unknown>", County("ST. JOHNS").SubItems(3).Text)
        Assert.True(Modal.Ctl(Of Button)(m_F, "btnGetGridCounts").Visible)
    End Sub

    <Fact>
    Public Sub View_OpensTheEditorReadOnlyWithTheMainWindowHidden()
        m_F = m_M.Start("BELL", "ST. JOHNS")
        ' BELL's polygon has no remark.
        m_F.m_AppData.m_Lanletra.GetSqlDs("UPDATE [Shapes] SET [member_id] = 2, [remark] = NULL WHERE [polygon_id] = 101", False)
        Dim szTitle As String = Nothing
        Dim bMainVisible As Boolean = True
        m_M.Run(Sub(Q)
                    szTitle = Q.Text
                    bMainVisible = m_F.Visible
                    Q.Close()
                End Sub, Sub() Modal.Click(m_F, "btnView_Click"))
        ' The title is built as member, county, the county code in brackets, then "READ-ONLY" and
        ' the editor name.
        Assert.Equal("BELL in ST. JOHNS [12109] - READ-ONLY - Grid Selection Editor", szTitle)
        ' The main window is hidden while the editor is open and shown again once it closes.
        Assert.False(bMainVisible)
        Assert.True(m_F.Visible)
        ' The county's grids the server cannot give, and the user cancels: no editor opens.
        m_F.m_AppData.m_Lanletra.GetSqlDs("UPDATE [Layers] SET [shape] = NULL WHERE [layer] = 'Grids'", False)
        m_M.Answer = DialogResult.Cancel
        szTitle = Nothing
        m_M.Run(Sub(Q)
                    If TypeOf Q Is QuickMapGridEdit Then szTitle = Q.Text : Q.Close()
                End Sub, Sub() Modal.Click(m_F, "btnView_Click"))
        Assert.Null(szTitle)
        Assert.StartsWith("ERR;", m_M.Boxes(0))
    End Sub

    <Fact>
    Public Sub Edit_MigrationCountyWarnsOfDuplicatesAndHoldsTheLockWhileEditing()
        Environment.SetEnvironmentVariable("LANLETRA_INI", "server-migration.ini")
        m_F = m_M.Start("ACME", "CLAY")
        ' Declining the warning ends the edit on the main server, as does a load that fails below.
        m_M.Run(Sub(F)
                    ' Setting DialogResult on the modal form closes it with that answer.
                    If TypeOf F Is FormWarningDuplicateGrids Then F.DialogResult = DialogResult.No
                End Sub, Sub() Modal.Click(m_F, "btnEdit_Click"))
        Assert.Equal("localhost", m_F.m_AppData.ServerHostname)
        Dim Dups As New List(Of String)
        Dim Data As FormLoadDataParams = Nothing
        Dim bOtherLocked As Boolean = True
        ' The lock string is built from the member, the county code, the state and the county
        ' name.
        Dim szLock As String = "GRID-EDIT-ACME-12019-FL-CLAY"
        m_M.Run(Sub(F)
                    If TypeOf F Is FormWarningDuplicateGrids Then
                        Dups.AddRange(Modal.Ctl(Of ListBox)(F, "ListBoxGrids").Items.Cast(Of Object).Select(Function(o) o.ToString))
                        F.DialogResult = DialogResult.Yes
                    ElseIf TypeOf F Is QuickMapGridEdit Then
                        Data = CType(F, QuickMapGridEdit).m_Data
                        ' While the editor is open, another account cannot add the same lock.
                        ' After the editor closes it can (asserted below), so closing released the
                        ' lock.
                        bOtherLocked = OtherAccount().Lock_Add(szLock, "")
                        F.Close()
                    End If
                End Sub, Sub() Modal.Click(m_F, "btnEdit_Click"))
        Assert.StartsWith("CLAY county moves to the new server on ", m_M.Boxes(0))
        Assert.Equal(New String() {"CL2A"}, Dups.ToArray())
        ' The county grids include CL2A+ as well as CL2A, while the member's own grids are only
        ' CL1A.
        Assert.Equal(New String() {"CL1A", "CL1B", "CL2A", "CL2A+"}, Data.m_CountyGrids.Keys.Cast(Of String).OrderBy(Function(k) k).ToArray())
        Assert.Equal(New String() {"CL1A"}, Data.m_MemberGrids.Keys.Cast(Of String).ToArray())
        Assert.False(bOtherLocked)
        Assert.True(OtherAccount().Lock_Add(szLock, ""))
        ' Dropping Polygon_Members makes View fail to load the member's selections. The hostname
        ' stays localhost afterwards as well.
        m_F.m_AppData.m_Lanletra.GetSqlDs("DROP TABLE [Polygon_Members]", False)
        m_M.Run(Nothing, Sub() Modal.Click(m_F, "btnView_Click"))
        Assert.Equal("Error Loading Member Grid Selections [1]", m_M.Boxes.Last())
        Assert.Equal("localhost", m_F.m_AppData.ServerHostname)
    End Sub

    <Fact>
    Public Sub Edit_RefusedWhileAnotherAccountHoldsTheCounty()
        m_F = m_M.Start("ACME", "ST. JOHNS")
        ' The other account takes the county's lock first. Edit then shows a single box naming the
        ' holder, and the form handler that would set bEditor never runs.
        Assert.True(OtherAccount().Lock_Add("GRID-EDIT-ACME-12109-FL-ST. JOHNS", ""))
        Dim bEditor As Boolean = False
        m_M.Run(Sub(F) bEditor = True, Sub() Modal.Click(m_F, "btnEdit_Click"))
        Assert.Equal(String.Format("Error Locking County:{0}{0}Locked by JDOE", vbNewLine), m_M.Boxes.Single())
        Assert.False(bEditor)
    End Sub

End Class
