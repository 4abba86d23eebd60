Option Explicit On 

Public Class FormImport
    Inherits System.Windows.Forms.Form

    Public m_AppData As AppData = Nothing
    Public m_Data As FormLoadDataParams = Nothing
    Private m_bDataReady As Boolean = False

#Region "   INIT & UPDATE"

    ''' <summary>
    ''' m_Data and m_AppData must be assigned before the form is shown; they are used here without a
    ''' null check.
    ''' </summary>
    Private Sub FormImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '   INIT FORM TITLE:
        Me.Text = String.Format("{0}: {1}", m_Data.m_szMemberCode, m_Data.m_szCounty)

        '   GRIDLETS ENABLED ?
        If m_AppData.Gridlets = False Then
            ComboBoxGridlet.Enabled = False
            ComboBoxGridlet.Visible = False
        End If

        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        GroupBox1.Enabled = m_bDataReady
        If m_bDataReady = True Then
            Dim bEnablePOST As Boolean = False
            ' Index 0 is the "< Select >" placeholder, so POST needs a real grid column.
            If ComboBoxGrid.SelectedIndex > 0 Then bEnablePOST = True
            btnPOST.Enabled = bEnablePOST
        End If
    End Sub

#End Region

#Region "   SELECT INPUT FILE"

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        '   DEFAULT TO USING LAST PATH:
        Dim szDefaultPath As String = "C:\"
        If txtFilename.Text.Length > 0 Then
            ' The dialog opens in the folder of the current file name: D:\data\m.csv gives
            ' D:\data.
            If txtFilename.Text.IndexOf("\") > 0 Then
                szDefaultPath = txtFilename.Text.Substring(0, txtFilename.Text.LastIndexOf("\"))
            End If
        End If
        '   SELECT IMPORT FILE TO READ IN:
        Me.OpenFileDialog1.AddExtension = True
        Me.OpenFileDialog1.CheckFileExists = True
        Me.OpenFileDialog1.CheckPathExists = True
        Me.OpenFileDialog1.DefaultExt = "csv"
        Me.OpenFileDialog1.Filter = "ASCII Comma Seperated Values (*.CSV)|*.csv"
        Me.OpenFileDialog1.InitialDirectory = szDefaultPath
        ' Restores the process's current directory after the dialog closes.
        Me.OpenFileDialog1.RestoreDirectory = True
        If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtFilename.Text = OpenFileDialog1.FileName
        End If
    End Sub

#End Region

#Region "   LOAD DATA IN FILE"

    Private Sub btnLOAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLOAD.Click
        Dim szLine As String
        Dim szError As String
        Dim szColumnName As String
        Dim i As Integer

        ' Cleared first so that any early exit leaves the field selectors unusable.
        m_bDataReady = False

        '   LOAD FILE DATA FOR GRID SELECT
        '   CLEAR GRID OF CURRENT DATA
        '   IS INPUT FILENAME VALID ?
        Dim szInputFile As String = txtFilename.Text.Trim()
        If IO.File.Exists(szInputFile) = False Then
            MsgBox("Input File not found.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        '   ASSUME ALL LINES ARE CSV DATA:
        Dim bFirstLineHasFieldNames As Boolean = CheckBoxFirstLineFieldNames.Checked
        Dim reader As System.IO.StreamReader = Nothing
        Dim nCurrentInputLine As Integer = 0

        '   TEMP STORAGE TO HOLD CSV DATA:
        Dim ARR_FIELDS As New ArrayList(16)
        Dim ARR_VALUES As New ArrayList(16)
        Dim nDataRows As Integer = 0
        Dim nFieldCount As Integer = 0
        Dim nGridColumn As Integer = 0
        Dim nBirthColumn As Integer = 0
        Dim nDeathColumn As Integer = 0
        Dim nGridletColumn As Integer = 0

        Try
            '   OPEN FILE AND LOAD LINE BY LINE:
            reader = New System.IO.StreamReader(szInputFile)
            szLine = reader.ReadLine()
            ' Trimming makes a whitespace-only line empty, so it is skipped like a blank one.
            If Not szLine Is Nothing Then szLine = szLine.Trim()
            '   VALIDATED EACH DATA LINE RATHER THAN USING MSOFFICE....
            '   AS MSOFFICE ASSIGNS 'GENERAL' TYPE TO COLUMNS WITH MIXED DATA.........

            ListViewData.BeginUpdate()
            ListViewData.Columns.Clear()
            ListViewData.Items.Clear()
            LabelRowCount.Text = ""

            While Not szLine Is Nothing

                '   GET ANOTHER INPUT LINE:
                nCurrentInputLine += 1

                Dim bValidDataline As Boolean
                If szLine.Length > 0 Then
                    ' nCurrentInputLine also counts blank lines, so the line numbers in messages
                    ' match the file.
                    ' The first line that is not blank gives the fields; ARR_FIELDS is filled then.
                    If ARR_FIELDS.Count = 0 Then
                        If bFirstLineHasFieldNames = True Then
                            If PARSE_LINE_CSV(szLine, ARR_FIELDS, szError) = False Then
                                MsgBox(szError, MsgBoxStyle.Exclamation)
                                reader.Close()
                                Exit Sub
                            End If
                            nFieldCount = ARR_FIELDS.Count
                            bValidDataline = False
                        Else
                            '   NO NAMES IN FIRST ROW:
                            If PARSE_LINE_CSV(szLine, ARR_FIELDS, szError) = False Then
                                MsgBox(szError, MsgBoxStyle.Exclamation)
                                reader.Close()
                                Exit Sub
                            End If
                            nFieldCount = ARR_FIELDS.Count
                            '   CREATE GENERIC FIELD NAMES.....
                            ARR_FIELDS.Clear()
                            For i = 1 To nFieldCount
                                ARR_FIELDS.Add(String.Format("Field-{0}", i))
                            Next i
                            ' Without a header, the first line is parsed once for the field count
                            ' and again below as data.
                            bValidDataline = True
                        End If
                        '   CREATE COLUMNS:
                        For Each szColumnName In ARR_FIELDS
                            ListViewData.Columns.Add(szColumnName, 96, HorizontalAlignment.Left)
                        Next
                    Else
                        bValidDataline = True
                    End If

                    '   ADD ROW DATA
                    If bValidDataline = True Then

                        '   INITIALIZE DATA COLLECTION FOR LINE ITEMS:
                        ARR_VALUES.Clear()

                        '   PARSE AND DISPLAY THE DATA
                        If PARSE_LINE_CSV(szLine, ARR_VALUES, szError) = False Then
                            MsgBox(szError, MsgBoxStyle.Exclamation)
                            reader.Close()
                            Exit Sub
                        End If
                        '   MUST BE THE SAME CARDINALITY !
                        If (ARR_VALUES.Count <> ARR_FIELDS.Count) Then
                            MsgBox(String.Format("Invalid Data on line {0}:{1}{1}Found {2} fields, expected {3}", _
                                nCurrentInputLine, vbCrLf, ARR_VALUES.Count, ARR_FIELDS.Count), MsgBoxStyle.Exclamation)
                            reader.Close()
                            Exit Sub
                        End If
                        '   BUMP UP RECORD COUNTER:
                        nDataRows += 1

                        '   ADD LINE-ITEM RECORD:

                        '   vb.net sux.......!!!!!

                        Dim lvi As ListViewItem
                        ' The first value becomes the item text and the rest become subitems, so
                        ' SubItems(n) holds field n. The POST step indexes rows by that field
                        ' number.
                        lvi = ListViewData.Items.Add(ARR_VALUES.Item(0))
                        For i = 1 To ARR_VALUES.Count - 1
                            lvi.SubItems.Add(ARR_VALUES.Item(i))
                        Next i

                    End If
                End If
                '   NEXT LINE:
                szLine = reader.ReadLine()
                If Not szLine Is Nothing Then szLine = szLine.Trim()
            End While     '   WHILE MORE DATA

            '   VALID ROW COUNT ?
            If nDataRows = 0 Then
                MsgBox("No data rows found!", MsgBoxStyle.Information)
                reader.Close()
                Exit Sub
            End If

            '   AUTO-LENGTH ALL COLUMNS
            Dim col As ColumnHeader
            For Each col In ListViewData.Columns
                ' A width of -2 asks the list view to size the column automatically.
                col.Width = -2
            Next
            LabelRowCount.Text = String.Format("{0} Rows", nDataRows)

            '   INIT COLUMN SELECTOR BOXES
            m_bDataReady = True
            ' Index 0 of every selector is a placeholder and field k (counting from 1) sits at
            ' index k. POST subtracts one to get the field index.
            ComboBoxGrid.Items.Clear()
            ComboBoxGrid.Items.Add("< Select >")
            ComboBoxGridlet.Items.Clear()
            ComboBoxGridlet.Items.Add("< None >")
            ComboBoxBirth.Items.Clear()
            ComboBoxBirth.Items.Add("< NOW >")
            ComboBoxDeath.Items.Clear()
            ComboBoxDeath.Items.Add("< NEVER >")
            Dim nColumnCount As Integer = 0

            For Each szColumnName In ARR_FIELDS
                nColumnCount += 1
                ComboBoxGrid.Items.Add(szColumnName)
                ' The header match ignores case and keeps the first match. With generic Field-n
                ' names nothing matches, so the placeholder stays selected.
                If nGridColumn = 0 And szColumnName.ToLower() = "grid" Then
                    nGridColumn = nColumnCount
                End If
                ComboBoxBirth.Items.Add(szColumnName)
                If nBirthColumn = 0 And szColumnName.ToLower() = "birth" Then
                    nBirthColumn = nColumnCount
                End If
                ComboBoxDeath.Items.Add(szColumnName)
                If nDeathColumn = 0 And szColumnName.ToLower() = "death" Then
                    nDeathColumn = nColumnCount
                End If
                ' The gridlet selector is filled only when gridlets are on; otherwise it holds
                ' only the placeholder.
                If m_AppData.Gridlets Then
                    ComboBoxGridlet.Items.Add(szColumnName)
                    If nGridletColumn = 0 And szColumnName.ToLower() = "gridlet" Then
                        nGridletColumn = nColumnCount
                    End If
                End If
            Next

            '   PRESET DUMB DEFAULTS:
            ComboBoxGrid.SelectedIndex = nGridColumn
            ComboBoxBirth.SelectedIndex = nBirthColumn
            ComboBoxDeath.SelectedIndex = nDeathColumn
            If m_AppData.Gridlets Then
                ComboBoxGridlet.SelectedIndex = nGridletColumn
            End If

        Catch ex As Exception
            ' Exit Sub inside Catch still runs Finally, so the list is unfrozen and the reader
            ' closed.
            MsgBox(String.Format("Exception:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Exclamation)
            Exit Sub
        Finally
            ListViewData.EndUpdate()
            UpdateUI()
            ' Also reached after the early exits above. Closing the reader a second time is
            ' harmless.
            If Not reader Is Nothing Then reader.Close()
        End Try

    End Sub

    '   GENERATE ARRAYLIST OF ALL VALID FIELDS FOUND IN INPUT LINE
    Private Function PARSE_LINE_CSV(ByVal szLine As String, ByRef ARR_FIELDS As ArrayList, ByRef szError As String) As Boolean

        ' Splits one line into trimmed fields. A leading quote, apostrophe or hash opens a quoted
        ' field, and any of the three closes it, so commas inside survive: "a,b",c gives a,b and
        ' c. Fields are appended, so the caller must pass a cleared list.
        Dim bInStringConstant As Boolean
        Dim bHasQuoteChars As Boolean
        Dim bQuoteClosed As Boolean = False
        Dim c As Char
        Dim FieldBuffer As New System.Text.StringBuilder(1024)
        '   ASSUME NO FUNNY QUOTE MARKS:
        bHasQuoteChars = False
        '   ASSUME NOT IN STRING UNTIL CONFIRMED OTHERWISE:
        bInStringConstant = False

        '   FOR EACH CHARACTER IN STRING:
        For Each c In szLine

            '   WHAT TO FIRST CHARACTER ?
            If bInStringConstant = False Then
                '   SURE... LOOKS LIKE CHARACTER DATA...
                bInStringConstant = True
                ' ASSUME NO FUNNY QUOTE MARKS:
                bHasQuoteChars = False

                '   CHECK FOR TICK-MARKS SURROUNDING FIELD VALUES:
                If (c = """"c) Or (c = "'"c) Or (c = "#"c) Then
                    bHasQuoteChars = True
                Else
                    ' A space at the start of a field is skipped. A comma there ends an empty
                    ' field, so a,,b gives three fields, unless it is the one after a closing quote.
                    If (c = ","c) Or (c = " "c) Then
                        '   BLANK FIELD VALUE OR EXTRA DELIMITER....
                        If (c = ","c) And (bQuoteClosed = False) Then ARR_FIELDS.Add("")
                        If (c = ","c) Then bQuoteClosed = False
                        bInStringConstant = False
                    Else
                        '   NO MARKS, JUST APPEND CHARACTER
                        FieldBuffer.Append(c)
                    End If
                End If

            Else
                '   WE'RE IN A STRING CONSTANT, IS IT PARSED WITH TICK-MARKS ?
                If bHasQuoteChars = True Then
                    '   IGNORE DELIMITER COMMAS UNTIL END OF STRING
                    If (c = """"c) Or (c = "'"c) Or (c = "#"c) Then
                        '   END OF FIELD VALUE
                        bHasQuoteChars = False
                        '   SAVE FIELD VALUE:
                        ARR_FIELDS.Add(FieldBuffer.ToString().Trim())
                        '   RESET TEMP BUFFER:
                        FieldBuffer.Length = 0
                        ' The comma after a closing quote is read as the first character of the
                        ' next field and skipped by the branch above.
                        bQuoteClosed = True
                        bInStringConstant = False
                    Else
                        '   NO ENDING DELIMITER YET, ADD CHARACTER TO BUFFER:
                        FieldBuffer.Append(c)
                    End If
                Else
                    '   NOT PARSED AS STRING SO LOOK FOR DELIMITER COMMA
                    If (c = ","c) Then
                        '   END OF CURRENT FIELD:
                        ARR_FIELDS.Add(FieldBuffer.ToString().Trim())
                        FieldBuffer.Length = 0
                        bInStringConstant = False
                    Else
                        '   APPEND CHARACTER TO FIELD
                        FieldBuffer.Append(c)
                    End If
                End If
            End If

        Next c

        '   PRESERVE TRAILING FIELD (EMPTY AFTER A TRAILING COMMA):
        If (FieldBuffer.Length > 0) Or szLine.EndsWith(",") Then
            '   DO NOT FORGET LAST FIELD PASSED UNTERMINATED DUE TO NO TRAILING COMMA
            ARR_FIELDS.Add(FieldBuffer.ToString().Trim())
        End If

        '   MUST HAV A VALID ARRAY OF FIELD NAMES:
        If ARR_FIELDS.Count = 0 Then
            szError = "No field names found."
            Return False
        End If

        '   SHALL WE CONTINUE, INQUIRING MINDS ?
        '   YES ! GOOD JOB!!!!
        '   WAIT UNTIL WE GET A PASS AT THE DATA!
        Return True
    End Function

#End Region

#Region "   POST GRIDS"

    Private Sub CheckBoxFirstLineFieldNames_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxFirstLineFieldNames.CheckedChanged
        ' Changing the header option alters how the first line is split, so the file is reloaded.
        ' With no file name set, this shows the not-found message.
        Call btnLOAD_Click(Nothing, Nothing)
    End Sub

    Private Sub ComboBoxGrid_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGrid.SelectedIndexChanged
        UpdateUI()
    End Sub


    Private Sub btnPOST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPOST.Click

        Dim dtBirth As DateTime
        Dim dtDeath As DateTime
        Dim nGridlet As Integer

        '   MAP COLUMNS SELECTED:
        Dim nBirthColumn As Integer = -1
        Dim nDeathColumn As Integer = -1
        Dim nGridletColumn As Integer = -1

        '   INIT LOG VARIABLES:
        Dim nModified As Integer = 0
        Dim nAdded As Integer = 0
        Dim nValid As Integer = 0
        Dim nInvalid As Integer = 0

        ' POST is enabled only when a grid column is selected, so this index is never negative.
        Dim nGridColumn As Integer = ComboBoxGrid.SelectedIndex - 1
        If ComboBoxBirth.SelectedIndex > 0 Then
            nBirthColumn = ComboBoxBirth.SelectedIndex - 1
        Else
            '   ALL GRIDS ARE BORN NOW
            dtBirth = Now()
        End If
        If ComboBoxDeath.SelectedIndex > 0 Then
            nDeathColumn = ComboBoxDeath.SelectedIndex - 1
        Else
            '   ALL GRIDS DIE EVENTUALLY....
            dtDeath = New DateTime(2050, 1, 1, 15, 0, 0)
        End If
        If m_AppData.Gridlets Then
            If ComboBoxGridlet.SelectedIndex > 0 Then
                nGridletColumn = ComboBoxGridlet.SelectedIndex - 1
            Else
                '   GRIDLET INFO NOT AVAILABLE
                nGridlet = 255
            End If
        Else
            '   GRIDLETS NOT ENABLED FOR THIS DEPARTMENT
            nGridlet = 255
        End If

        '   POST NEW DATA:
        m_Data.m_MemberGrids.Clear()
        Dim GS As GridSelection
        Dim GS_New As GridSelection
        Dim entry As DictionaryEntry
        For Each entry In m_Data.m_MemberGridsUnmodified
            GS = entry.Value
            GS_New = New GridSelection(GS.m_szName, GS.m_nGridlet, False, _
                GS.m_dtBirth, GS.m_dtDeath, GS.m_szRemarks)
            m_Data.m_MemberGrids.Add(GS_New.HashKey, GS_New)
        Next

        '   LOOK AT LOADED GRIDS LINE BY LINE AND RUN-CHECK DATA:

        Dim lvi As ListViewItem
        For Each lvi In ListViewData.Items

            '   GRIDSELECTION:
            Dim szGridName As String = lvi.SubItems(nGridColumn).Text

            '   CONVERT BIRTH & DEATH FIELDS INTO TRUE DATETIME DATATYPE:
            Try
                '   USE FIELD OR DEFAULT VALUES ?
                If nBirthColumn >= 0 Then dtBirth = DateTime.Parse(lvi.SubItems(nBirthColumn).Text)
                If nDeathColumn >= 0 Then dtDeath = DateTime.Parse(lvi.SubItems(nDeathColumn).Text)
            Catch ex As Exception
                Dim szBirthText As String = ""
                Dim szDeathText As String = ""
                If nBirthColumn >= 0 Then szBirthText = lvi.SubItems(nBirthColumn).Text
                If nDeathColumn >= 0 Then szDeathText = lvi.SubItems(nDeathColumn).Text
                Dim szMsg As String = String.Format("Grid {0}:{1}{1}Could not parse Birth/Death time:{1}{1}BIRTH: {2}{1}DEATH:{3}", _
                    szGridName, vbCrLf, szBirthText, szDeathText)
                MsgBox(szMsg, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try

            '   DOES BIRTH PRECEDE DEATH ?
            If (dtBirth > dtDeath) Then
                Dim szMsg As String = String.Format("Grid {0}:{1}{1}Grid birth value is after the death value.", _
                    szGridName, vbCrLf)
                MsgBox(szMsg, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '   GET FOR GRIDLET:
            If m_AppData.Gridlets Then
                '   DETERMINE GRIDLET NUMBER:
                nGridlet = 255
                If nGridletColumn >= 0 Then
                    '   READ A GRIDLET NUMBER FIELD INCLUDED:
                    Try
                        nGridlet = Integer.Parse(lvi.SubItems(nGridletColumn).Text)
                    Catch ex As Exception
                        Dim szMsg As String = String.Format("Grid {0}:{1}{1}Could not parse Gridlet value:{1}{1}Gridlet: {2}", _
                            szGridName, vbCrLf, lvi.SubItems(nGridletColumn).Text)
                        MsgBox(szMsg, MsgBoxStyle.Exclamation)
                        Exit Sub
                    End Try
                Else
                    '   ALLOW FOR GRID CONTAINING GRIDLET SPEC:
                    Dim nDash As Integer = szGridName.LastIndexOf("-")
                    If nDash > 0 Then
                        Try
                            nGridlet = Integer.Parse(szGridName.Substring(nDash + 1))
                            szGridName = szGridName.Substring(0, nDash)
                        Catch ex As Exception
                            Dim szMsg As String = String.Format("Grid {0}:{1}{1}Could not parse Gridlet value from name.", szGridName, vbCrLf)
                            MsgBox(szMsg, MsgBoxStyle.Exclamation)
                            Exit Sub
                        End Try
                    End If
                End If
            End If           '   GRIDLTS EANBLED

            '   GRIDLET IN RANGE ?
            If (nGridlet < 0) Or ((nGridlet > 44) And (nGridlet <> 255)) Then
                Dim szGridletText As String = nGridlet.ToString()
                If nGridletColumn >= 0 Then szGridletText = lvi.SubItems(nGridletColumn).Text
                Dim szMsg As String = String.Format("Grid {0}:{1}{1}Invalid Gridlet value:{1}{1}Gridlet: {2}", _
                    szGridName, vbCrLf, szGridletText)
                MsgBox(szMsg, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            '   CHECK DATA VALIDITY:
            If m_Data.m_CountyGrids.ContainsKey(szGridName) = True Then
                '   WE HAVE A VALID GRID FOR COUNTY:
                nValid += 1
                ' Member grids are keyed by HashKey, which carries the gridlet ("SJ1A-12").
                Dim szKey As String = New GridSelection(szGridName, nGridlet, False, dtBirth, dtDeath, "").HashKey
                If m_Data.m_MemberGrids.ContainsKey(szKey) = True Then
                    '   GRID EXISTS IN MEMBER TABLE, UPDATE IT:
                    nModified += 1    '   UPDATEs
                    GS = CType(m_Data.m_MemberGrids.Item(szKey), GridSelection)
                    '   UPDATE GRID MEMBERSHIP INFO:
                    GS.m_dtBirth = dtBirth
                    GS.m_dtDeath = dtDeath
                    '   NOT UPDATING GRIDLET....
                    GS.m_bModified = True
                Else
                    '   MAKE A NEW GRID SELECTION
                    nAdded += 1       '   INSERTS
                    ' SET NEW SELECTION:
                    GS = New GridSelection(szGridName, nGridlet, True, dtBirth, dtDeath, "")
                    m_Data.m_MemberGrids.Add(GS.HashKey, GS)
                End If
            Else
                ' An invalid grid is counted and not posted. Cancel stops the import with the
                ' member list partly updated; the next POST rebuilds it.
                nInvalid += 1
                Dim szMsg As String = String.Format("Invalid Grid Detected:{0}{0}{1}{0}{0}Continue?", vbCrLf, szGridName)
                If MsgBox(szMsg, MsgBoxStyle.OKCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub
            End If                        '   INVALID GRID NAME FOR COUNTY:

        Next    '   EACH DATA ROW imported from data file:

        '   OK, WE HAVE SEEN ALL THE GRIDS THAT ARE PRESENT IN INPUT FILE
        '   AVAILABLE FROM SOURCE FOR MEMBER:

        If nInvalid > 0 Then
            Dim szMsg As String = String.Format("Ready to Post Grids{0}{0}There are {1} of {2} invalid grids detected{0}which will not be posted.{0}{0}Continue?", vbCrLf, nInvalid, ListViewData.Items.Count)
            If MsgBox(szMsg, MsgBoxStyle.OKCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub
        End If

        '   UPDATE GRIDS TO INSERT OR UPDATE:
        If MsgBox(String.Format("CONFIRM POST{0}{0}There a total of {1} grids to be imported.{0}There are {2} invalid grids.{0}There are {3} grids that will be updated.{0}There are {4} grids that will be added.{0}{0}Continue?", vbCrLf, ListViewData.Items.Count, nInvalid, nModified, nAdded), MsgBoxStyle.OKCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Exit Sub

        '   SOUND GOOD TO ME...
        '   FIRE UP THE QUICK-POST AND POST THE GRIDS....
        Dim qmpg As New QuickMapPostGrids
        qmpg.m_Data = m_Data
        qmpg.ShowDialog(Me)
        qmpg.Dispose()

        Me.Close()

    End Sub


    '   PHOOOOEEEEY!
#End Region

End Class         '   IMPORTER
