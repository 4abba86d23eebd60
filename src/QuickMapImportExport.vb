''' <summary>
''' Lists every county from the shared county table with how many of the member's grid polygons fall
''' in it, and lets the user check counties to delete, export, import or view details. m_AppData and
''' m_DS_GRID_COUNTS must be set before the form loads, because Load reads the county table and
''' looks up each county's count in the first table of m_DS_GRID_COUNTS. Each list item carries its
''' county DataRow in Tag, and every action reads st and co back from there. After a delete or
''' import the counts are queried again and swapped in. UpdateUI keeps the buttons in step with how
''' many items are checked.
''' </summary>
Public Class QuickMapImportExport
    Inherits System.Windows.Forms.Form

#Region " Public Declarations "

    ' From calling form...
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Shown in the caption and confirmation text, and sent to the delete procedure with its quotes
    ''' doubled.
    ''' </summary>
    Public m_szMemberCode As String = Nothing
    ''' <summary>
    ''' Formatted straight into the SQL filters of the count and details queries, and handed on to
    ''' the child forms.
    ''' </summary>
    Public m_nMemberID As Integer
    Public m_bReadOnly As Boolean = False
    Public m_szLockString As String

    ' Ordered as needed by grid to display...
    Public m_DS_GRID_COUNTS As DataSet = Nothing

#End Region

#Region " Form Stuff "

    Private Sub QuickMapImportExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set Form Window Caption...
        Me.Text = String.Format("Import/Export - Member {0}", m_szMemberCode)

        ' Grab county table...
        Dim tbl_CNTY As DataTable = m_AppData.m_DS_Counties.Tables(0)

        ' Set columns and widths...
        Me.ListViewCounty.Columns.Add("County", 80, HorizontalAlignment.Left)
        Me.ListViewCounty.Columns.Add("FIPS", 80, HorizontalAlignment.Left)
        Me.ListViewCounty.Columns.Add("Grids", 80, HorizontalAlignment.Left)

        ' Add all counties, initialize to no selection...
        Dim drThis As DataRow
        For Each drThis In tbl_CNTY.Rows

            Dim szST As String = drThis("st")
            Dim szCO As String = drThis("co")
            ' The first column reads "County, State", with the county name passed through
            ' AppData.FixCountyName.
            Dim lvItem As ListViewItem = Me.ListViewCounty.Items.Add(String.Format("{0}, {1}", AppData.FixCountyName(drThis("county")), drThis("state")))
            ' The FIPS text joins st and co with nothing between them, so st "12" and co "345"
            ' give "12345".
            lvItem.SubItems.Add(String.Format("{0}{1}", szST, szCO))
            ' Each lookup scans every count row, so load time grows with counties times count
            ' rows.
            lvItem.SubItems.Add(Me.HELPER_GridCountForCounty(szST, szCO).ToString)
            ' Every button handler gets st, co, county and state back from this DataRow rather
            ' than from the displayed text.
            lvItem.Tag = drThis
        Next

        ' Resize...
        Dim col As ColumnHeader
        For Each col In Me.ListViewCounty.Columns
            ' A width of -2 asks the ListView to size the column to fit its header text.
            col.Width = -2
        Next

        ' Init sensitivity...
        Me.UpdateUI(0)
    End Sub

    ''' <summary>
    ''' Returns False and leaves both the old counts and the list untouched on any error. Callers
    ''' ignore the result and call UpdateUI afterwards either way.
    ''' </summary>
    Private Function HELPER_RefreshGridCounts() As Boolean

        ' Get data...
        Dim ds As DataSet = Nothing
        Dim sqlb As New System.Text.StringBuilder(1024)
        ' Gives one row per st/co pair holding the member's polygon count there.
        ' HELPER_GridCountForCounty reads the columns st, co and count by name.
        sqlb.Append("SELECT DISTINCT P.[st], P.[co], COUNT(*) AS [count]")
        ' NOLOCK reads may include uncommitted rows, and the index hints fix which index each
        ' table is read through.
        sqlb.Append(" FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)), [Polygons] P WITH (NOLOCK INDEX(polygon))")
        ' m_nMemberID is an Integer, so formatting it into the text can only add digits.
        sqlb.AppendFormat(" WHERE P.[polygon] = PM.[polygon] AND PM.[member_id] = {0}", m_nMemberID)
        sqlb.Append(" GROUP BY P.[st], P.[co] ORDER BY P.[st], P.[co]")
        Try
            Me.Cursor = Cursors.WaitCursor
            ds = m_AppData.m_Lanletra.GetSqlDs(sqlb.ToString, False)
            ' A Nothing result is treated as a communications failure, and any table count other
            ' than one as incomplete data.
            If ds Is Nothing Then
                Throw New Exception("Communications Error")
            End If
            If ds.Tables.Count <> 1 Then
                Throw New Exception("Incomplete Data Returned")
            End If
        Catch ex As Exception
            MsgBox(String.Format("Error Refreshing Grid Counts:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Exclamation)
            Return False
        Finally
            ' Runs on both the success path and the early Return False, so the wait cursor never
            ' sticks.
            Me.Cursor = Cursors.Default
        End Try

        ' Swap out...
        m_DS_GRID_COUNTS.Dispose()
        ' The old dataset is disposed before the new one replaces it. Counties missing from the
        ' new result fall back to 0.
        m_DS_GRID_COUNTS = ds

        ' Update list...
        Dim lvItem As ListViewItem
        For Each lvItem In Me.ListViewCounty.Items
            ' Get from tag...
            Dim drThis As DataRow = lvItem.Tag
            Dim szST As String = drThis("st")
            Dim szCO As String = drThis("co")
            ' SubItems(2) is the Grids column, the third one added in Load.
            lvItem.SubItems(2).Text = Me.HELPER_GridCountForCounty(szST, szCO).ToString
        Next

        ' Done
        Return True
    End Function

    ''' <summary>
    ''' Matches on both co and st and returns the first matching row's count. With st "12" and co
    ''' "345", a row holding count 7 gives 7. A county with no row gives 0.
    ''' </summary>
    Private Function HELPER_GridCountForCounty(ByVal szST As String, ByVal szCO As String) As Integer

        ' Search...
        Dim drThis As DataRow
        For Each drThis In m_DS_GRID_COUNTS.Tables(0).Rows
            If (szCO = CStr(drThis("co"))) Then
                If (szST = CStr(drThis("st"))) Then
                    Return CInt(drThis("count"))
                End If
            End If
        Next

        ' Not found
        Return 0
    End Function

#End Region

#Region " Misc "

    ''' <summary>
    ''' ItemCheck fires before CheckedItems changes, so the handler passes +1 or -1 to count the
    ''' pending change. Example: two items are checked and the user checks a third, so nSelected is
    ''' 3. Import and Details are then disabled, and Check All stays enabled unless the list holds
    ''' exactly 3 items.
    ''' </summary>
    Private Sub UpdateUI(ByVal nAdd As Integer)

        ' Set button sensitivity...
        Dim nSelected As Integer = Me.ListViewCounty.CheckedItems.Count + nAdd
        Me.btnCheckAll.Enabled = (nSelected < Me.ListViewCounty.Items.Count)
        Me.btnUnCheckAll.Enabled = (nSelected > 0)
        Me.btnDelete.Enabled = (nSelected > 0)
        ' Import and Details each act on exactly one county.
        Me.btnImport.Enabled = (nSelected = 1)
        Me.btnExport.Enabled = (nSelected > 0)
        Me.btnDetails.Enabled = (nSelected = 1)
    End Sub

    ''' <summary>
    ''' Selecting an item does not change any check, so the current count is used with no
    ''' adjustment.
    ''' </summary>
    Private Sub ListViewCounty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewCounty.SelectedIndexChanged
        Me.UpdateUI(0)
    End Sub

    Private Sub ListViewCounty_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListViewCounty.ItemCheck
        ' Any new state other than Checked is counted as an uncheck.
        If (e.NewValue = CheckState.Checked) Then
            Me.UpdateUI(+1)
        Else
            Me.UpdateUI(-1)
        End If
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click

        Dim lvItem As ListViewItem
        ' Each change of Checked raises ItemCheck, which keeps the button states current while the
        ' loop runs.
        For Each lvItem In Me.ListViewCounty.Items
            lvItem.Checked = True
        Next
    End Sub

    Private Sub btnUnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnCheckAll.Click

        Dim lvItem As ListViewItem
        For Each lvItem In Me.ListViewCounty.Items
            lvItem.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Sends every checked county's delete as one batch and expects one result table per county.
    ''' Counts are refreshed afterwards whatever the outcome.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' Has anything been selected...
        Dim nItems As Integer = Me.ListViewCounty.CheckedItems.Count
        If (nItems = 0) Then
            Exit Sub
        End If

        ' Confirm...
        Dim szMsg As String
        ' A single county is named in the prompt. Several counties are reported only by their
        ' number.
        If (nItems = 1) Then
            Dim lvItem As ListViewItem = Me.ListViewCounty.CheckedItems(0)
            szMsg = String.Format("MEMBER: {0}{2}COUNTY: {1}{2}{2}Delete All Grid Selections?", Me.m_szMemberCode, lvItem.Text, vbCrLf)
        Else
            szMsg = String.Format("MEMBER: {0}{1}{1}Delete All Grid Selections from {2} counties?", Me.m_szMemberCode, vbCrLf, nItems)
        End If
        ' The dialog offers only Yes and No, and only Yes goes on to the server call.
        If MsgBox(szMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Build...
        Dim sqlb As New System.Text.StringBuilder(1024)
        Dim lvItem2 As ListViewItem
        For Each lvItem2 In Me.ListViewCounty.CheckedItems

            ' Get from tag...
            Dim drThis As DataRow = lvItem2.Tag
            Dim szST As String = drThis("st")
            Dim szCO As String = drThis("co")

            ' Build...
            sqlb.AppendFormat("EXEC GS_DeleteGridSelection '{0}','{1}','{2}','{3}','A';{4}", Me.m_AppData.ServerUsername.Replace("'", "''"), Me.m_szMemberCode.Replace("'", "''"), szST.Replace("'", "''"), szCO.Replace("'", "''"), vbCrLf)
        Next

        ' Call Server...
        Dim ds As DataSet = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            ds = m_AppData.m_Lanletra.GetSqlDs(sqlb.ToString, False)
            If ds Is Nothing Then
                MsgBox("WARNING: No Response From Server", MsgBoxStyle.Exclamation)
                ' Exit Try still runs Finally, and the counts are then refreshed below.
                Exit Try
            End If

            ' Check result count...
            If ds.Tables.Count <> Me.ListViewCounty.CheckedItems.Count Then
                MsgBox(String.Format("WARNING: Incomplete response from server.{0}Please verify changes were affected.", vbCrLf), MsgBoxStyle.Exclamation)
            Else
                MsgBox("Operation Completed Successfully.", MsgBoxStyle.Information)
            End If

            ds.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Refresh counts...
        Me.HELPER_RefreshGridCounts()
        ' Recomputes the buttons now that the refreshed counts are in the list.
        Me.UpdateUI(0)
    End Sub

    ''' <summary>
    ''' Hands the checked counties' DataRows to FormExport as an ArrayList. Counts are not refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        ' Skip if none...
        If (Me.ListViewCounty.CheckedItems.Count = 0) Then
            Exit Sub
        End If

        ' Build list of selected drCounty rows...
        Dim COUNTIES As New ArrayList(16)
        Dim lvItem As ListViewItem
        For Each lvItem In Me.ListViewCounty.CheckedItems
            COUNTIES.Add(lvItem.Tag)
        Next

        ' Start export form...
        Dim frm As New FormExport
        frm.m_AppData = m_AppData
        frm.m_nMemberID = m_nMemberID
        frm.m_szMemberCode = m_szMemberCode
        frm.m_COUNTIES = COUNTIES
        frm.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Runs in two modal steps. FormLoadData fills the shared parameters, and only if it reports
    ''' success does FormImport run with them. The counts are then refreshed.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' Can only import one at a time...
        If (Me.ListViewCounty.CheckedItems.Count <> 1) Then
            Exit Sub
        End If
        Dim lvItem As ListViewItem = Me.ListViewCounty.CheckedItems(0)
        Dim drCounty As DataRow = lvItem.Tag
        Dim szCounty As String = AppData.FixCountyName(drCounty("county"))

        ' Get data to import...
        Dim FormLoad As New FormLoadData
        Dim FormLoadParams As New FormLoadDataParams
        FormLoadParams.m_AppData = m_AppData
        FormLoadParams.m_szState = drCounty("state")
        FormLoadParams.m_szCounty = szCounty
        FormLoadParams.m_szST = drCounty("st")
        FormLoadParams.m_szCO = drCounty("co")
        FormLoadParams.m_szMemberCode = m_szMemberCode
        FormLoadParams.m_nMemberID = m_nMemberID
        FormLoad.m_Data = FormLoadParams
        FormLoad.ShowDialog(Me)
        ' The outcome of the load step is read from FormLoad.m_Data. On failure its error text is
        ' shown, and the import step is skipped.
        If (FormLoad.m_Data.m_bSuccess = False) Then
            Me.Cursor = Cursors.Default
            MsgBox(FormLoad.m_Data.m_szError, MsgBoxStyle.Exclamation)
            FormLoad.Dispose()
            Exit Sub
        End If
        FormLoad.Dispose()

        ' Do Import...
        Dim FormImport As New FormImport
        FormImport.m_AppData = m_AppData
        ' The import form receives the same FormLoadParams variable that was handed to the load
        ' form.
        FormImport.m_Data = FormLoadParams
        FormImport.ShowDialog(Me)
        FormImport.Dispose()

        ' Refresh counts...
        Me.HELPER_RefreshGridCounts()
        Me.UpdateUI(0)
    End Sub

    ''' <summary>
    ''' Queries the member's polygons in the single checked county and shows them in
    ''' FormCountySelectionDetails.
    ''' </summary>
    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click

        ' Can only show details for one at a time...
        If (Me.ListViewCounty.CheckedItems.Count <> 1) Then
            Exit Sub
        End If
        Dim lvItem As ListViewItem = Me.ListViewCounty.CheckedItems(0)
        Dim drThis As DataRow = lvItem.Tag
        Dim szST As String = drThis("st")
        Dim szCO As String = drThis("co")

        ' Get details...
        Dim ds As DataSet = Nothing
        Dim sql As New System.Text.StringBuilder(1024)
        ' The batch returns two tables. The first holds the server's current time from GetDate(),
        ' and the second the member's polygons in this county with their birth and death values.
        sql.Append("SELECT GetDate() AS [now]; SELECT P.[st], P.[co], PM.[polygon], PM.[birth], PM.[death]")
        sql.Append(" FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)), [Polygons] P WITH (NOLOCK INDEX(polygon))")
        sql.AppendFormat(" WHERE P.[polygon] = PM.[polygon] AND P.[st] = '{0}' AND P.[co]='{1}'", szST.Replace("'", "''"), szCO.Replace("'", "''"))
        sql.AppendFormat(" AND PM.[member_id] = {0}", m_nMemberID)
        Try
            Me.Cursor = Cursors.WaitCursor
            ds = m_AppData.m_Lanletra.GetSqlDs(sql.ToString, False)
            If ds Is Nothing Then
                Throw New Exception("Communications Error")
            End If
            ' Anything other than exactly two tables is reported as incomplete data.
            If ds.Tables.Count <> 2 Then
                Throw New Exception("Incomplete Data Returned")
            End If
        Catch ex As Exception
            MsgBox(String.Format("Error Getting Selection Details:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Exclamation)
            ' Exit Sub inside Catch still runs Finally, so the cursor is restored.
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Display DS...
        Dim frm As New FormCountySelectionDetails
        frm.m_szMemberCode = m_szMemberCode
        frm.m_szCounty = lvItem.Text
        frm.m_DS_DETAILS = ds
        frm.ShowDialog(Me)
        frm.Dispose()
        ' The dataset is disposed only after the dialog closes, because the details form reads it
        ' while it is shown.
        ds.Dispose()
    End Sub

#End Region

End Class
