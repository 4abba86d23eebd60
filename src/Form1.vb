' Drives a maintenance console for assigning map grids to member codes, county by county. Load
' logs in through the Lanletra object, runs an initialization dialog that fills the shared
' AppData, and then fills a member list and a county list from AppData's datasets. The member list
' selection drives the per-county polygon and grid counts and the button states. View and Edit
' both go through ENTER_MAPPING: it handles migration counties, and for edits it finds a server
' that allows maintenance and takes a county lock. It then loads the data and opens the map
' editor. AppData's connection info is shared state: every path that switches to a migration
' server must switch back to the main server before it returns.
Imports MemberGridMaint.PolyMap
Imports System.IO

Public Class Form1

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Single application state object shared with every child dialog this form opens, including
	''' its datasets, connection info and the Lanletra session.
	''' </summary>
	Public m_AppData As New AppData
    ''' <summary>
    ''' Holds the member status icons. Their index order 0, 1, 2 is fixed by the load order in
    ''' Form1_Load and is relied on wherever ImageIndex is set.
    ''' </summary>
    Public m_ImageListSmall As New ImageList
    Private m_CountyMigrationListviewItemColor As Color = Color.Aqua

    ''' <summary>
    ''' Lets the disclaimer in Form1_Activated run on the first activation only.
    ''' </summary>
    Private m_bFirstActivation As Boolean = True
    ''' <summary>
    ''' Set before every Application.Exit call so that the Closing handler it raises returns at once
    ''' and does not start a second exit.
    ''' </summary>
    Private m_bExiting As Boolean = False


    ''' <summary>
    ''' Steps run in a fixed order: web login, then InitialLoad to fill m_AppData, then the icons,
    ''' then InitFormData. InitFormData reads tables that only a successful InitialLoad provides, so
    ''' a failure ends the process before it is reached.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szProgramName As String = "MemberGridMaint"
        Dim oLanletra As New Lanletra
        Dim szT As String
        ' A reply of "WEB" from LiveUpdate means a web login is required. Any other reply skips
        ' the login and keeps the object as it is.
        szT = oLanletra.LiveUpdate()
        If (szT = "WEB") Then
            Dim szError As String
            szError = oLanletra.LoginFromWeb(szProgramName)
            ' LoginFromWeb returns the literal "OK" on success and an error text otherwise. That
            ' text is shown before End stops the process.
            If (szError <> "OK") Then
                MsgBox(szError, vbOKOnly + vbCritical, Nothing)
                End
            End If
        End If

        ' The session object must be stored in AppData before InitialLoad, because the init dialog
        ' and later server calls reach the server through m_AppData.m_Lanletra.
        m_AppData.m_Lanletra = oLanletra
        If (InitialLoad(False) = False) Then
            MsgBox(String.Format("Startup Error:{0}{0}{1}", vbNewLine, m_AppData.m_szLastError), vbOKOnly + vbExclamation + vbDefaultButton1, "Startup Error")
            Me.m_bExiting = True
            Application.Exit()
            End
        End If

        Me.LabelVersion.Text = String.Format("v{0}", System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString)

        ' The add order sets the index meaning: 0 is no grids, 1 is grids and 2 is unknown,
        ' matching the GridSelectionStatus cases below and in btnGetGridCounts_Click.
        Me.m_ImageListSmall.Images.Add(New Icon(Me.GetType(), "Member_Grids_No.ico"))
        Me.m_ImageListSmall.Images.Add(New Icon(Me.GetType(), "Member_Grids_Yes.ico"))
        Me.m_ImageListSmall.Images.Add(New Icon(Me.GetType(), "Member_Grids_Unknown.ico"))

        Me.ListViewMembers.SmallImageList = Me.m_ImageListSmall

        InitFormData()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Builds the columns of both list views and then fills them. Member items carry their integer
    ''' member_id in Tag, and county items carry their whole DataRow in Tag. Later handlers cast Tag
    ''' back to these types.
    ''' </summary>
    Private Sub InitFormData()
        Dim item As ListViewItem
        Dim member_id As Integer

        '====================================================
        '== Load the Member Code List from Database ...
        '====================================================
        With Me.ListViewMembers
            .Columns.Add("Member Code", 96, HorizontalAlignment.Left)
            .Columns.Add("Access", 80, HorizontalAlignment.Left)
            .Columns.Add("Description", 256, HorizontalAlignment.Left)
        End With

        With Me.ListViewCounty
            .Columns.Add("County", 112, HorizontalAlignment.Left)
            .Columns.Add("FIPS", 80, HorizontalAlignment.Left)
            .Columns.Add("Polygons", 80, HorizontalAlignment.Left)
            .Columns.Add("Grids", 80, HorizontalAlignment.Left)
            Dim Column As ColumnHeader
            For Each Column In .Columns
                ' A width of -2 makes a WinForms column size itself to fit its header and
                ' contents. It is applied again after the rows are added so the widths follow the
                ' data.
                Column.Width = -2
            Next
        End With

        Dim DT As DataTable = Me.m_AppData.m_DS_MemberCodes.Tables(0)
        Dim DR As DataRow

        For Each DR In DT.Rows
            Dim szCode As String = CStr(DR("code"))
            member_id = CInt(DR("member_id"))
            item = Me.ListViewMembers.Items.Add(szCode)

            ' For the "MELTAVEL" center no grid status is looked up, and every member shows image
            ' 0.
            If (Me.m_AppData.m_szCenterName = "MELTAVEL") Then
                item.ImageIndex = 0
            Else
                ' The status comes from grid counts that AppData already holds. While counts are
                ' deferred this can report Unknown, which shows icon 2.
                Select Case m_AppData.MemberGridSelectionStatus(member_id)
                    Case GridSelectionStatus.No_Grids
                        item.ImageIndex = 0
                    Case GridSelectionStatus.Grids
                        item.ImageIndex = 1
                    Case GridSelectionStatus.Unknown
                        item.ImageIndex = 2
                End Select
            End If

            ' A null read_only value counts as read-only. Only an explicit false gives
            ' "VIEW/EDIT". UpdateUI and the import/export handler read this sub-item text later to
            ' decide edit rights.
            If (IsDBNull(DR("read_only"))) Then
                item.SubItems.Add("VIEW")
            Else
                If (DR("read_only")) Then
                    item.SubItems.Add("VIEW")
                Else
                    item.SubItems.Add("VIEW/EDIT")
                End If
            End If
            '== Account for older installs of the database ...
            If (Not IsDBNull(DR("name"))) Then
                Dim szDescr As String = CStr(DR("name"))
                If (szDescr.Length > 0) Then
                    item.SubItems.Add(szDescr)
                Else
                    item.SubItems.Add("<No Description>")
                End If
            Else
                item.SubItems.Add("<No Description>")
            End If

            item.Tag = member_id
        Next

        DT = Me.m_AppData.m_DS_Counties.Tables(0)
        For Each DR In DT.Rows
            ' The state code and county code are joined with no separator, so st "12" and co "345"
            ' give "12345". That key is used for every migration lookup and matches the FIPS
            ' column.
            Dim szSTCO As String = String.Format("{0}{1}", DR("st"), DR("co"))
            item = Me.ListViewCounty.Items.Add(String.Format("{0}, {1}", AppData.FixCountyName(CStr(DR("county"))), DR("state")))
            item.SubItems.Add(szSTCO)
            ' Polygon and grid counts start as "-" until a single member is selected and
            ' UpdateCountyShapeCounts fills them.
            item.SubItems.Add("-")
            item.SubItems.Add("-")
            item.Tag = DR
            ' Migration counties are tinted so they stand out before a member is picked.
            ' UpdateCountyShapeCounts restores this tint whenever it clears a highlight.
            If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then
                item.BackColor = Me.m_CountyMigrationListviewItemColor
            Else
                item.BackColor = Color.White
            End If
        Next

        With Me.ListViewCounty
            Dim Column As ColumnHeader
            For Each Column In .Columns
                Column.Width = -2
            Next
        End With
    End Sub

    ''' <summary>
    ''' Shows the init dialog modally with the shared AppData. The dialog does the loading and
    ''' reports the outcome through m_bSuccess, which is read after ShowDialog returns.
    ''' </summary>
    Private Function InitialLoad(ByVal bDoParsley As Boolean) As Boolean
        Dim F As New FormInit
        F.m_AppData = Me.m_AppData
        F.m_bDoParsley = bDoParsley
        F.ShowDialog(Me)
        Return (F.m_bSuccess)
    End Function

    ''' <summary>
    ''' Recomputes every button's enabled and visible state from the current selections, the
    ''' member's access text, the user's group and AppData's flags. Every selection change and every
    ''' return from a mapping session calls it.
    ''' </summary>
    Private Sub UpdateUI()
        Dim bReadOnly As Boolean
        Dim member_sel As Integer
        Dim counties_sel As Integer
        Dim szMemberAccess As String

        Me.lblServer.Text = String.Format("Server: {0}:{1}", Me.m_AppData.ServerHostname, Me.m_AppData.ServerPort)

        member_sel = Me.ListViewMembers.SelectedItems.Count
        counties_sel = Me.ListViewCounty.SelectedItems.Count
        bReadOnly = True

        ' With zero or several members selected, bReadOnly stays True, but the Edit button is then
        ' disabled anyway by the member_sel = 1 test below.
        If (member_sel = 1) Then
            Dim item As ListViewItem
            item = Me.ListViewMembers.SelectedItems(0)
            szMemberAccess = item.SubItems(1).Text
            ' Edit is allowed only when the access text has "EDIT" after its first character, as
            ' in "VIEW/EDIT" (index 5). "VIEW" leaves bReadOnly True, which keeps btnEdit disabled
            ' through the Not below.
            If (szMemberAccess.IndexOf("EDIT") > 0) Then
                bReadOnly = False
            End If
        End If

        If (member_sel = 1 And counties_sel = 1) Then
            Me.btnEdit.Enabled = Not (bReadOnly)
            Me.btnView.Enabled = True
        Else
            Me.btnEdit.Enabled = False
            Me.btnView.Enabled = False
        End If


        Me.btnImportExport.Enabled = False
        ' The group name is upper-cased before the prefix test, so "Admin_users" and "ADMIN" both
        ' match. A single member selection is needed because the import/export form works on one
        ' member.
        If (member_sel = 1 AndAlso (Me.m_AppData.m_szInGroup.ToUpper.StartsWith("ADMIN") Or Me.m_AppData.m_szInGroup.ToUpper.StartsWith("DATABASE") Or Me.m_AppData.m_szInGroup.ToUpper.StartsWith("LEAD_OPERATOR"))) Then
            Me.btnImportExport.Enabled = True
        End If

        If (Me.m_AppData.m_szCenterName = "MELTAVEL") Then
            Me.btnImportExport.Enabled = False
            Me.btnImportExport.Visible = False
        End If

        '== Grid Counts Fetching ...
        If (Me.m_AppData.m_szCenterName = "MELTAVEL") Then
            Me.btnGetGridCounts.Visible = False
            Me.btnGetGridCounts.Enabled = False
            Me.LabelCountiesWithSelections.Visible = False
        Else
            ' While grid counts are deferred, the fetch button is offered and the
            ' counties-with-selections label is hidden, since no counts exist yet to summarize.
            Me.btnGetGridCounts.Visible = Me.m_AppData.m_bGridCountsDeferred
            Me.btnGetGridCounts.Enabled = Me.m_AppData.m_bGridCountsDeferred
            Me.LabelCountiesWithSelections.Visible = Not (Me.m_AppData.m_bGridCountsDeferred)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the buttons first, then the county counts for the chosen member, or clears them
    ''' when there is not exactly one selection. btnGetGridCounts_Click calls this directly with
    ''' Nothing arguments, which is fine because neither argument is read.
    ''' </summary>
    Private Sub ListViewMembers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewMembers.SelectedIndexChanged
        Dim item As ListViewItem
		Dim ctl As Control
		Dim nMemberID As Integer

        UpdateUI()
        If (Me.ListViewMembers.SelectedItems.Count = 1) Then
            item = Me.ListViewMembers.SelectedItems.Item(0)
            nMemberID = CInt(item.Tag)
			UpdateCountyShapeCounts(nMemberID)

			' The member code is copied into the text box only when the list itself has focus.
			' Otherwise a selection made by txtMemberCode_TextChanged would overwrite the text the
			' user is typing.
			ctl = Me.ActiveControl()
			If (IsNothing(ctl) = False) Then
				If (ctl Is Me.ListViewMembers And IsNothing(item) = False) Then
					Me.txtMemberCode.Text = item.Text
				End If
			End If
		Else
			UpdateCountyShapeCounts(-1)
        End If
    End Sub


	''' <summary>
	''' Fills the Polygons and Grids columns for one member, with a negative id meaning reset to
	''' "-". Counties where the member has more than zero grids are painted yellow, and the yellow
	''' wins over the migration tint. The label then reports how many counties have grids.
	''' </summary>
	Private Sub UpdateCountyShapeCounts(ByVal nMemberID As Integer)
		Dim Column As ColumnHeader
		Dim item As ListViewItem
        Dim DR As DataRow
        Dim nGrids As Integer
		Dim nPolygons As Integer
        Dim nSelectedCounties As Integer = 0
        Dim szSTCO As String
		Dim szErrorText As String

        ' Reset path: the counts return to "-" and the colors return to the same
        ' migration-or-white rule used in InitFormData, so no yellow remains from an earlier
        ' member.
        If (nMemberID < 0) Then
            For Each item In Me.ListViewCounty.Items
                DR = item.Tag
                item.SubItems(2).Text = "-"
                item.SubItems(3).Text = "-"

                szSTCO = String.Format("{0}{1}", DR("st"), DR("co"))
                If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then
                    item.BackColor = Me.m_CountyMigrationListviewItemColor
                Else
                    item.BackColor = Color.White
                End If
            Next

            For Each Column In Me.ListViewCounty.Columns
                Column.Width = -2
            Next
            Me.LabelCountiesWithSelections.Text = ""
            Exit Sub
        End If

        ' A negative grid count from AppData is shown as this marker text instead of a number. For
        ' the "MELTAVEL" center the marker changes to "<Unavailable>".
        szErrorText = "<Unknown>"
        If (Me.m_AppData.m_szCenterName = "MELTAVEL") Then
            szErrorText = "<Unavailable>"
        End If

        For Each item In Me.ListViewCounty.Items
            DR = item.Tag
            szSTCO = String.Format("{0}{1}", DR("st"), DR("co"))
            nGrids = Me.m_AppData.GetGridCountForMemberCounty(nMemberID, CStr(DR.Item("st")), CStr(DR.Item("co")))
            nPolygons = Me.m_AppData.GetShapeCountForMemberCounty(nMemberID, CStr(DR.Item("st")), CStr(DR.Item("co")))
            item.SubItems(2).Text = nPolygons.ToString
            If (nGrids >= 0) Then
                item.SubItems(3).Text = nGrids.ToString
            Else
                item.SubItems(3).Text = szErrorText
            End If

            ' Only a positive count marks a county as selected. A zero count and a negative error
            ' count both fall back to the normal coloring and are not counted.
            If (nGrids > 0) Then
                item.BackColor = Color.Yellow
                nSelectedCounties += 1
            Else
                If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then
                    item.BackColor = Me.m_CountyMigrationListviewItemColor
                Else
                    item.BackColor = Color.White
                End If
            End If
        Next

        For Each Column In Me.ListViewCounty.Columns
            Column.Width = -2
        Next

        If (nSelectedCounties = 0) Then
            Me.LabelCountiesWithSelections.Text = "No Counties with Grid Selections"
        Else
            ' IIf picks the plural ending: 1 gives "1 County with Grid Selections", and 3 gives "3
            ' Counties with Grid Selections".
            Me.LabelCountiesWithSelections.Text = String.Format("{0} Count{1} with Grid Selections", nSelectedCounties, IIf(nSelectedCounties = 1, "y", "ies"))
        End If
    End Sub

    Private Sub ListViewCounty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewCounty.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        ENTER_MAPPING(True)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ENTER_MAPPING(False)
    End Sub

    ''' <summary>
    ''' Makes sure the current connection points at a server whose ini allows maintenance. If the
    ''' current server says no, the other entries of its "geminis" list are tried in order and the
    ''' first that passes is kept. If none passes, or anything throws, the original host, port,
    ''' account and password are restored so the session stays on the starting server.
    ''' </summary>
    Private Function SwitchServerToAllowEdit() As Boolean
		Dim szHost As String = Me.m_AppData.m_Lanletra.web_host
		Dim nPort As Integer = Me.m_AppData.m_Lanletra.web_port
		Dim szAccount As String = Me.m_AppData.m_Lanletra.account
        Dim szPassword As String = Me.m_AppData.m_Lanletra.password

        Try
            Dim szIni As String = Me.m_AppData.m_Lanletra.GetCommand("GetIni;AllowGridMaintenance=", True)
            ' IndexOf must be above 0, so "=TRUE" only counts after some key text. For the
            ' upper-cased reply "ALLOWGRIDMAINTENANCE=TRUE", the match is at index 20.
            If (szIni.ToUpper.IndexOf("=TRUE") > 0) Then
                Return (True)
            End If

            Dim szEntries As String
            szEntries = Me.m_AppData.m_Lanletra.GetCommand("GetIni;geminis=", True)
            szEntries = szEntries.Trim(vbCr, vbCr, vbLf)
			' The current server is compared as "IP:port" using the first resolved address of the
			' web host. List entries must therefore be written in that same IP form to be
			' recognized and skipped as the current server.
			Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(Me.m_AppData.m_Lanletra.web_host)
			Dim szCurrentHost As String = String.Format("{0}:{1}", hostEntry.AddressList(0).ToString(), Me.m_AppData.m_Lanletra.web_port)
			Dim entries() As String
            Dim entry As String
            ' The list value is the text after the first "=", split on commas. A reply of
            ' "geminis=a:81,b" gives the entries "a:81" and "b".
            entries = szEntries.Substring(szEntries.IndexOf("=") + 1).Split(",")
            For Each entry In entries
                If (entry.Trim() <> szCurrentHost) Then
                    ' SwitchServer changes AppData's connection info before it tests the server. A
                    ' failing entry leaves the connection pointed at it until the next entry, or
                    ' the restore below, replaces it.
                    If (SwitchServer(entry.Trim()) = True) Then
                        Return (True)
                    End If
                End If
            Next

            '== If no other server is available, set back to current.
			Me.m_AppData.SetConnectionInfo(szHost, nPort, szAccount, szPassword, Me.m_AppData.ServerLoginTime)
			Return (False)
        Catch ex As Exception
            Dim szError As String
            szError = String.Format("Unable to validate maintenance operation on server.{0}{0}Info: {1}", vbNewLine, ex.Message)
            MsgBox(szError, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            '== If no other server is available, set back to current.
			Me.m_AppData.SetConnectionInfo(szHost, nPort, szAccount, szPassword, Me.m_AppData.ServerLoginTime)
			Return (False)
		End Try
	End Function

    '== 2/28/06
    Private Function SwitchServer(ByVal szIP_Entry As String) As Boolean
        Dim split As String() = szIP_Entry.Split(":")
        Dim szHost As String
        Dim nPort As Integer
        If (split.Length = 1) Then
            szHost = split(0)
            nPort = 80
        Else
            szHost = split(0)
            nPort = Integer.Parse(split(1))
        End If

        '== Connect info, same as web site.
        Dim A As String = Me.m_AppData.m_Lanletra.account
        Dim P As String = Me.m_AppData.m_Lanletra.password
        ' The login time is carried over unchanged from the current connection, so only the host
        ' and port change.
        Me.m_AppData.SetConnectionInfo(szHost, nPort, A, P, Me.m_AppData.ServerLoginTime)
        '== Test if we can map.
        Dim szIni As String = Me.m_AppData.m_Lanletra.GetCommand("GetIni;AllowShapeMaintenance=", True)
        If (szIni.ToUpper.IndexOf("=TRUE") > 0) Then
            Return (True)
        End If
        Return (False)
    End Function

    ''' <summary>
    ''' Older form of the server search. It shows a redirect notice, takes only the first entry that
    ''' differs from the current "IP:port", switches to it and tests it once. It does not restore
    ''' the previous connection on failure.
    ''' </summary>
    Private Function SwitchServerToAllowEdit_OLD() As Boolean
		Try
            Dim szIni As String = Me.m_AppData.m_Lanletra.GetCommand("GetIni;AllowGridMaintenance=", True)
            If (szIni.ToUpper.IndexOf("=TRUE") > 0) Then
                Return (True)
            End If
            MsgBox(String.Format("Maintenance is NOT allowed on the current server.{0}Redirecting to server where maintenance is allowed.", vbNewLine), MsgBoxStyle.OKOnly + MsgBoxStyle.Information)

            Dim bFoundOtherHost As Boolean = False
            szIni = Me.m_AppData.m_Lanletra.GetCommand("GetIni;geminis=", True)
            szIni = szIni.Trim(vbCr, vbCr, vbLf)
            Dim hostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(Me.m_AppData.m_Lanletra.web_host)
			Dim szCurrentHost As String = String.Format("{0}:{1}", hostEntry.AddressList(0).ToString(), Me.m_AppData.m_Lanletra.web_port)
			Dim entries() As String
            Dim entry As String
            entries = szIni.Substring(szIni.IndexOf("=") + 1).Split(",")
            For Each entry In entries
                If (entry.Trim <> szCurrentHost) Then
                    bFoundOtherHost = True
                    Exit For
                End If
            Next
            If (bFoundOtherHost = False) Then
                Return (False)
            End If

            Dim splitEntry As String() = entry.Split(":")
            Dim nPort As Integer, szHost As String
            If (splitEntry.Length = 1) Then
                szHost = splitEntry(0)
                nPort = 80
            Else
                szHost = splitEntry(0)
                nPort = Integer.Parse(splitEntry(1))
            End If

            '== Connect info, same as web site.
            Dim A As String = Me.m_AppData.m_Lanletra.account
            Dim P As String = Me.m_AppData.m_Lanletra.password
            Me.m_AppData.SetConnectionInfo(szHost, nPort, A, P, Me.m_AppData.ServerLoginTime)
            '== Test if we can map.
            szIni = Me.m_AppData.m_Lanletra.GetCommand("GetIni;AllowShapeMaintenance=", True)
            If (szIni.ToUpper.IndexOf("=TRUE") > 0) Then
                Return (True)
            End If

            Return (False)
        Catch ex As Exception
            Dim szError As String
            szError = String.Format("Unable to validate maintenance operation on server.{0}{0}Info: {1}", vbNewLine, ex.Message)
            MsgBox(szError, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Opens one member and county in the map editor, read-only for View and locked for Edit. Every
    ''' early exit after the wait cursor is set resets the cursor, and every exit after a migration
    ''' switch calls SwitchToMainServer, so AppData never stays on the migration server. The lock
    ''' taken for edits is handed to the editor or released when loading fails or the user declines.
    ''' </summary>
    Public Sub ENTER_MAPPING(ByVal bReadOnly As Boolean)
        Dim DR As DataRow
        Dim szLock As String
        Dim szLockReturn As String

        If (Me.ListViewMembers.SelectedItems.Count <> 1) Then
            Return
        End If
        If (Me.ListViewCounty.SelectedItems.Count <> 1) Then
            Return
        End If

        Dim item As ListViewItem
        Dim szMemberCode As String
        Dim nMemberID As Integer

        '== Member must have been selected ...
        item = Me.ListViewMembers.SelectedItems(0)
        nMemberID = CInt(item.Tag)
        szMemberCode = item.Text

        '== County must have been selected ...
        item = Me.ListViewCounty.SelectedItems(0)
        DR = item.Tag

        '== If the user mistyped his member code, confirm that this is what he wants ...
        Dim szText As String = Me.txtMemberCode.Text.Trim()
        If (szText.Length > 0 AndAlso szText <> szMemberCode) Then
            Dim szMsg As String
            szMsg = String.Format("Member code {0} entered does not match the{2}selected member code {1}.{2}{2}Continue?", szText, szMemberCode, vbNewLine)
            If (MsgBox(szMsg, vbInformation + vbOKCancel) = vbCancel) Then
                Exit Sub
            End If
        End If

        Dim szSTCO As String = String.Format("{0}{1}", DR("st"), DR("co"))
        If (Me.m_AppData.IsMigrationCounty(szSTCO) = True) Then
            If (bReadOnly = False) Then
                '== Checking the migration time.
                If (Me.m_AppData.GetMigrationDate(szSTCO) < Date.Now) Then
                    MsgBox("This county is under migration and is currently not available.", vbInformation + vbOKOnly)
                    Exit Sub
                Else
                    '== Give the user a notification of migration.
                    If (MsgBox(Me.m_AppData.GetUserMigrationNotifyMessage(szSTCO), MsgBoxStyle.OKCancel Or MsgBoxStyle.Information, "Migration Notification") = MsgBoxResult.Cancel) Then
                        Exit Sub
                    End If
                End If
            End If
            '== Automatically switch to server.
            Me.m_AppData.SwitchToMigrationServer()
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim szCounty As String = AppData.FixCountyName(CStr(DR("county")))

        '== Lock county if necessary ...
        If (bReadOnly = False) Then
            ' This may move the connection to a different server for the edit. On failure it has
            ' already restored the previous connection, and only the migration switch remains to
            ' undo here.
            If (Not SwitchServerToAllowEdit()) Then
                Me.Cursor = Cursors.Default
                MsgBox("Maintenance is NOT allowed at this time, please try again later.", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Member Polygon Maintenance")
                UpdateUI()
                If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then Me.m_AppData.SwitchToMainServer()
                Exit Sub
            End If

            UpdateUI()

            ' The lock name joins the member, the state and county codes, the state and the
            ' cleaned county name. For example, member "ABC" with st "12", co "345" and state "XX"
            ' gives "GRID-EDIT-ABC-12345-XX-" followed by the county. Two editors of the same
            ' member and county collide on it, while different members can lock the same county.
            szLock = String.Format("GRID-EDIT-{0}-{1}{2}-{3}-{4}", szMemberCode, CStr(DR("st")), CStr(DR("co")), CStr(DR("state")), szCounty)
            If (Me.m_AppData.m_Lanletra.Lock_Add(szLock, szLockReturn) = False) Then
                Me.Cursor = Cursors.Default
                MsgBox(String.Format("Error Locking County:{0}{0}{1}", vbNewLine, szLockReturn), vbOKOnly + vbExclamation, "Member Grid Maintenance")
                If (m_AppData.IsMigrationCounty(szSTCO)) Then
                    m_AppData.SwitchToMainServer()
                End If
                Exit Sub
            End If
        End If

        '== At this point, the county is locked.
        Dim F As New FormLoadData
        ' The parameter object stays in M after the loader dialog closes. It carries the loaded
        ' data and any duplicate grid list to the warning dialog and the editor.
        Dim M As New FormLoadDataParams
        M.m_AppData = Me.m_AppData
        M.m_szState = CStr(DR("state"))
        M.m_szCounty = szCounty
        M.m_szST = CStr(DR("st"))
        M.m_szCO = CStr(DR("co"))
        M.m_szMemberCode = szMemberCode
        M.m_nMemberID = nMemberID
        F.m_Data = M
        F.ShowDialog(Me)

        If F.m_Data.m_bSuccess = False Then
            Me.Cursor = Cursors.Default
            MsgBox(F.m_Data.m_szError, vbOKOnly + vbExclamation)

            ' The lock is only released for edits, because View never took one. A failed release
            ' warns the user and returns without the later cleanup.
            If (bReadOnly = False AndAlso Me.m_AppData.m_Lanletra.Lock_Delete(szLock, szLockReturn) = False) Then
                MsgBox(String.Format("Warning: Failed to release county lock.{0}You may have to wait 10 minutes for it to time out.{0}{0}Info: {1}", vbNewLine, szLockReturn), vbInformation + vbOKOnly, "Member Polygon Maintenance")
                If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then
                    Me.m_AppData.SwitchToMainServer()
                End If
                Exit Sub
            End If
            If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then Me.m_AppData.SwitchToMainServer()
            F.Dispose()
            Exit Sub
        End If

        '== If OK, then close a form and open another form
        F.Dispose()

        '== Form must be closed by this time.
        '=========================================================================
        '== 7/12/06
        '== Warn user if any duplicate grid items were detected.
        '=========================================================================
        If (bReadOnly = False) Then
            ' Duplicate grids only matter for edits. Any answer other than Yes releases the lock
            ' and abandons the session before the editor opens.
            If (M.m_CountyGridsDuplicates.Count > 0) Then
                Dim W As New FormWarningDuplicateGrids
                W.m_Data = M
                Dim nStatus As System.Windows.Forms.DialogResult = W.ShowDialog(Me)
                W.Dispose()
                W = Nothing
                If (nStatus <> System.Windows.Forms.DialogResult.Yes) Then
                    '== Disassociate and delete lock.
                    Me.m_AppData.m_Lanletra.Lock_Delete(szLock, szLockReturn)
                    M = Nothing
                    If (Me.m_AppData.IsMigrationCounty(szSTCO)) Then Me.m_AppData.SwitchToMainServer()
                    Me.Cursor = Cursors.Default
                    Me.BringToFront()
                    Me.Focus()
                    Exit Sub
                End If
            End If
        End If

        Dim Q As New QuickMapGridEdit
        Q.m_Data = M
        Q.m_bReadOnly = bReadOnly
        Q.m_szLockString = szLock
        ' The main form is hidden while the editor runs modally and is shown again when it closes.
        ' The editor receives the lock string, presumably so it can use or release it.
        Me.Visible = False
        Q.ShowDialog()
        Me.Visible = True
        Q.Dispose()

        If (m_AppData.IsMigrationCounty(szSTCO)) Then
            m_AppData.SwitchToMainServer()
        End If
        '== Return focus to the parent form.
        Me.Cursor = Cursors.Default
        Me.BringToFront()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Runs Test_GetGridsForCounty over every county in list order. DoEvents lets the window
    ''' repaint between the server round trips.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim DR As DataRow
        Dim item As ListViewItem

        Dim nCounty As Integer = 0
        Dim N As Integer
        For Each item In Me.ListViewCounty.Items
            nCounty += 1
            DR = item.Tag
            N = Test_GetGridsForCounty(DR)
            Application.DoEvents()
        Next
    End Sub

	'== 2/9/06
	'== Returns the grid count. -1 on error.
	Private Function Test_GetGridsForCounty(ByVal DR As DataRow) As Integer
		Dim szState As String = CStr(DR("state"))
		Dim szCounty As String = AppData.FixCountyName(CStr(DR("county")))
		Dim szST As String = CStr(DR("st"))
		Dim szCO As String = CStr(DR("co"))

		Dim szResult As String
		Dim szReply As String
		Dim A() As String
		Dim W As StreamWriter
		Dim szFileName As String
		Dim szData As String
        Dim dtStart As DateTime

        While True
            dtStart = Now
            szResult = Me.m_AppData.m_Lanletra.GetCommand(String.Format("QMbulk;searchshapes;{0};{1};County;County;;False", szState, szCounty), True)
            ' A reply is fields separated by ";". The first field must be "OK", and for the county
            ' search the second field is the outline handed to MapPoly.
            A = szResult.Split(";")
			If (A(0) <> "OK") Then
				Select Case MsgBox(szResult, MsgBoxStyle.RetryCancel)
					Case MsgBoxResult.Retry
						' Continue While goes back to the top of the loop and sends the request
						' again. Any other answer gives up with -1.
						Continue While
					Case Else
						Return (-1)
				End Select
			End If
			Exit While
		End While

		Dim dtFinish As DateTime = Now
		Dim elapsedTime As TimeSpan = dtFinish.Subtract(dtStart)
		Dim totalElapsedTime As Double = 0
		totalElapsedTime = elapsedTime.TotalMilliseconds

		szReply = A(1)
		Dim polyCounty As New MapPoly(szReply)
		polyCounty.Pen = New Pen(Color.Blue, 2)
		Dim rcCounty As MapRect = polyCounty.Extent(Nothing)

		While True
			dtStart = Now
			szResult = Me.m_AppData.m_Lanletra.GetCommand(String.Format("QMbulk;searchshapes;{0};{1};Grids;name;;False", szState, szCounty), True)
			A = szResult.Split(";")
			If (A(0) <> "OK") Then
				Select Case MsgBox(szResult, MsgBoxStyle.RetryCancel)
					Case MsgBoxResult.Retry
						Continue While
					Case Else
						Return (-1)
				End Select
			End If
			Exit While
		End While

		dtFinish = Now
		elapsedTime = dtFinish.Subtract(dtStart)
		totalElapsedTime += elapsedTime.TotalMilliseconds

		Dim grids As New Collection
		' Every field after the leading "OK" is one grid shape, so a reply "OK;g1;g2" gives two
		' grids.
		For nIndex As Integer = 1 To A.Length - 1
			szReply = A(nIndex)

			Dim objPoly As New MapPoly(szReply)
			objPoly.Pen = New Pen(Color.Red, 3)
			grids.Add(objPoly)
		Next

		szFileName = String.Format("GRIDS_{0}.TXT", szState)
		Try
			' The True argument opens the file for append, so repeated runs add to the same file
			' instead of overwriting it.
			W = New StreamWriter(szFileName, True)

            Dim poly As MapPoly
            For Each poly In grids
                szData = String.Format("'{0}','{1}','{2}'", szST, szCO, poly.Name)
                W.WriteLine(szData)
            Next

            W.Flush()
            W.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            If (IsNothing(W) = False) Then
                Try
                    W.Close()
                Catch ex3 As Exception
                End Try
            End If
        End Try

        Return (grids.Count)
    End Function

    ''' <summary>
    ''' Type-ahead for the member list: it selects the first item whose code sorts at or after the
    ''' typed text, using String.CompareTo. With items "AA" and "ABC", typing "AB" selects "ABC".
    ''' Text that sorts after every item selects the last item. The focus check stops
    ''' selection-driven text updates from re-entering this search.
    ''' </summary>
    Private Sub txtMemberCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMemberCode.TextChanged
        Dim objActiveWindow As Control = Me.ActiveControl
        If (IsNothing(objActiveWindow) OrElse objActiveWindow IsNot Me.txtMemberCode) Then Exit Sub

        '== Search for the partial text.
        Dim nMaxCompare As Integer
        Dim nCompare As Integer
        Dim szText As String
        Dim item As ListViewItem = Nothing
        szText = Me.txtMemberCode.Text
        nMaxCompare = szText.Length
        ' Clearing the box leaves the current selection as it is.
        If (nMaxCompare = 0) Then Exit Sub

        For Each item In Me.ListViewMembers.Items
            nCompare = szText.CompareTo(item.Text)
            If (nCompare = 0) Then
                item.Selected = True
                item.EnsureVisible()
                item.Focused = True
                Exit Sub
            ElseIf (nCompare < 0) Then
                '== The member code is less than the item ...
                item.Selected = True
                item.EnsureVisible()
                item.Focused = True
                Exit Sub
            End If
        Next

        ' When the loop runs to the end, item still holds the last list item, which is the
        ' fallback for text greater than every code. An empty list leaves item as Nothing, so
        ' nothing is selected.
        If (IsNothing(item) = False) Then
            '== The member code is GREATER than that last item ...
            item.Selected = True
            item.EnsureVisible()
            item.Focused = True
            Exit Sub
        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' End stops the process immediately after Application.Exit, so no further form code runs.
        ' Mono's Application.Exit raises Closing while it holds its form list, so a close already
        ' under way returns here and End runs once that list is free.
        If (Me.m_bExiting) Then Return
        Me.m_bExiting = True
        Application.Exit()
        End
    End Sub

	''' <summary>
	''' Counts polygons per county for the selected member with a grouped query, then opens the
	''' import/export dialog with those counts and the member's read-only flag. If the query returns
	''' no dataset or not exactly one table, the user sees an error and the dialog is not opened.
	''' The Finally block resets the cursor on both paths.
	''' </summary>
	Private Sub btnImportExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportExport.Click
		Dim szLockString As String
		If (Me.ListViewMembers.SelectedItems.Count <> 1) Then
			Return
		End If
		Dim item As ListViewItem
		Dim szMemberCode As String
		Dim member_id As Integer
		Dim szMemberAccess As String
		Dim bReadOnly As Boolean

		'== Member must have been selected ...
		item = Me.ListViewMembers.SelectedItems(0)
		member_id = CInt(item.Tag)
		szMemberCode = item.Text
		szMemberAccess = item.SubItems(1).Text
		bReadOnly = True
		If (szMemberAccess.IndexOf("EDIT") > 0) Then
			bReadOnly = False
		End If
        Dim ds As DataSet = Nothing
        Dim builder As New System.Text.StringBuilder(1024)
        builder.Append("SELECT DISTINCT P.[st], P.[co], COUNT(*) AS [count]")
        builder.Append(" FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)), [Polygons] P WITH (NOLOCK INDEX(polygon))")
        ' member_id comes from a CInt of the item Tag, so the SQL only ever receives an integer
        ' here.
        builder.AppendFormat(" WHERE P.[polygon] = PM.[polygon] AND PM.[member_id] = {0}", member_id)
        builder.Append(" GROUP BY P.[st], P.[co] ORDER BY P.[st], P.[co]")
        Try
            Me.Cursor = Cursors.WaitCursor
            ds = Me.m_AppData.m_Lanletra.GetSqlDs(builder.ToString(), False)
            If (ds Is Nothing) Then
                Throw New Exception("Communications Error")
            ElseIf (ds.Tables.Count <> 1) Then
                Throw New Exception("Incomplete Data Returned")
            End If
        Catch ex As Exception
            MsgBox(String.Format("Error Getting Grid Counts:{0}{0}{1}", vbNewLine, ex.Message), vbOKOnly + vbExclamation, Nothing)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Dim F As New QuickMapImportExport
        F.m_AppData = Me.m_AppData
		F.m_szMemberCode = szMemberCode
		F.m_nMemberID = member_id
		' bReadOnly is True unless the access text contains "EDIT", so members shown as
		' "VIEW" open the import/export form read-only.
		F.m_bReadOnly = bReadOnly
		F.m_szLockString = szLockString
        F.m_DS_GRID_COUNTS = ds
        F.ShowDialog(Me)
        F.Dispose()
        ds.Dispose()
    End Sub

    '== Get Grid Counts
    Private Sub btnGetGridCounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetGridCounts.Click
        Dim szMessage As String
        szMessage = String.Format("Grid Count statistics were not fetched due to{0}the number of member codes in the list. This{0}operation may take about a minute to complete.{0}{0}Fetch grid statistics now?", vbNewLine)
        If (MsgBox(szMessage, vbYesNo Or vbQuestion) = MsgBoxResult.No) Then
            Exit Sub
        End If

        Dim Para As New FormGetDataThreadParam
        Para.m_AppData = Me.m_AppData

        Dim alMemberID_ALL As ArrayList = Nothing
        Dim sbDataCommand As New System.Text.StringBuilder(1024)
        Dim htMemberID_HAS_POLYGON_DATA As New Hashtable(2048)
        Dim alMemberID As ArrayList = Nothing

        Dim nMemberID As Integer
        Dim nNumMemberCodes As Integer
        Dim nSplit As Integer = 25

        Dim DR As DataRow
        Dim dt_source As DataTable
        Dim ds_source As DataSet = Nothing
        Dim szSQL As String
        Dim bFirst As Boolean

        Dim nIndex As Integer

        Dim F As FormGetData = Nothing
        Dim item As ListViewItem

        '== 2/8/06 - This is a bulk operation, so let's minimize the server load.
        Me.Cursor = Cursors.WaitCursor

        Try
            '== First, get the distinct member ids having polygon data.
            dt_source = Me.m_AppData.m_DS_MemberCodes.Tables(0)
            nNumMemberCodes = dt_source.Rows.Count
            ' Sized one above the row count, so there is spare room before any growth.
            alMemberID_ALL = New ArrayList(nNumMemberCodes + 1)
            For Each DR In dt_source.Rows
                alMemberID_ALL.Add(CInt(DR("member_id")))
            Next
            ' The DISTINCT keeps ids unique, which Hashtable.Add needs, since Add throws on a
            ' duplicate key.
            szSQL = "SELECT DISTINCT [member_id] FROM [Polygon_Members] WITH (NOLOCK INDEX(member_id))"
            ds_source = Me.m_AppData.m_Lanletra.GetSqlDs(szSQL, False)
            If (ds_source Is Nothing) Then
                MsgBox("Error Loading Grid Stats [1]", vbOKOnly + vbInformation)
                Exit Sub
            ElseIf (ds_source.Tables.Count <> 1) Then
                MsgBox("Error Loading Grid Stats [2]", vbOKOnly + vbInformation)
                ds_source.Dispose()
                Exit Sub
            Else
                For Each DR In ds_source.Tables(0).Rows
                    nMemberID = CInt(DR("member_id"))
                    htMemberID_HAS_POLYGON_DATA.Add(nMemberID, nMemberID)
                Next
                ds_source.Dispose()
                ds_source = Nothing
            End If

            '== Filter the member list in alMemberID_ALL to cull out codes not having polygon data.
            alMemberID = New ArrayList(nNumMemberCodes + 1)
            For Each nMemberID In alMemberID_ALL
                If (htMemberID_HAS_POLYGON_DATA.ContainsKey(nMemberID)) Then
                    alMemberID.Add(nMemberID)
                End If
            Next
            nNumMemberCodes = alMemberID.Count

            '== Hand out the search parameters to the thread.
            '== The number of member ids to process per search shall be split-ed by the constant 'nSplit'.
            nIndex = 0
            ' Each pass builds one query for up to nSplit ids. With 60 ids the passes start at 0,
            ' 25 and 50 and hold 25, 25 and 10 ids. The inner loop reuses nMemberID as a list
            ' index, and the bound check cuts off the last partial batch.
            For nIndex = 0 To nNumMemberCodes - 1 Step nSplit
                sbDataCommand.Length = 0
                sbDataCommand.Append("SELECT PM.[member_id], P.[st], P.[co], COUNT(*) AS [CNT] FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)) JOIN [Polygons] P WITH (NOLOCK INDEX(polygon)) ON PM.[polygon] = P.[polygon]")
                ' For the "MI" default state, the filter is added to the JOIN ON clause before
                ' WHERE, so only polygons whose map starts with "QM" are counted.
                If (Me.m_AppData.m_szDefaultState = "MI") Then
                    sbDataCommand.Append(" AND P.[map] LIKE 'QM%'")
                End If
                sbDataCommand.Append(" WHERE PM.[member_id] IN (")
                bFirst = True
                For nMemberID = nIndex To nIndex + nSplit - 1
                    If (nMemberID < alMemberID.Count) Then
                        If (bFirst) Then
                            bFirst = False
                        Else
                            sbDataCommand.Append(",")
                        End If
                        sbDataCommand.AppendFormat("{0}", CInt(alMemberID(nMemberID)))
                    End If
                Next
                sbDataCommand.Append(") GROUP BY PM.[member_id], P.[st], P.[co]")
                szSQL = sbDataCommand.ToString()
                ' bFirst is still True only when no id was written, so an empty IN list is never
                ' queued.
                If (bFirst = False) Then
                    Para.m_SQLDS_COMMANDS.Add(szSQL)
                End If
            Next

            ' FormGetData runs the queued commands and fills m_SQLDS_COMMANDS_RESULTS on the
            ' shared parameter object. Its m_bSuccess is read after the dialog closes.
            F = New FormGetData
            F.m_PARAM = Para
            F.m_szOperationText = "Getting Grid Statistics"
            F.ShowDialog(Me)
            F.Dispose()

            If (F.m_bSuccess = False) Then
                MsgBox("Failed to get grid statistics.", vbOKOnly + vbInformation)
                Exit Sub
            End If

            For Each ds_source In Para.m_SQLDS_COMMANDS_RESULTS
                Me.m_AppData.LOAD_GridCounts(ds_source)
                ds_source.Dispose()
            Next

            '== Enable filtering by grids ...
            Me.m_AppData.m_bGridCountsDeferred = False

            For Each item In Me.ListViewMembers.Items
                nMemberID = CInt(item.Tag)
                Select Case Me.m_AppData.MemberGridSelectionStatus(nMemberID)
                    Case GridSelectionStatus.No_Grids
                        item.ImageIndex = 0
                    Case GridSelectionStatus.Grids
                        item.ImageIndex = 1
                    Case GridSelectionStatus.Unknown
                        item.ImageIndex = 2
                End Select
            Next

            Call ListViewMembers_SelectedIndexChanged(Nothing, Nothing)
        Catch ex As Exception
            MsgBox(String.Format("Failed to get grid statistics:{0}{0}{1}", vbNewLine, ex.Message), vbOKOnly + vbInformation)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

        Me.UpdateUI()
    End Sub

    '== 8/4/06
    Private Sub Form1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If (Me.m_bFirstActivation) Then
            Me.m_bFirstActivation = False
            If (Me.m_AppData.m_szDisclaimer.Length > 0) Then
                Dim F As New FormDisclaimer
                F.m_szDisclaimer = Me.m_AppData.m_szDisclaimer
                Dim n As DialogResult = F.ShowDialog(Me)
                F.Dispose()
                F = Nothing
                If (n = System.Windows.Forms.DialogResult.Cancel) Then
                    Me.m_bExiting = True
                    Application.Exit()
                    End
                End If
                Me.BringToFront()
            End If
        End If
    End Sub

End Class
