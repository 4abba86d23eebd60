Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Math
Imports System.Text.RegularExpressions

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form

#Region "Class Data"

    ' Jump to Grid Members

    ' Printing Members
#End Region

#Region "Class Methods"

    Private Sub PrintDocument_GridListReport_PrintPage(ByVal sender As System.Object, _
                                                       ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
                                                     Handles PrintDocument_GridListReport.PrintPage

        Dim nPageLastLine As Single

        Dim lineheight As Single
        Dim column_width As Single
        Dim chars_per_line As Single = 0
        Dim nNumColumns As Integer

        Dim start_left As Single
        Dim x_margin As Single
        Dim y_margin As Single = 0
        Dim start_top As Single
        Dim col_1_GridName As String
        Dim col_2_Dates As String       ' The Effective-Expires date range
        Dim print_brush As Brush
        Dim string_format As StringFormat
        Dim sel As GridSelection
        Dim nLongestName As Integer    ' Longest Grid Name
        Dim print_pen As Pen
        Dim print_description_width As Single
        Dim page_num_width As Single
        Dim c As Integer
        Dim nColumn As Integer
        Dim nLastLine As Integer
        Dim nColWidth_Date As Single
        Dim nColWidth_GridName As Single

        Dim print_font As Font
        Dim szText As String
        Dim nLineOffset As Integer

        x_margin = 0
        start_left = e.MarginBounds.Left
        start_top = e.MarginBounds.Top

        col_1_GridName = Nothing

        print_brush = New SolidBrush(Color.Black)
        string_format = New StringFormat
        sel = Nothing

        nLongestName = 0
        print_pen = Pens.Black
        print_description_width = 0

        nColumn = 0
        nNumColumns = 1
        nColWidth_GridName = 0
        nColWidth_Date = 0
        column_width = 0

        print_font = m_Font_CourierBold
        lineheight = print_font.GetHeight(e.Graphics)

        ' Increment the page number
        m_nPrintPageNumber = m_nPrintPageNumber + 1

        ' The smaller font is used only when dates, times and remarks are all printed. Row spacing
        ' stays at the bold font's height, measured above.
        If m_bReportGridDates And m_bReportGridRemarks And m_bReportGridTimes Then
            print_font = m_Font_Courier8
        End If

        ' nLineOffset is how far down the page we are displaying data
        nLineOffset = 0
        nLastLine = nLineOffset
        nPageLastLine = 0
        nLongestName = 0

        ' Find the longest grid name
        For Each sel In m_PrintData
            If sel.HashKey.Length > nLongestName Then
                nLongestName = sel.HashKey.Length
            End If
        Next

        ' Two characters of padding separate a name from the next column.
        nLongestName = nLongestName + 2

        ' Columns are sized for 82 characters of the longest padded name, less one. Example: a
        ' longest name of 10 becomes 12 with padding, 82 \ 12 = 6, so 5 columns go across the
        ' page.
        nNumColumns = (82 \ nLongestName) - 1
        nColWidth_GridName = e.Graphics.MeasureString(New String("A"c, nLongestName), print_font).Width
        column_width = nColWidth_GridName

        If m_bReportGridDates Then
            If m_bReportGridTimes Then
                nColWidth_Date = e.Graphics.MeasureString("88/88/8888 88:88 PM ", print_font).Width
            Else
                nColWidth_Date = e.Graphics.MeasureString("88/88/8888 ", print_font).Width
            End If

            column_width = column_width + nColWidth_Date ' Effective Date
            column_width = column_width + nColWidth_Date ' Expires Date
        End If


        ' With dates or remarks the list is one column wide. Only dates without times and without
        ' remarks allows two columns, each half the margin width.
        If m_bReportGridDates Or m_bReportGridRemarks Then
            nNumColumns = 1
            If Not (m_bReportGridRemarks) And (m_bReportGridDates) And Not (m_bReportGridTimes) Then
                nNumColumns = 2
                column_width = CSng(e.MarginBounds.Width / 2)
            End If
        End If

        ' How many lines fit on one page?
        nPageLastLine = e.MarginBounds.Height / lineheight

        ' How many characters fit across the page?
        chars_per_line = e.MarginBounds.Width / (e.Graphics.MeasureString("AAAAA", print_font).Width - _
            e.Graphics.MeasureString("AAAA", print_font).Width)


        ''''''''''''''''''' Page Header ''''''''''''''''''''''''''''''
        If m_nPrintPageNumber = 1 Then
            ' Title, member, print time and county appear on page 1 only. The three lines they
            ' take push the column headers down on that page.
            y_margin = start_top
            x_margin = CSng(e.MarginBounds.Left)

            ' Draw the page header.
            e.Graphics.DrawString("Grid Maintenance Report", print_font, print_brush, x_margin, y_margin, string_format)

            x_margin = CSng(e.MarginBounds.Left + (e.MarginBounds.Width / 2))
            e.Graphics.DrawString(String.Format("Member: {0}", m_Data.m_szMemberCode), print_font, print_brush, x_margin, y_margin, string_format)

            y_margin = start_top + lineheight
            x_margin = CSng(e.MarginBounds.Left)
            e.Graphics.DrawString(Date.Now.ToString("g"), print_font, print_brush, x_margin, y_margin, string_format)

            x_margin = CSng(e.MarginBounds.Left + (e.MarginBounds.Width / 2))
            e.Graphics.DrawString(String.Format("County: {0}, {1}", m_Data.m_szCounty, m_Data.m_szState), print_font, print_brush, x_margin, y_margin, string_format)

            ' Move down for the column headers
            nLineOffset = nLineOffset + 3
        End If

        ''''''''''''''''''' Column Headers ''''''''''''''''''''''''''''

        For c = 0 To (nNumColumns - 1)
            y_margin = start_top + (nLineOffset * lineheight)
            x_margin = start_left + (c * column_width)

            e.Graphics.DrawString("Grid Name", print_font, print_brush, x_margin, y_margin, string_format)
            x_margin = x_margin + nColWidth_GridName

            If m_bReportGridDates Then
                e.Graphics.DrawString("Effective", print_font, print_brush, x_margin, y_margin, string_format)
                x_margin = x_margin + nColWidth_Date
                e.Graphics.DrawString("Expires", print_font, print_brush, x_margin, y_margin, string_format)
                x_margin = x_margin + nColWidth_Date
            End If

            If m_bReportGridRemarks Then
                e.Graphics.DrawString("Remarks", print_font, print_brush, x_margin, y_margin, string_format)
            End If

        Next c

        ' Draw a line under the column headers
        ' to separate them from the data.
        nLineOffset = nLineOffset + 1
        y_margin = start_top + (nLineOffset * lineheight)

        ' draw the headers line
        e.Graphics.DrawLine(print_pen, e.MarginBounds.X, y_margin, e.MarginBounds.X + e.MarginBounds.Width, y_margin)

        ' draw the line along the bottom of the grid list
        e.Graphics.DrawLine(print_pen, e.MarginBounds.X, _
            e.MarginBounds.Y + e.MarginBounds.Height, _
            e.MarginBounds.X + e.MarginBounds.Width, _
            e.MarginBounds.Y + e.MarginBounds.Height)

        ' Fill the page column by column until we run out of records.
        nColumn = 0
        nLastLine = nLineOffset
        ' m_nGridListReport_IDX is not reset here. It carries over between PrintPage calls so each
        ' page resumes at the first unprinted record.
        While nColumn < nNumColumns And m_nGridListReport_IDX < m_PrintData.Count
            ' Move to the next record.
            sel = CType(m_PrintData(m_nGridListReport_IDX), GridSelection)
            col_1_GridName = sel.HashKey
            m_nGridListReport_IDX = m_nGridListReport_IDX + 1

            y_margin = start_top + (nLastLine * lineheight)
            x_margin = start_left + (nColumn * column_width)

            e.Graphics.DrawString(col_1_GridName, print_font, print_brush, x_margin, y_margin, string_format)
            x_margin = x_margin + nColWidth_GridName

            If m_bReportGridDates Then
                If (m_bReportGridTimes) Then
                    col_2_Dates = sel.m_dtBirth.ToString("g")
                Else
                    col_2_Dates = sel.m_dtBirth.ToString("d")
                End If
                e.Graphics.DrawString(col_2_Dates, print_font, print_brush, x_margin, y_margin, string_format)
                x_margin = x_margin + nColWidth_Date

                If (m_bReportGridTimes) Then
                    ' Expiry dates in 2050 or later mean the grid never expires, so they print as
                    ' "Never" instead of the date.
                    If sel.m_dtDeath.Year < 2050 Then
                        col_2_Dates = sel.m_dtDeath.ToString("g")
                    Else
                        col_2_Dates = "Never"
                    End If
                Else
                    If sel.m_dtDeath.Year < 2050 Then
                        col_2_Dates = sel.m_dtDeath.ToString("d")
                    Else
                        col_2_Dates = "Never"
                    End If
                End If

                e.Graphics.DrawString(col_2_Dates, print_font, print_brush, x_margin, y_margin, string_format)
                x_margin = x_margin + nColWidth_Date

            End If

            If m_bReportGridRemarks Then
                If Not (IsNothing(sel.m_szRemarks)) AndAlso sel.m_szRemarks.Length > 0 Then
                    e.Graphics.DrawString(sel.m_szRemarks, print_font, print_brush, x_margin, y_margin, string_format)
                End If

            End If

            nLastLine = nLastLine + 1

            ' do we need to move to the next column?
            If nLastLine + 1 >= nPageLastLine Then
                ' The column is full, so go back to the first row below the headers and start the
                ' next column. Once every column is used the page ends and the index carries over
                ' to the next page.
                nLastLine = nLineOffset
                nColumn = nColumn + 1
            End If
        End While

        ' Page number at the bottom of the page
        szText = String.Format("Page {0}", Me.m_nPrintPageNumber)
        page_num_width = e.Graphics.MeasureString(szText, print_font).Width
        e.Graphics.DrawString(szText, print_font, print_brush, _
            e.MarginBounds.X + e.MarginBounds.Width - page_num_width, _
            e.MarginBounds.Y + e.MarginBounds.Height + lineheight / 2, string_format)


        ''''''''''''''''''''' Page Footer ''''''''''''''''''''''''

        If m_nPrintPageNumber = 1 Then
            ' Total Grids
            szText = String.Format("Total Grids: {0}", m_PrintData.Count)
            page_num_width = e.Graphics.MeasureString(szText, print_font).Width
            e.Graphics.DrawString(szText, print_font, print_brush, _
                e.MarginBounds.X, _
                e.MarginBounds.Y + e.MarginBounds.Height + lineheight / 2, string_format)
        End If
        ' A new brush is made on every page, so it is disposed before returning.
        print_brush.Dispose()
        string_format.Dispose()

        ' Determine whether we're done 
        If m_nGridListReport_IDX >= m_PrintData.Count Then
            ' Printing continues to another page until every record in m_PrintData has been drawn.
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

    Private Sub btnModeAdd_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnModeAdd.Click
        ' Every mode button follows the same order: set the mode, then the cursor, then the
        ' controls, then repaint the map.
        m_FormMode = QuickMapMode.GS_Add
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeDelete_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                Handles btnModeDelete.Click
        m_FormMode = QuickMapMode.GS_Del
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeUndo_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnModeUndo.Click
        m_FormMode = QuickMapMode.GS_Undo
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeModify_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                Handles btnModeModify.Click
        m_FormMode = QuickMapMode.GS_Modify
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeModifyRemarks_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnModeModifyRemarks.Click
        ' Only Nothing blocks this mode. An empty string is accepted and means remarks are to be
        ' removed from grids.
        If Me.m_szDefaultRemarks Is Nothing Then
            Dim sz As String
            sz = "No default remarks have been set.  On the Dates tab, check" & vbCrLf & _
                "the 'Remarks' checkbox and either specify new remarks for grids" & vbCrLf & _
                "or leave it blank to remove remarks from grids."
            MsgBox(sz, MsgBoxStyle.Information)
            Return
        End If

        m_FormMode = QuickMapMode.GS_ModRemarks

        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnModeCopy_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnModeCopy.Click
        m_FormMode = QuickMapMode.GS_Copy
        SetMapCursorForCurrentMode()

        UpdateUI()
        Map.Refresh()
    End Sub

#Region "Printing"
    ' Print a report of the grid changes
    Private Sub btnReportGridChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReportGridChanges.Click

        ' Show the printer dialog and store the user's choices
        ' in the PrintDocument object.
        PrintDocument_GridChangesReport.DocumentName = String.Format("Grid Changes Report, {0} ({1})", m_Data.m_szMemberCode, m_Data.m_szCounty)
        Dim dlg As New PrintDialog
        dlg.Document = PrintDocument_GridChangesReport
        ' On Cancel no preview is shown. The settings chosen in the dialog stay on
        ' PrintDocument_GridChangesReport and are used by the preview.
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            ' The user pressed Cancel.
            dlg.Dispose()
            Exit Sub
        End If

        ' The user did not cancel.
        dlg.Dispose()

        ' Display a print preview.
        Dim nBorderWidth As Integer
        Dim nBorderHeight As Integer
        Dim preview As PrintPreviewDialog

        Dim rectScreen As Rectangle

        ' Size the preview from the working area of the screen
        rectScreen = SystemInformation.WorkingArea
        ' The preview fills the middle three quarters of the working area. Example: 1920 by 1040
        ' gives borders of 240 and 130 and a 1440 by 780 window.
        nBorderWidth = CInt(rectScreen.Width / 8)
        nBorderHeight = CInt(rectScreen.Height / 8)

        preview = New PrintPreviewDialog
        preview.Document = PrintDocument_GridChangesReport
        preview.WindowState = FormWindowState.Normal
        preview.Width = rectScreen.Width - (nBorderWidth * 2)
        preview.Height = rectScreen.Height - (nBorderHeight * 2)
        preview.StartPosition = FormStartPosition.CenterParent
        preview.ShowDialog(Me)
        preview.Dispose()

    End Sub

    ' Set up the static data to print for the GRID_CHANGES report
    ' Changes include additions, modifications and deletions
    Private Sub PrintDocument_GridChangesReport_BeginPrint( _
        ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_GridChangesReport.BeginPrint

        Dim de As DictionaryEntry
        Dim sel As GridSelection
        Dim ide As IDictionaryEnumerator

        ' Collect grid changes (additions and modifications) into an ArrayList.
        m_PrintData = New ArrayList(m_Data.m_MemberGrids.Count + 1)
        ide = m_Data.m_MemberGrids.GetEnumerator
        While ide.MoveNext
            de = CType(ide.Current, DictionaryEntry)
            sel = CType(de.Value, GridSelection)

            If sel.m_bModified Then
                ' sort the modified entry by name
                sel.m_nSortOrder = GridSelection.GridSortOrder.ByName
                m_PrintData.Add(sel)
            End If
        End While
        ' sort the list
        m_PrintData.Sort()

        ' Start at the first record.
        m_nGridListReport_IDX = 0
        m_nPrintPageNumber = 0

    End Sub

    Private Sub PrintDocument_GridChangesReport_EndPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_GridChangesReport.EndPrint
        ' free up the memory
        If Not IsNothing(m_PrintData) Then
            ' PrintPage must not run after this point. The next job rebuilds m_PrintData in
            ' BeginPrint.
            m_PrintData.Clear()
            m_PrintData = Nothing
        End If
    End Sub


    Private Sub PrintDocument_GridChangesReport_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument_GridChangesReport.PrintPage
        Dim line_height As Single
        Dim chars_per_line As Single = 0

        Dim nDataWidth_Date As Single
        Dim nColWidth_GridName As Single

        Dim start_left As Single
        Dim x_margin As Single
        Dim y_margin As Single = 0
        Dim start_top As Single
        Dim col_1_GridName As String
        Dim sel_Modified As GridSelection
        Dim sel_Unmodified As GridSelection
        Dim col_2_EffectiveExpires As String
        Dim print_brush As Brush
        Dim string_format As StringFormat
        Dim nLongestName As Integer         ' Longest Grid Name
        Dim print_pen As Pen
        Dim print_description_width As Single
        Dim page_num_width As Single
        Dim print_font As Font
        Dim szText As String
        Dim nPageLastLine As Single
        Dim nLineOffset As Integer
        Dim nLastLine As Integer


        '------------------------------------------------------------------
        'Print plain text rows
        '------------------------------------------------------------------

        x_margin = 0
        start_left = e.MarginBounds.Left
        start_top = e.MarginBounds.Top

        col_1_GridName = Nothing

        print_brush = New SolidBrush(Color.Black)
        string_format = New StringFormat
        sel_Modified = Nothing
        sel_Unmodified = Nothing

        nLongestName = 0
        print_pen = Pens.Black
        print_description_width = 0
        nColWidth_GridName = 0
        nDataWidth_Date = 0

        ' Make a Font object to use.
        print_font = m_Font_Courier8
        line_height = print_font.GetHeight(e.Graphics)

        ' Increment the page number
        m_nPrintPageNumber = m_nPrintPageNumber + 1

        ' Line to start the next page of text
        nLineOffset = 0
        nLastLine = nLineOffset
        nPageLastLine = 0
        nLongestName = 0

        ' Find the longest grid name
        For Each sel_Modified In m_PrintData
            If sel_Modified.HashKey.Length > nLongestName Then
                nLongestName = sel_Modified.HashKey.Length
            End If

        Next

        nLongestName = nLongestName + 2

        nColWidth_GridName = e.Graphics.MeasureString(New String("A"c, nLongestName), print_font).Width

        ' The date column width comes from a fixed sample string, not from the dates printed, and
        ' is the same for every row.
        nDataWidth_Date = e.Graphics.MeasureString("88/88/8888 88:88 PM ", print_font).Width

        ' How many lines fit on one page?
        nPageLastLine = CSng(e.MarginBounds.Height) / line_height

        ' How many characters fit across the page?
        chars_per_line = e.MarginBounds.Width / (e.Graphics.MeasureString("AAAAA", print_font).Width - _
            e.Graphics.MeasureString("AAAA", print_font).Width)

        ''''''''''''''''''' Page Header ''''''''''''''''''''''''''''''
        If m_nPrintPageNumber = 1 Then
            y_margin = start_top
            x_margin = CSng(e.MarginBounds.Left)

            ' Draw the page header.
            e.Graphics.DrawString("Grid Changes Report", print_font, print_brush, x_margin, y_margin, string_format)

            x_margin = CSng(e.MarginBounds.Left + (e.MarginBounds.Width / 2))
            e.Graphics.DrawString(String.Format("Member: {0}", m_Data.m_szMemberCode), print_font, print_brush, x_margin, y_margin, string_format)

            y_margin = start_top + line_height
            x_margin = CSng(e.MarginBounds.Left)
            e.Graphics.DrawString(Date.Now.ToString("g"), print_font, print_brush, x_margin, y_margin, string_format)

            x_margin = CSng(e.MarginBounds.Left + (e.MarginBounds.Width / 2))
            e.Graphics.DrawString(String.Format("County: {0}, {1}", m_Data.m_szCounty, m_Data.m_szState), print_font, print_brush, x_margin, y_margin, string_format)

            ' Move down for the column headers
            nLineOffset = nLineOffset + 3
        End If

        ''''''''''''''''''' Column Headers ''''''''''''''''''''''''''''

        y_margin = start_top + (nLineOffset * line_height)
        x_margin = start_left

        e.Graphics.DrawString("Grid Name", print_font, print_brush, x_margin, y_margin, string_format)
        x_margin = x_margin + nColWidth_GridName

        e.Graphics.DrawString("Effective", print_font, print_brush, x_margin, y_margin, string_format)
        x_margin = x_margin + nDataWidth_Date
        e.Graphics.DrawString("Expires", print_font, print_brush, x_margin, y_margin, string_format)
        x_margin = x_margin + nDataWidth_Date

        e.Graphics.DrawString("Remarks", print_font, print_brush, x_margin, y_margin, string_format)

        ' Draw a line under the column headers
        ' to separate them from the data.
        nLineOffset = nLineOffset + 1
        y_margin = start_top + (nLineOffset * line_height)

        ' draw the headers line
        e.Graphics.DrawLine(print_pen, e.MarginBounds.X, y_margin, e.MarginBounds.X + e.MarginBounds.Width, y_margin)

        ' draw the line along the bottom of the grid list
        e.Graphics.DrawLine(print_pen, e.MarginBounds.X, _
            e.MarginBounds.Y + e.MarginBounds.Height, _
            e.MarginBounds.X + e.MarginBounds.Width, _
            e.MarginBounds.Y + e.MarginBounds.Height)

        ' Loop until we are at the end of the page.
        nLastLine = nLineOffset
        ' This report prints a single column. The loop stops only at the page-fill check below or
        ' at the end of the data.
        While m_nGridListReport_IDX < m_PrintData.Count
            ' Move to the next record.
            sel_Modified = CType(m_PrintData(m_nGridListReport_IDX), GridSelection)
            ' This may be Nothing when the grid has no earlier copy. The strikeout row is then
            ' skipped and the change takes one line instead of two.
            sel_Unmodified = CType(m_Data.m_MemberGridsUnmodified(sel_Modified.HashKey), GridSelection)
            col_1_GridName = sel_Modified.HashKey
            m_nGridListReport_IDX = m_nGridListReport_IDX + 1

            ' grid eff/exp dates and remarks
            y_margin = start_top + (nLastLine * line_height)
            x_margin = start_left

            e.Graphics.DrawString(col_1_GridName, print_font, print_brush, x_margin, y_margin, string_format)
            x_margin = x_margin + nColWidth_GridName

            ' Changed grids always show date and time, whatever options the grid list report uses.
            col_2_EffectiveExpires = sel_Modified.m_dtBirth.ToString("g")
            e.Graphics.DrawString(col_2_EffectiveExpires, print_font, print_brush, x_margin, y_margin, string_format)
            x_margin = x_margin + nDataWidth_Date


            ' deal with far future date for perpetual grids
            If sel_Modified.m_dtDeath.Year < 2050 Then
                col_2_EffectiveExpires = sel_Modified.m_dtDeath.ToString("g")
            Else
                col_2_EffectiveExpires = "Never"
            End If
            e.Graphics.DrawString(col_2_EffectiveExpires, print_font, print_brush, x_margin, y_margin, string_format)
            x_margin = x_margin + nDataWidth_Date

            If Not (IsNothing(sel_Modified.m_szRemarks)) AndAlso sel_Modified.m_szRemarks.Length > 0 Then
                e.Graphics.DrawString(sel_Modified.m_szRemarks, print_font, print_brush, x_margin, y_margin, string_format)
            End If

            nLastLine = nLastLine + 1

            ' now print the other copy of the grid - the one that is not modified:
            If Not (IsNothing(sel_Unmodified)) Then
                y_margin = start_top + (nLastLine * line_height)
                ' The earlier copy starts at the Effective column and leaves the name blank, so it
                ' reads as the struck-out old values of the row above.
                x_margin = start_left + nColWidth_GridName

                col_2_EffectiveExpires = sel_Unmodified.m_dtBirth.ToString("g")
                e.Graphics.DrawString(col_2_EffectiveExpires, m_Font_Courier8_Strikeout, print_brush, x_margin, y_margin, string_format)
                x_margin = x_margin + nDataWidth_Date

                ' deal with far future date for perpetual grids
                If sel_Unmodified.m_dtDeath.Year < 2050 Then
                    col_2_EffectiveExpires = sel_Unmodified.m_dtDeath.ToString("g")
                Else
                    col_2_EffectiveExpires = "Never"
                End If
                e.Graphics.DrawString(col_2_EffectiveExpires, m_Font_Courier8_Strikeout, print_brush, x_margin, y_margin, string_format)
                x_margin = x_margin + nDataWidth_Date

                If Not (IsNothing(sel_Unmodified.m_szRemarks)) AndAlso sel_Unmodified.m_szRemarks.Length > 0 Then
                    e.Graphics.DrawString(sel_Unmodified.m_szRemarks, m_Font_Courier8_Strikeout, print_brush, x_margin, y_margin, string_format)
                End If
                nLastLine = nLastLine + 1

            End If

            ' do we need to move to the next page?
            If nLastLine + 2 >= nPageLastLine Then
                ' The check keeps two free lines, enough for the next changed row and its old
                ' copy. Example: with 60 lines per page, the page ends once 58 lines are used.
                Exit While
            End If
        End While

        ' Page number at the bottom of the page
        szText = String.Format("Page {0}", m_nPrintPageNumber)
        page_num_width = e.Graphics.MeasureString(szText, print_font).Width
        e.Graphics.DrawString(szText, print_font, print_brush, _
            e.MarginBounds.X + e.MarginBounds.Width - page_num_width, _
            e.MarginBounds.Y + e.MarginBounds.Height + line_height / 2, string_format)


        ''''''''''''''''''''' Page Footer ''''''''''''''''''''''''

        If m_nPrintPageNumber = 1 Then
            ' Total Grids
            szText = String.Format("Total Changes: {0}", m_PrintData.Count)
            page_num_width = e.Graphics.MeasureString(szText, print_font).Width
            e.Graphics.DrawString(szText, print_font, print_brush, _
                e.MarginBounds.X, _
                e.MarginBounds.Y + e.MarginBounds.Height + line_height / 2, string_format)
        End If
        print_brush.Dispose()
        string_format.Dispose()


        ' Determine whether we're done 
        If m_nGridListReport_IDX >= m_PrintData.Count Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

#End Region 'Printing

    Private Sub CheckBox_HidePolygons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_HidePolygons.CheckedChanged
        Map.Refresh()
    End Sub

    Private Sub Timer_LockRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_LockRefresh.Tick
        ' Don't let a read-only session refresh time and grab a county lock.
        If m_bReadOnly Then
            ' A read-only session holds no lock, so refreshing here would take one.
            Exit Sub
        End If

        ' Retries...
        Dim n As Integer = 0
        Dim bRefreshed As Boolean

        Dim szWhoIsLocking As String

        bRefreshed = False
        n = 1
        ' Up to three attempts are made back to back, with no wait between them.
        Do
            If m_Data.m_AppData.m_Lanletra.Lock_Refresh( _
                        m_szLockString, _
                        szWhoIsLocking) Then

                bRefreshed = True
                Exit Do
            End If
            n = n + 1
        Loop While n <= 3

        ' A failure is ignored while the form is posting, because it is closing anyway. Otherwise
        ' unsaved changes are reverted before the form closes.
        If Not bRefreshed AndAlso Not (m_bPosting) Then
            MsgBox(String.Format("Error Locking County:{0}{0}{1}{0}{0}Member Grid Maintenance Must Shut Down", vbCrLf, szWhoIsLocking), MsgBoxStyle.Critical)
            Me.RevertChanges()
            Me.Close()
        End If
    End Sub

    Private Sub btnJumpToLatLong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpToLatLong.Click
        ' Center the map on the specified Latitude/Longitude coordinates
        If Not (IsNumeric(txtJumpToLat.Text) And _
            IsNumeric(txtJumpToLong.Text)) Then Exit Sub

        ' An altitude outside 900 to 3000 is replaced by 3000, and one inside the range is kept.
        ' Example: 5000 becomes 3000, while 1200 stays.
        If m_nAltitude > 3000 Or _
            m_nAltitude < 900 Then

            SetCurrentAltitude(3000)
        End If


        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, _
            CDbl(Me.txtJumpToLat.Text), CDbl(Me.txtJumpToLong.Text), _
            m_nAltitude.ToString, Map, m_MapCoords)
        ' MapPoint takes longitude first, while Map_Zoom above takes latitude first.
        m_ptJumpToLatLong = New PolyMap.MapPoint(CDbl(txtJumpToLong.Text), CDbl(txtJumpToLat.Text), "JumpToLatLong")

        Map.Refresh()


    End Sub

    Private Sub btnJumpToLatLongClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpToLatLongClear.Click
        ' return jump-to point to default value
        m_ptJumpToLatLong = New PolyMap.MapPoint
        Map.Refresh()
    End Sub

    Private Sub btnJumpToLatLongRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpToLatLongRemove.Click
        ' return jump-to point to default value and clear the text fields
        txtJumpToLat.Text = ""
        txtJumpToLong.Text = ""
        m_ptJumpToLatLong = New PolyMap.MapPoint
        Map.Refresh()
    End Sub

    Private Sub btnJumpToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJumpToGrid.Click
        ' lookup grid on the list of county grids, then center the map 
        ' on the center of the grid boundaries and zoom in so we can see the entire grid

        Dim bGridFound As Boolean = False
        Dim de As DictionaryEntry
        Dim poly As PolyMap.MapPoly = Nothing
        Dim ptPoly As PolyMap.MapPoint
        Dim dLat As Double
        Dim dLong As Double
        Dim dAlt As Double
        Dim szGridName As String
        Dim szReport As String

        ' The name is upper-cased and trimmed before matching, and the first county grid whose
        ' Name equals it is used.
        szGridName = Me.txtJumpToGrid.Text.ToUpper.Trim

        For Each de In m_Data.m_CountyGrids
            poly = CType(de.Value, PolyMap.MapPoly)
            ' Grid Name match
            If poly.Name = szGridName Then
                bGridFound = True
                Exit For
            End If
        Next

        If Not bGridFound Then
            szReport = String.Format("Grid {0} Not Found In County Grid List", szGridName)
            MsgBox(szReport, MsgBoxStyle.Information)
            Exit Sub
        End If


        ptPoly = poly.Centroid

        dAlt = AltitudeForPolygonExtent(poly)
        ' The zoom never goes below 1000, even for very small grids.
        If dAlt < 1000 Then
            dAlt = 1000
        End If
        ' This is set before Map_Zoom, which is given m_nAltitude.
        SetCurrentAltitude(CInt(dAlt))

        ' Centroid Y is latitude and X is longitude.
        dLat = ptPoly.Y
        dLong = ptPoly.X

        ' Center the map on the specified Latitude/Longitude coordinates
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, _
            dLat, dLong, _
            m_nAltitude.ToString, Map, m_MapCoords)

        m_ptJumpToGrid = New PolyMap.MapPoint(dLong, dLat, "JumpToGrid")
        ' Writing back the normalized name raises TextChanged when it differs, which recomputes
        ' the Add and Remove buttons.
        Me.txtJumpToGrid.Text = szGridName
        Map.Refresh()

        UpdateUI()
    End Sub

    Private Sub txtJumpToGrid_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtJumpToGrid.TextChanged
        ' can we add this grid from the beginning?

        ' if this grid is on the list of county grids, then it is a candidate to be added into this member's grid list

        ' Grid name can contain wildcards
        '           from *Member User Guide*:
        '
        '   * - asterisk  -  A wildcard that matches 0 or more characters. 

        '   ? - question mark  -  A wildcard that matches any 1 character. Use 
        '       multiple question marks to match the exact number of characters 
        '       you specify. For example, "b?tt" matches "batt" and "butt" but not 
        '       "bate" or "brrt"; "4??" matches any three-digit number beginning 
        '       with 4.

        '   [] - square brackets  -  A wildcard that matches any one of the characters 
        '       enclosed between the brackets, or a range of characters. For example, 
        '       "[A-F]ave" matches any of the strings "Aave", "Bave," "Cave, 
        '       "Dave," "Eave," and "Fave"; "[cgj]oat" matches "coat," "goat," and "joat" 
        '       but does not match "moat."

        '   # - number sign  -  A wildcard that matches a single digit (0-9). For example, 
        '       "[2#]###" matches any number within the range "2000 to "2999", 
        '       inclusive.


        Dim szGridName As String = Me.txtJumpToGrid.Text.Trim
        Dim bCanBeAdded As Boolean = False
        Dim bCanBeRemoved As Boolean = False
        Dim bWildcard As Boolean = False
        Dim nGridCount As Integer = 0

        ' Only *, ?, # and [ mark a pattern. A name without them is looked up as an exact county
        ' key.
        If szGridName.IndexOfAny("*?#[".ToCharArray) >= 0 Then
            bWildcard = True
            Dim de As DictionaryEntry


            For Each de In m_Data.m_CountyGrids
                ' Every county grid is tested. Only a count above zero matters below.
                If GridNameMatch(szGridName, CStr(de.Key)) Then
                    nGridCount = nGridCount + 1
                End If
            Next de

        Else
            If m_Data.m_CountyGrids.ContainsKey(szGridName) Then
                 nGridCount = 1
            End If
        End If

        ' In read-only mode both buttons stay disabled.
        If Not m_bReadOnly Then
            ' For a pattern both buttons are enabled on any county match, whether or not the
            ' member already has those grids.
            If bWildcard Then
                ' Can ADD if at least one (1) grid from county 
                ' matches wildcard pattern
                bCanBeAdded = nGridCount > 0

                ' Can REMOVE if at least one (1) grid from county 
                ' matches wildcard pattern
                bCanBeRemoved = nGridCount > 0

            ElseIf m_Data.m_CountyGrids.ContainsKey(szGridName) Then
                ' An exact name can be added or removed, never both. Remove is allowed only when
                ' the member already has the grid, and add only when it does not.
                bCanBeRemoved = m_Data.m_MemberGrids.ContainsKey(szGridName)
                bCanBeAdded = Not (bCanBeRemoved)
            End If

        End If

        ' can jump to grid
        btnJumpToGrid.Enabled = m_Data.m_CountyGrids.ContainsKey(szGridName)

        btnGrid_ADD.Enabled = bCanBeAdded
        btnGrid_REMOVE.Enabled = bCanBeRemoved
    End Sub

#End Region 'Class Methods



End Class
