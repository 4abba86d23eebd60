' Collects export options on this form and, when it closes with OK, writes one CSV file of grid
' names per county listed in m_COUNTIES. The caller must set m_AppData, m_szMemberCode,
' m_nMemberID and m_COUNTIES before the form is shown. The Closing handler copies the check boxes,
' filename and folder into the private fields, checks them, then calls EXPORT_COUNTY for each
' county row. EXPORT_COUNTY reads those fields to build the query, filter rows by birth and death
' dates, and choose the output columns.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Data
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.IO

Partial Public Class FormExport

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Filled by the caller. Each m_COUNTIES element is read as a DataRow with "st", "co" and
    ''' "county" columns.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    Public m_szMemberCode As String
    Public m_nMemberID As Integer
    Public m_COUNTIES As ArrayList = Nothing
    ''' <summary>
    ''' Copied from the controls in FormExport_Closing, before any EXPORT_COUNTY call reads them.
    ''' </summary>
    Private m_bActive As Boolean
    Private m_bExpired As Boolean
    Private m_bFuture As Boolean
    Private m_bOutput_FIPS As Boolean
    Private m_bOutput_BirthDeath As Boolean
    Private m_szFilename As String
    Private m_szFolder As String

    Private Sub FormExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oToday As Date = Now()

        ' The D2 and D4 formats zero-pad the parts, so month 3 is written as "03".
        txtFilename.Text = String.Format("GRIDS_{0}_{1:D4}{2:D2}{3:D2}", _
                                         m_szMemberCode, oToday.Year, oToday.Month, oToday.Day)

        ' When C:\TEMP is missing the folder stays blank, and Closing refuses to close until the
        ' user supplies one.
        If System.IO.Directory.Exists("C:\TEMP") Then
            txtFolder.Text = "C:\TEMP"
        End If

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Opens the dialog at whatever folder is currently typed in.
        Me.FolderBrowserDialog1.SelectedPath = Me.txtFolder.Text
        If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Every validation failure sets e.Cancel, so the form stays open and the user can correct the
    ''' input.
    ''' </summary>
    Private Sub FormExport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim oRow As DataRow
        Dim szST As String
        Dim szCO As String
        Dim szCounty As String
        Dim nRVal As Integer
        Dim nTotGrids As Integer
        Dim nTotCounties As Integer

        ' Bail if they didn't click on the OK button
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            Return
        End If

        m_bExpired = Me.CheckBoxExpired.Checked
        m_bActive = Me.CheckBoxActive.Checked
        m_bFuture = Me.CheckBoxFuture.Checked
        m_bOutput_FIPS = Me.CheckBoxOutputFIPS.Checked
        m_bOutput_BirthDeath = Me.CheckBoxOutputBirthDeath.Checked

        m_szFilename = Me.txtFilename.Text.Trim()
        m_szFolder = Me.txtFolder.Text.Trim()
        ' The extension is stripped because EXPORT_COUNTY appends its own ".CSV". The check
        ' ignores case, so "Report.CSV" becomes "Report".
        If m_szFilename.ToLower().EndsWith(".csv") Then
            m_szFilename = m_szFilename.Substring(0, m_szFilename.Length - 4)
        End If

        ' Validate output filename and folder names
        If m_szFilename.Length = 0 Then
            MsgBox("Output Filename not specified.", MsgBoxStyle.Information)
            e.Cancel = True
            Return
        End If
        If m_szFolder.Length = 0 Then
            MsgBox("Output Folder not specified.", MsgBoxStyle.Information)
            e.Cancel = True
            Return
        End If
        If System.IO.Directory.Exists(m_szFolder) = False Then
            MsgBox("Output Folder doesn't exist.", MsgBoxStyle.Exclamation)
            e.Cancel = True
            Return
        End If

        ' Process 
        Me.Cursor = Cursors.WaitCursor

        ' A county with zero grids still counts in nTotCounties and raises a warning. A -1 result
        ' means EXPORT_COUNTY already reported an error, and it is left out of both totals.
        nTotGrids = 0
        nTotCounties = 0
        Try
            ' Each element is cast to DataRow. An exception here is caught below and ends the loop
            ' early.
            For Each oRow In m_COUNTIES
                szST = CType(oRow.Item("st"), String)
                szCO = CType(oRow.Item("co"), String)
                szCounty = AppData.FixCountyName(CType(oRow.Item("county"), String))

                nRVal = Me.EXPORT_COUNTY(szST, szCO, szCounty)
                If nRVal = 0 Then
                    nTotCounties = nTotCounties + 1
                    MsgBox(String.Format("Warning: No grids were exported for {0}{1} ({2})", szST, szCO, szCounty), MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
                ElseIf nRVal > 0 Then
                    nTotGrids = nTotGrids + nRVal
                    nTotCounties = nTotCounties + 1
                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Shown even after an exception, using the totals reached up to that point.
        MsgBox(String.Format("Finished: Exported {0} grids across {1} counties.", nTotGrids, nTotCounties), MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Returns the number of grid rows written. It returns 0 after deleting the file when no row
    ''' passes the filters, and -1 after showing a message on any exception.
    ''' </summary>
    Private Function EXPORT_COUNTY(ByVal szST As String, ByVal szCO As String, ByVal szCounty As String) As Integer
        Dim sb As StringBuilder
        Dim oDs As DataSet
        Dim oStream As System.IO.StreamWriter
        Dim nNumGridsCounted As Integer
        Dim oRow As DataRow
        Dim szFilename As String
        Dim bStreamOpened As Boolean
        Dim dtBirth As Date
        Dim dtDeath As Date
        Dim bOutputThisGrid As Boolean

        ' Get filename
        If m_szFilename.EndsWith("_") Then
            ' With folder C:\TEMP\, base GRIDS_X_ and county Foo, the formatted
            ' "C:\TEMP\\GRIDS_X_Foo.CSV" collapses to "C:\TEMP\GRIDS_X_Foo.CSV". A base without a
            ' trailing underscore gets one inserted.
            szFilename = String.Format("{0}\{1}{2}.CSV", m_szFolder, Me.m_szFilename, szCounty).Replace("\\", "\")
        Else
            szFilename = String.Format("{0}\{1}_{2}.CSV", m_szFolder, Me.m_szFilename, szCounty).Replace("\\", "\")
        End If
        ' A network share's leading "\\" (\\server\share) was made one by the Replace; it is put back.
        If m_szFolder.StartsWith("\\") Then szFilename = "\" & szFilename

        ' Prepare SQL
        sb = New StringBuilder(1024)
        sb.Append("SELECT P.[name], PM.[birth], PM.[death]")
        sb.Append(" FROM [Polygon_Members] PM WITH (NOLOCK INDEX(member_id)), [Polygons] P WITH (NOLOCK INDEX(polygon))")
        ' The state and county codes are embedded as literals after their apostrophes are doubled.
        ' The member ID is an Integer, so it is formatted directly.
        sb.AppendFormat(" WHERE P.[polygon] = PM.[polygon] AND P.[st] = '{0}' AND P.[co]='{1}'", SqlQuote(szST), SqlQuote(szCO))
        sb.AppendFormat(" AND PM.[member_id] = {0}", m_nMemberID)

        oDs = Nothing
        bStreamOpened = False
        nNumGridsCounted = 0
        Try
            ' Get grids
            oDs = Me.m_AppData.m_Lanletra.GetSqlDs(sb.ToString(), False)

            If oDs Is Nothing Then
                Throw New Exception("Error communicating with server.")
            End If
            If oDs.Tables.Count <> 1 Then
                Throw New Exception("Server returned an invalid result set.")
            End If

            ' Open file
            oStream = New StreamWriter(szFilename)
            bStreamOpened = True

            ' Output header row
            sb.Length = 0
            ' The header must add its optional columns under the same flags as the data rows
            ' below, so the columns stay aligned.
            sb.Append("""grid""")
            If m_bOutput_FIPS Then
                sb.Append(",""FIPS""")
            End If
            If m_bOutput_BirthDeath Then
                sb.Append(",""birth"",""death""")
            End If
            oStream.WriteLine(sb.ToString())

            ' Output rows
            For Each oRow In oDs.Tables(0).Rows
                ' A null birth or death value makes CType throw, which fails the whole county with
                ' -1.
                dtBirth = CType(oRow("birth"), Date)
                dtDeath = CType(oRow("death"), Date)

                bOutputThisGrid = False
                ' A grid matching several checked categories is still written only once. The
                ' comparisons are strict, so a date exactly equal to Now() matches none of them.
                ' With no box checked, every county's file is deleted and a warning is shown for
                ' each.
                If m_bActive = True AndAlso (dtBirth < Now() And dtDeath > Now()) Then
                    bOutputThisGrid = True
                End If
                If m_bFuture = True AndAlso dtBirth > Now() Then
                    bOutputThisGrid = True
                End If
                If m_bExpired = True AndAlso dtDeath < Now() Then
                    bOutputThisGrid = True
                End If
                If bOutputThisGrid = True Then
                    sb.Length = 0
                    sb.AppendFormat("""{0}""", oRow("name"))
                    If m_bOutput_FIPS Then
                        ' The code joins state and county codes directly: st "06" with co "037"
                        ' gives "06037".
                        sb.AppendFormat(",""{0}{1}""", szST, szCO)
                    End If
                    If m_bOutput_BirthDeath Then
                        ' "g" is the general short date and time pattern of the current culture.
                        sb.AppendFormat(",""{0}"",""{1}""", dtBirth.ToString("g"), dtDeath.ToString("g"))
                    End If
                    oStream.WriteLine(sb.ToString())
                    nNumGridsCounted = nNumGridsCounted + 1
                End If
            Next
            ' The file is closed before the possible delete so it is not held open. Clearing the
            ' flag stops the Finally block from closing it a second time.
            oStream.Close()
            bStreamOpened = False

            ' Delete file if no grids ended up being output
            If nNumGridsCounted = 0 Then
                Try
                    ' A failed delete is ignored, and the count of 0 is still returned.
                    System.IO.File.Delete(szFilename)
                Catch ex As Exception
                End Try
            End If

            ' Done
            EXPORT_COUNTY = nNumGridsCounted
        Catch ex As Exception
            MsgBox(String.Format("ERROR: Exception while trying to export grids for {0}{1} ({2}):{3}{3}{4}", szST, szCO, szCounty, vbNewLine, ex.Message), MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            EXPORT_COUNTY = -1
        Finally
            If Not oDs Is Nothing Then
                oDs.Dispose()
                oDs = Nothing
            End If
            ' Reached with the flag still set only when an exception occurred between opening and
            ' the normal close.
            If bStreamOpened = True Then
                oStream.Close()
            End If
        End Try


    End Function

    ''' <summary>
    ''' Doubles each apostrophe for use inside a SQL string literal, so O'Neil becomes O''Neil.
    ''' Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal szValue As String) As String
        If szValue Is Nothing Then
            Return szValue
        End If
        Return szValue.Replace("'", "''")
    End Function


End Class
