' Lets the user re-date the member grids in m_Data.m_MemberGrids as groups. Each ListView row is
' one distinct effective/expires pair with its grid count, and columns 2 and 3 hold the pending
' new dates. The modify dialog writes those pending dates into the selected rows, and confirmed
' closing with OK copies them into the GridSelection objects. The key "<birth>,<death>" is built
' the same way in three methods, so they must stay in step, and m_Data and m_GS_EffectiveNow must
' be set before Load.
Partial Public Class FormGridManage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Membership Grids
    Public m_Data As FormLoadDataParams = Nothing
    ''' <summary>
    ''' A grid whose birth equals this exact value shows as "&lt;Effective Now&gt;" instead of a
    ''' date, and a new effective date of "now" writes this value back.
    ''' </summary>
    Public m_GS_EffectiveNow As DateTime

    ''' <summary>
    ''' Columns must exist before rows add subitems, and UpdateUI runs last so OK starts disabled
    ''' while every row reads "&lt;No Change&gt;".
    ''' </summary>
    Private Sub FormGridManage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitControls()
        Call InitControlData()
        Call UpdateUI()
    End Sub

    Private Sub UpdateUI()

        ' Modify needs at least one selected row, because its result is applied to each selected
        ' row.
        btnModify.Enabled = (Me.ListView_Effective.SelectedItems.Count > 0)

        Dim bAtLeastOneModification As Boolean = False
        Dim lvi As ListViewItem
        For Each lvi In Me.ListView_Effective.Items
            ' Subitems 2 and 3 are the new effective and new expires columns, and any text other
            ' than the placeholder marks a pending change.
            If (lvi.SubItems(2).Text <> "<No Change>") Or (lvi.SubItems(3).Text <> "<No Change>") Then
                bAtLeastOneModification = True
                Exit For
            End If
        Next

        btnOK.Enabled = bAtLeastOneModification


    End Sub

    Private Sub InitControls()

        Me.ListView_Effective.Columns.Add("Effective Date", 80, HorizontalAlignment.Left)
        Me.ListView_Effective.Columns.Add("Expires Date", 80, HorizontalAlignment.Left)
        Me.ListView_Effective.Columns.Add("New Effective Date", 80, HorizontalAlignment.Left)
        Me.ListView_Effective.Columns.Add("New Expires Date", 80, HorizontalAlignment.Left)
        Me.ListView_Effective.Columns.Add("Grids", 80, HorizontalAlignment.Left)

    End Sub

    Private Sub InitControlData()

        'Build ArrayList of all effective,expires date combinations, in memory.
        Dim al As New ArrayList(64)
        ' A null m_Data throws here when the form loads.
        For Each de As DictionaryEntry In Me.m_Data.m_MemberGrids
            Dim GS As GridSelection = DirectCast(de.Value, GridSelection)
            Dim szBIRTH As String
            If (GS.m_dtBirth = Me.m_GS_EffectiveNow) Then
                szBIRTH = "<Effective Now>"
            Else
                szBIRTH = GS.m_dtBirth.ToString("yyyy-MM-dd")
            End If
            Dim szDEATH As String
            ' Any expiry year of 2050 or later counts as never expiring, which matches the
            ' 2050-01-01 value MAKE_MODIFICATIONS writes. For example, 2050-01-01 shows "<Never
            ' Expires>" and 2049-12-31 shows "2049-12-31".
            If (GS.m_dtDeath.Year >= 2050) Then
                szDEATH = "<Never Expires>"
            Else
                szDEATH = GS.m_dtDeath.ToString("yyyy-MM-dd")
            End If
            Dim key As String = String.Format("{0},{1}", szBIRTH, szDEATH)
            ' Grids sharing a date pair collapse into one key, so each row stands for a group.
            If (al.Contains(key) = False) Then
                al.Add(key)
            End If
        Next
        ' Keys sort as strings, and yyyy-MM-dd dates sort chronologically among themselves.
        al.Sort()

        'Adding (key pairs) to listview.
        'Note: From here (above) on ... all strings read as: string = "E,EE" pairs
        'Below we split the string back into two pieces ... [0] and [1] ... and display
        'each pair as one row with two columns on the listview.
        For Each key As String In al
            ' Neither piece can hold a comma, because both are a yyyy-MM-dd date or a placeholder,
            ' so the split always yields exactly two pieces.
            Dim pieces() As String = key.Split(",")
            Dim lvi As ListViewItem = Me.ListView_Effective.Items.Add(pieces(0))
            lvi.SubItems.Add(pieces(1))
            lvi.SubItems.Add("<No Change>")
            lvi.SubItems.Add("<No Change>")
            lvi.SubItems.Add(Me.COUNT_GRIDS_BY_DATE(pieces(0), pieces(1)).ToString)
            ' MAKE_MODIFICATIONS matches grids against this unchanged key, not against the
            ' displayed columns.
            lvi.Tag = key 'Save the origional effective/expire date key in the lvi tag field.
        Next

        Dim col As ColumnHeader
        For Each col In Me.ListView_Effective.Columns
            ' A width of -2 makes the ListView size each column to fit its header text.
            col.Width = -2
        Next

    End Sub

    ''' <summary>
    ''' Counts the grids whose key, rebuilt exactly as in InitControlData, equals the row's key; the
    ''' ByRef arguments are not changed.
    ''' </summary>
    Private Function COUNT_GRIDS_BY_DATE(ByRef szBIRTH As String, ByRef szDEATH As String) As Integer
        Dim n As Integer = 0
        Dim szBIRTH2 As String
        Dim szDEATH2 As String
        Dim key As String = String.Format("{0},{1}", szBIRTH, szDEATH)
        For Each de As DictionaryEntry In Me.m_Data.m_MemberGrids
            Dim GS As GridSelection = DirectCast(de.Value, GridSelection)


            If (GS.m_dtBirth = Me.m_GS_EffectiveNow) Then
                szBIRTH2 = "<Effective Now>"
            Else
                szBIRTH2 = GS.m_dtBirth.ToString("yyyy-MM-dd")
            End If
            If (GS.m_dtDeath.Year >= 2050) Then
                szDEATH2 = "<Never Expires>"
            Else
                szDEATH2 = GS.m_dtDeath.ToString("yyyy-MM-dd")
            End If
            Dim key2 As String = String.Format("{0},{1}", szBIRTH2, szDEATH2)
            If (key2 = key) Then
                n += 1
            End If
        Next
        Return n
    End Function

    ''' <summary>
    ''' Passes the row's four displayed strings, trimmed, to SetAttributes, which turns the text
    ''' back into dates and flags.
    ''' </summary>
    Private Sub HELPER_LVI_TO_MOD(ByRef LVI As ListViewItem, ByRef MODS As SelectionAttributeModification)

        Dim szEFF As String = LVI.SubItems(0).Text.Trim
        Dim szEXP As String = LVI.SubItems(1).Text.Trim
        Dim szNEF As String = LVI.SubItems(2).Text.Trim
        Dim szNEX As String = LVI.SubItems(3).Text.Trim

        MODS.SetAttributes(szEFF, szEXP, szNEF, szNEX)

    End Sub

    Private Sub HELPER_MOD_TO_LVI(ByRef MODS As SelectionAttributeModification, ByRef LVI As ListViewItem)

        ' These start as placeholders, so the row keeps its "<No Change>" text unless
        ' GetAttributes supplies other values.
        Dim szNEF As String = "<No Change>"
        Dim szNEX As String = "<No Change>"
        MODS.GetAttributes(szNEF, szNEX)

        LVI.SubItems(2).Text = szNEF
        LVI.SubItems(3).Text = szNEX

    End Sub

    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click

        Dim mod0 As SelectionAttributeModification = Nothing 'template values

        ' The dialog is pre-filled only when exactly one row is selected; with several rows it
        ' opens with fresh values.
        If (Me.ListView_Effective.SelectedItems.Count = 1) Then
            Dim lviSelected As ListViewItem = Me.ListView_Effective.SelectedItems(0)
            mod0 = New SelectionAttributeModification(Me.m_GS_EffectiveNow)  'template values
            Call Me.HELPER_LVI_TO_MOD(lviSelected, mod0)
        End If

        Dim FGMM As FormGridManageModify = New FormGridManageModify
        FGMM.m_Mod = New SelectionAttributeModification(Me.m_GS_EffectiveNow)
        If (mod0 IsNot Nothing) Then
            FGMM.m_Mod.CopyFrom(mod0)
        End If

        ' The one dialog result is copied into every selected row, and Cancel leaves all rows
        ' untouched.
        If (FGMM.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            Dim lvi As ListViewItem
            For Each lvi In Me.ListView_Effective.SelectedItems
                Me.HELPER_MOD_TO_LVI(FGMM.m_Mod, lvi)
            Next
        End If
        ' Dispose comes only after m_Mod has been read into the rows.
        FGMM.Dispose()
        FGMM = Nothing

        ' Refreshes OK, since the rows may now carry changes.
        Call UpdateUI()

    End Sub

    Private Sub ListView_Effective_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_Effective.SelectedIndexChanged
        Call UpdateUI()
    End Sub

    Private Sub FormGridManage_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Grids are only changed on an OK close, so any other way of closing discards the pending
        ' rows.
        If (Me.DialogResult <> System.Windows.Forms.DialogResult.OK) Then
            Exit Sub
        End If
        If (MsgBox("Please confirm you would like to effect the modifications.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm Operation") = MsgBoxResult.No) Then
            ' Cancelling the close keeps the form open with its pending rows intact.
            e.Cancel = True
            Exit Sub
        End If

        Dim nModifiedGrids As Integer = Me.MAKE_MODIFICATIONS()
        MsgBox(String.Format("OK: {0} grids were affected by the modification.", nModifiedGrids), MsgBoxStyle.Information, "Changes Made")

    End Sub

    Private Function MAKE_MODIFICATIONS() As Integer
        'So we have multiple polys now attached to possible ONE grid, 
        'prior to modifications...
        'This routine will stip out any grids / match key and replace it with
        'a new single grid set according to modifications made...
        'Return number of grids affected.


        Dim ModGS As New SelectionAttributeModification(Me.m_GS_EffectiveNow)

        ' Counts distinct grids changed, not rows.
        Dim nModifiedGrids As Integer = 0
        ' Grids already changed by an earlier row, which may now match a later row's key.
        Dim htChanged As New Hashtable
        Dim lvi As ListViewItem
        For Each lvi In Me.ListView_Effective.Items

            ' The same object is refilled from each row in turn.
            Call Me.HELPER_LVI_TO_MOD(lvi, ModGS)

            If (ModGS.m_bSetNewEffectiveDate = False) And (ModGS.m_bSetNewExpiresDate = False) Then
                'Do nothing: no changes for this group of polygons.

            Else
                'POTENTIAL CHANGES:
                Dim szOLD_EFFECTIVE_LOOKUP As String = lvi.Tag '(Origional grids associated with this key)
                ' Each grid's key is rebuilt from its current dates. A grid moved by an earlier
                ' row could then match a later row's key: if row A changes 2020-01-01 to
                ' 2021-01-01, its grids now read "2021-01-01,<Never Expires>" and would match row
                ' B with that key, but htChanged skips them.
                For Each deSearch As DictionaryEntry In Me.m_Data.m_MemberGrids
                    Dim gs As GridSelection = CType(deSearch.Value, GridSelection)
                    Dim szBIRTH As String
                    If (gs.m_dtBirth = Me.m_GS_EffectiveNow) Then
                        szBIRTH = "<Effective Now>"
                    Else
                        szBIRTH = gs.m_dtBirth.ToString("yyyy-MM-dd")
                    End If
                    Dim szDEATH As String
                    If (gs.m_dtDeath.Year >= 2050) Then
                        szDEATH = "<Never Expires>"
                    Else
                        szDEATH = gs.m_dtDeath.ToString("yyyy-MM-dd")
                    End If
                    Dim szGRID_EFFECTIVE_ATTRIBUTES As String = String.Format("{0},{1}", szBIRTH, szDEATH)
                    If (szOLD_EFFECTIVE_LOOKUP = szGRID_EFFECTIVE_ATTRIBUTES) And (htChanged.ContainsKey(gs) = False) Then
                        'POTENTIAL CHANGE ON THIS KEY:
                        Dim b_PotentialChanges As Boolean = False
                        If (ModGS.m_bSetNewEffectiveDate) Then
                            If (ModGS.m_bNewEffectiveDateIsNow) Then
                                ' Writing the form's own "now" value makes the grid read as
                                ' "<Effective Now>" again.
                                gs.m_dtBirth = m_GS_EffectiveNow
                                gs.m_bModified = True
                            Else
                                gs.m_dtBirth = ModGS.m_dtNewEffectiveDate
                                gs.m_bModified = True
                            End If
                            b_PotentialChanges = True
                        End If
                        If (ModGS.m_bSetNewExpiresDate) Then
                            If (ModGS.m_bNewExpiresDateIsNever) Then
                                ' Any year of 2050 or later is read back as never expiring.
                                gs.m_dtDeath = New DateTime(2050, 1, 1, 1, 1, 1)
                                gs.m_bModified = True
                            Else
                                gs.m_dtDeath = ModGS.m_dtNewExpiresDate
                                gs.m_bModified = True
                            End If
                            b_PotentialChanges = True
                        End If

                        ' A grid is counted and marked once, and the htChanged check keeps later
                        ' rows from touching it again.
                        If (b_PotentialChanges = True) Then
                            nModifiedGrids += 1
                            htChanged(gs) = True
                        End If
                    End If
                Next

            End If

        Next

        ' The confirmation message in the Closing handler reports this count.
        Return nModifiedGrids
    End Function


End Class
