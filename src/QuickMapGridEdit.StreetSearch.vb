' Handles street, cross-street and intersection lookup on the grid-edit map form, plus mode
' cursors, clearing grids and rebuilding the map after a resize. Street searches fill the shared
' m_StreetSearchParam, run QuickMapSearchStreets as a modal dialog, and then read its results back
' from the same object into m_StreetsList and ListBoxStreetSearch. If an address was typed, the
' first row whose address ranges hold it is zoomed to and flashed. Intersection lookup sends two
' searchshapes commands through m_Data.m_AppData.m_Lanletra.GetCommand and intersects every street
' line with every cross line. Unique points go into m_Intersection_Points in the same order as
' ListBoxIntersections. Each highlight zooms with Map_Zoom first, then runs FlashReset, adds
' shapes to m_FlashLn or m_FlashPt, and calls FlasherStart, so pixel positions use the updated
' m_MapCoords.
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports MemberGridMaint.PolyMap

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Picks the preloaded cursor for m_FormMode, and any mode not listed gets the default arrow;
    ''' call it again whenever m_FormMode changes so the map cursor matches the mode.
    ''' </summary>
    Private Sub SetMapCursorForCurrentMode()
        Select Case m_FormMode
            Case QuickMapMode.Move
                Map.Cursor = m_Cursor_Move
            Case QuickMapMode.GS_Add
                Map.Cursor = m_Cursor_GS_Add
            Case QuickMapMode.GS_Del
                Map.Cursor = m_Cursor_GS_Del

            Case QuickMapMode.GS_Modify
                Map.Cursor = m_Cursor_GS_Modify

            Case QuickMapMode.GS_ModRemarks
                Map.Cursor = m_Cursor_GS_ModRemarks

            Case QuickMapMode.GS_Copy
                Map.Cursor = m_Cursor_GS_Copy


            Case QuickMapMode.GS_Undo
                Map.Cursor = m_Cursor_GS_Undo

            Case QuickMapMode.Idenfity
                Map.Cursor = m_Cursor_Identify

            Case QuickMapMode.ID_Place
                Map.Cursor = m_Cursor_IdentifyPlace

            Case QuickMapMode.Bullseye
                Map.Cursor = m_Cursor_Bullseye

            Case QuickMapMode.Measure
                Map.Cursor = m_Cursor_Measure

            Case QuickMapMode.PlaceFlag
                Map.Cursor = m_Cursor_FlagAdd

            Case Else
                Map.Cursor = Cursors.Default
        End Select
    End Sub


    ''' <summary>
    ''' Ends the temporary Move mode entered by holding Shift: releasing Shift alone, while
    ''' m_bShiftMode is set, restores the mode saved in m_FormModeLast and its cursor; with Ctrl or
    ''' Alt still held the form stays in Move mode.
    ''' </summary>
    Private Sub QuickMapGridEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If m_FormMode = QuickMapMode.Move Then
            If e.KeyCode = Keys.ShiftKey Then
                If Not e.Control AndAlso Not e.Alt AndAlso m_bShiftMode Then
                    m_bShiftMode = False
                    m_FormMode = m_FormModeLast
                    SetMapCursorForCurrentMode()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' After a Yes, selections flagged m_bNewSelection are removed from m_MemberGrids, and every
    ''' other selection is passed back through Update with its own birth date and the two m_DATES
    ''' values.
    ''' </summary>
    Private Sub FN_ClearAllGrids()
        If MsgBox("Do you really want to CLEAR all selected grids in the county?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Dim entry As DictionaryEntry
        ' Keys are gathered first and removed after the enumeration ends, because changing the
        ' dictionary while its enumerator is live would make MoveNext throw.
        Dim lst As New ArrayList(512)
        Dim gs As GridSelection
        Dim key As String

        Dim c As IDictionaryEnumerator = m_Data.m_MemberGrids.GetEnumerator
        While c.MoveNext
            entry = CType(c.Current, DictionaryEntry)
            gs = CType(entry.Value, GridSelection)
            If gs.m_bNewSelection Then
                lst.Add(gs.HashKey)
            Else
                gs.Update(gs.m_dtBirth, m_DATES(True), m_DATES(False))
            End If
        End While

        For Each key In lst
            m_Data.m_MemberGrids.Remove(key)
        Next

        ' Restores the cursor, then refreshes the controls and repaints so the removed and updated
        ' grids show.
        Me.Cursor = Cursors.Default
        UpdateUI()
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Only repaints, so the map is drawn again with the new checkbox state.
    ''' </summary>
    Private Sub CheckBox_HideGrids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_HideGrids.CheckedChanged
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Only repaints, so the map is drawn again with the new checkbox state.
    ''' </summary>
    Private Sub CheckBox_HideGridlets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_HideGridlets.CheckedChanged
        Map.Refresh()
    End Sub

    ''' <summary>
    ''' Re-zooms the map at the same center and altitude whenever the map control changes size, but
    ''' only after form load has finished.
    ''' </summary>
    Private Sub Map_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map.SizeChanged


        If Not m_bFormLoadFinished Then Exit Sub

        ' While minimized it just records the fact; the first resize after restoring into the same
        ' window state as before leaves the view as it was.
        If Me.WindowState = FormWindowState.Minimized Then
            m_bMinimized = True
            Exit Sub
        Else
            If m_bMinimized Then
                m_bMinimized = False
                If Me.WindowState = m_LastWindowState Then ' if the last window state is the same, this is probably the initial display
                    ' of the window after exhiting the Minimized state, and we dont care.
                    Exit Sub
                End If

            End If
        End If

        ' Remembers the state used for this rebuild, so a later restore from minimized can be
        ' compared against it.
        m_LastWindowState = Me.WindowState


        ' Resets m_VginOrtho and disposes and clears both cached ortho images before re-zooming,
        ' so nothing kept from the old map size is reused.
        m_VginOrtho = False
        If Not m_OrthoImage Is Nothing Then
            m_OrthoImage.Dispose()
            m_OrthoImage = Nothing
        End If
        If Not m_OrthoStreets Is Nothing Then
            m_OrthoStreets.Dispose()
            m_OrthoStreets = Nothing
        End If

        ' Keeps the current cursor so it can be put back after the zoom, whatever mode cursor it
        ' was.
        Dim last As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        ' The center and altitude come from the current m_MapCoords and m_nAltitude, so only the
        ' size of the view changes.
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString, Map, m_MapCoords)
        Map.Refresh()
        Me.Cursor = last

    End Sub

    ''' <summary>
    ''' Swaps the street and cross-street text boxes through a temporary string.
    ''' </summary>
    Private Sub btnSwapStreetAndCross_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSwapStreetAndCross.Click

        Dim t As String = Me.txtSearch_Street.Text

        Me.txtSearch_Street.Text = Me.txtSearch_Cross.Text
        Me.txtSearch_Cross.Text = t

    End Sub

    ''' <summary>
    ''' Runs a street-only search with the typed street, place and address, lists the results, and
    ''' zooms to the first segment whose range holds the address.
    ''' </summary>
    Private Sub btnSearchStreet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchStreet.Click

        If Me.txtSearch_Street.Text.Trim.Length = 0 Then
            MsgBox("No Street Specified For Search!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Street Lookup")
            Exit Sub
        End If

        m_StreetSearchParam.m_szState = m_Data.m_szState
        m_StreetSearchParam.m_szCounty = m_Data.m_szCounty
        m_StreetSearchParam.m_szPlace = ComboSearch_Place.Text.Trim
        m_StreetSearchParam.m_szAddress = txtSearch_Address.Text.Trim
        m_StreetSearchParam.m_szStreet = txtSearch_Street.Text.Trim
        ' The cross field is cleared every time, so the dialog runs a plain street search whatever
        ' was left from an earlier search.
        m_StreetSearchParam.m_szCross = ""
        m_StreetSearchParam.m_AppData = m_Data.m_AppData

        Dim searching As New QuickMapSearchStreets
        searching.m_Param = m_StreetSearchParam
        ' The dialog is modal, so m_bSuccess, m_szLastError and m_Results are read only after it
        ' closes and has been disposed.
        searching.ShowDialog(Me)
        searching.Dispose()

        ListBoxStreetSearch.Items.Clear()

        If Not m_StreetSearchParam.m_bSuccess Then
            MsgBox(m_StreetSearchParam.m_szLastError, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Street Search")
            Exit Sub
        End If

        If m_StreetSearchParam.m_Results.Count = 0 Then
            MsgBox("Street Not Found", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Street Search")
            Exit Sub
        End If

        Dim i As Integer
        Dim s As String
        Dim parts() As String
        Dim ln As PolyMap.MapLine
        ListBoxStreetSearch.Items.Clear()
        m_StreetsList = New Collection
        Dim bCross As Boolean = False
        ' Rows that contain ":" become MapLine objects keyed in m_StreetsList by their list text,
        ' such as "3) " plus the first comma field, so ListBoxStreetSearch_Click can look them up
        ' by that exact text; rows without ":" are listed as plain text and set bCross.
        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            s = m_StreetSearchParam.m_Results.Item(i)
            If s.IndexOf(":") >= 0 Then
                ln = New PolyMap.MapLine(s)
                ln.Name = CStr(i + 1) & ") " & m_StreetSearchParam.m_Results.Item(i).Split(",")(0)
                m_StreetsList.Add(ln, ln.Name)
                ListBoxStreetSearch.Items.Add(ln.Name)
            Else
                bCross = True
                ListBoxStreetSearch.Items.Add(String.Format("{0}) {1}", i + 1, s)) ' this was copied from another subroutine. seems strange.
            End If
        Next

        ' Attempt to find the address within rages of the selected streets (if a block was entered)
        If bCross Or m_StreetSearchParam.m_szAddress.Length = 0 Then Exit Sub

        Dim address As Long
        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            ' Splitting the first comma field on ":" yields parts whose indexes 2 to 5 form two
            ' from/to pairs; each pair is tested both ways, so reversed ranges match too: with
            ' parts(2)=120 and parts(3)=100, address 110 fails the first test but passes the
            ' third.
            parts = m_StreetSearchParam.m_Results.Item(i).Split(",")(0).Split(":")
            ' Val reads only the leading number, so "123B" gives 123 and text with no leading
            ' digits gives 0.
            address = CLng(Val(m_StreetSearchParam.m_szAddress))
            If (address >= Val(parts(2)) And address <= Val(parts(3))) Or _
               (address >= Val(parts(4)) And address <= Val(parts(5))) Or _
               (address >= Val(parts(3)) And address <= Val(parts(2))) Or _
               (address >= Val(parts(5)) And address <= Val(parts(4))) Then

                Dim line As New PolyMap.MapLine(m_StreetSearchParam.m_Results(i))
                Dim r As PolyMap.MapRect = line.Extent()
                ' Altitudes outside 900 to 3000 are reset to 3000, so 5000 becomes 3000 while 1500
                ' is kept; the map then centers on the middle of the segment's extent.
                If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)
                Map_Zoom(m_StreetSearchParam.m_szState, m_StreetSearchParam.m_szCounty, r.Center.Y, r.Center.X, m_nAltitude.ToString, Map, m_MapCoords)
                m_Highlighted = New Collection
                m_Highlighted.Add(line)
                ' The flash shapes are built after the zoom so ToPixPointF uses the new map
                ' coordinates.
                FlashReset()
                m_FlashLn.AddLines(line.ToMapPoints.ToPixPointF(m_MapCoords))
                FlasherStart()

                ' Selects the matching row so it stands out in the list; Exit For means only the
                ' first matching row is zoomed to.
                ListBoxStreetSearch.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same flow as the street search, but the cross-street text is sent as the street, and its
    ''' results replace the street list and m_StreetsList.
    ''' </summary>
    Private Sub btnSearchCross_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchCross.Click

        If Me.txtSearch_Cross.Text.Trim.Length = 0 Then
            MsgBox("No Cross Street Specified For Search!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Street Lookup")
            Exit Sub
        End If

        m_StreetSearchParam.m_szState = m_Data.m_szState
        m_StreetSearchParam.m_szCounty = m_Data.m_szCounty
        m_StreetSearchParam.m_szPlace = ComboSearch_Place.Text.Trim
        m_StreetSearchParam.m_szAddress = txtSearch_Address.Text.Trim
        m_StreetSearchParam.m_szStreet = txtSearch_Cross.Text.Trim
        m_StreetSearchParam.m_szCross = ""
        m_StreetSearchParam.m_AppData = m_Data.m_AppData

        Dim searching As New QuickMapSearchStreets
        searching.m_Param = m_StreetSearchParam
        searching.ShowDialog(Me)
        searching.Dispose()

        ListBoxStreetSearch.Items.Clear()

        If Not m_StreetSearchParam.m_bSuccess Then
            MsgBox(m_StreetSearchParam.m_szLastError, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Street Search")
            Exit Sub
        End If

        If m_StreetSearchParam.m_Results.Count = 0 Then
            MsgBox("Street Not Found", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Street Search")
            Exit Sub
        End If

        Dim i As Integer
        Dim s As String
        Dim parts() As String
        Dim ln As PolyMap.MapLine
        ListBoxStreetSearch.Items.Clear()
        m_StreetsList = New Collection
        Dim bCross As Boolean = False
        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            s = m_StreetSearchParam.m_Results.Item(i)
            If s.IndexOf(":") >= 0 Then
                ln = New PolyMap.MapLine(s)
                ln.Name = CStr(i + 1) & ") " & m_StreetSearchParam.m_Results.Item(i).Split(",")(0)
                m_StreetsList.Add(ln, ln.Name)
                ListBoxStreetSearch.Items.Add(ln.Name)
            Else
                bCross = True
                ListBoxStreetSearch.Items.Add(String.Format("{0}) {1}", i + 1, s)) ' this was copied from another subroutine. seems strange.
            End If
        Next

        ' Attempt to find the address within rages of the selected streets (if a block was entered)
        If bCross Or m_StreetSearchParam.m_szAddress.Length = 0 Then Exit Sub

        Dim address As Long
        For i = 0 To m_StreetSearchParam.m_Results.Count - 1
            parts = m_StreetSearchParam.m_Results.Item(i).Split(",")(0).Split(":")
            address = CLng(Val(m_StreetSearchParam.m_szAddress))
            If (address >= Val(parts(2)) And address <= Val(parts(3))) Or _
               (address >= Val(parts(4)) And address <= Val(parts(5))) Or _
               (address >= Val(parts(3)) And address <= Val(parts(2))) Or _
               (address >= Val(parts(5)) And address <= Val(parts(4))) Then

                Dim line As New PolyMap.MapLine(m_StreetSearchParam.m_Results(i))
                Dim r As PolyMap.MapRect = line.Extent()
                If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)
                Map_Zoom(m_StreetSearchParam.m_szState, m_StreetSearchParam.m_szCounty, r.Center.Y, r.Center.X, m_nAltitude.ToString, Map, m_MapCoords)
                m_Highlighted = New Collection
                m_Highlighted.Add(line)
                FlashReset()
                m_FlashLn.AddLines(line.ToMapPoints.ToPixPointF(m_MapCoords))
                FlasherStart()


                ListBoxStreetSearch.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' When m_StreetsList is empty, all rows were plain text: the text after ") " is copied into
    ''' the street box, so "2) MAIN ST" gives "MAIN ST".
    ''' </summary>
    Private Sub ListBoxStreetSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxStreetSearch.Click


        Dim index As Integer = ListBoxStreetSearch.SelectedIndex
        If index = -1 Then Exit Sub
        Dim name As String = CStr(ListBoxStreetSearch.Items(index))

        If m_StreetsList.Count = 0 Then
            If name.IndexOf(") ") > 0 Then
                Me.txtSearch_Street.Text = name.Substring(name.IndexOf(") ") + 2)
            End If
            Exit Sub
        End If

        ' Otherwise the clicked row's text is the key under which the matching MapLine was stored,
        ' and that line is zoomed to and flashed like an address match.
        Dim line As PolyMap.MapLine = m_StreetsList.Item(name)
        If line Is Nothing Then Exit Sub

        Dim r As PolyMap.MapRect = line.Extent()
        If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, r.Center.Y, r.Center.X, m_nAltitude.ToString, Map, m_MapCoords)
        m_Highlighted = New Collection
        m_Highlighted.Add(line)
        FlashReset()
        m_FlashLn.AddLines(line.ToMapPoints.ToPixPointF(m_MapCoords))
        FlasherStart()

    End Sub

    Private Sub QuickMapGridEdit_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged


    End Sub

    ''' <summary>
    ''' Serves two buttons: btnFindIntersection filters the roads on fullname using m_Abbr.ful, and
    ''' the other button filters on fename using m_Abbr.nme; both values come from the m_Abbr.abbr
    ''' call made on the typed text just before.
    ''' </summary>
    Private Sub btnSearchIntersection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchIntersection.Click, btnFindIntersection.Click

        If Me.txtSearch_Street.Text.Trim.Length = 0 Or _
           Me.txtSearch_Cross.Text.Trim.Length = 0 Then
            MsgBox("You must specify both a Street and Cross Street.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim coll_StreetLns As New Collection 'strores street lines found for the selected street; one or more street segments
        Dim coll_AllStreetNames As New Collection 'stores the names of the street lines found for all streets
        Dim coll_AllCrossNames As New Collection  'stores the names of the street lines found for all cross streets
        Dim coll_CrossLns As New Collection 'strores street lines found for the selected cross street; one or more street segments
        Dim i As Integer, j As Integer

        ' Clears the list and the three form-level collections so that results from an earlier
        ' lookup never mix with this one.
        ListBoxIntersections.Items.Clear()
        m_Intersection_Points = New Collection
        m_AllOfStreet = New Collection
        m_AllOfCross = New Collection

        ' The statement below lets this routine lookup all lines that represent the same street with different spellings
        m_Abbr.abbr(txtSearch_Street.Text.Trim)
        Dim szRows() As String
        Dim szReply As String

        ' get all of the lines for the selected Streets
        If sender Is btnFindIntersection Then
            ' Fields in the command are separated by ";", and the name is passed through
            ' QuoteFilterText so a quote in a street name can't end the quoted filter value early.
            szReply = m_Data.m_AppData.m_Lanletra.GetCommand("QMcmd;searchshapes;" & m_Data.m_szState & ";" & m_Data.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & QuoteFilterText(m_Abbr.ful) & "';True", True)
        Else
            szReply = m_Data.m_AppData.m_Lanletra.GetCommand("QMcmd;searchshapes;" & m_Data.m_szState & ";" & m_Data.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & QuoteFilterText(m_Abbr.nme) & "';True", True)
        End If

        szRows = szReply.Split(";")  ' get rows
        For i = 1 To szRows.Length - 1 Step 1 ' start with index 1 because first item is commmand string
            Dim ml As New PolyMap.MapLine(szRows(i))
            ' Street lines keep the first two ":" fields of their name, while cross lines keep
            ' only the second field; btnIntersectionCopy relies on the resulting "n) A:B & C"
            ' form.
            ml.Name = ml.Name.Split(":")(0) & ":" & ml.Name.Split(":")(1) ' street name and type
            coll_StreetLns.Add(ml)
            coll_AllStreetNames.Add(ml.Name)
        Next

        ' get all of the lines for the selected Cross Streets
        m_Abbr.abbr(Me.txtSearch_Cross.Text.Trim)
        If sender Is btnFindIntersection Then
            szReply = m_Data.m_AppData.m_Lanletra.GetCommand("QMcmd;searchshapes;" & m_Data.m_szState & ";" & m_Data.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & QuoteFilterText(m_Abbr.ful) & "';True", True)
        Else
            szReply = m_Data.m_AppData.m_Lanletra.GetCommand("QMcmd;searchshapes;" & m_Data.m_szState & ";" & m_Data.m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & QuoteFilterText(m_Abbr.nme) & "';True", True)
        End If
        szRows = szReply.Split(";")  ' get rows
        For j = 1 To szRows.Length - 1 Step 1 ' start with index 1 because first item is commmand string
            Dim ml As New PolyMap.MapLine(szRows(j))
            ml.Name = ml.Name.Split(":")(1) 'street name and type
            coll_CrossLns.Add(ml)
            coll_AllCrossNames.Add(ml.Name)
        Next


        ' iterate through all the lines that match the searchword street and the lines that match the searchword cross street
        ' find all intersections
        ' give each intersection a name in the form of street + cross
        ' save into list

        ' Intersection List
        Dim i2 As Integer = 1, bFound As Boolean
        ' Tests every street line against every cross line, so the work grows as the product of
        ' the two counts; a line is added to m_AllOfStreet or m_AllOfCross once for each partner
        ' it crosses, and a default pen is set only if it has none.
        For Each mlStreets As PolyMap.MapLine In coll_StreetLns
            For Each mlCross As PolyMap.MapLine In coll_CrossLns
                Dim pts As PolyMap.MapPoints = mlStreets.IntersectsAt(mlCross)
                If Not pts.Points Is Nothing Then
                    If mlStreets.Pen Is Nothing Then mlStreets.Pen = New Pen(Color.MediumSeaGreen, 3)
                    m_AllOfStreet.Add(mlStreets)
                    If mlCross.Pen Is Nothing Then mlCross.Pen = New Pen(Color.Green, 3)
                    m_AllOfCross.Add(mlCross)
                    ' you can have TWO intersections on the same two streets
                    For Each pt As PolyMap.MapPoint In pts.Points
                        ' A point equal to one already stored is skipped, which keeps
                        ' m_Intersection_Points and ListBoxIntersections in the same order; i2
                        ' numbers only the points that are kept.
                        bFound = False
                        For Each ptExisting As PolyMap.MapPoint In m_Intersection_Points
                            If ptExisting.Equals(pt) Then
                                bFound = True
                                Exit For
                            End If
                        Next

                        If Not bFound Then
                            pt.Name = CStr(i2) & ") " & mlStreets.Name & " & " & mlCross.Name
                            m_Intersection_Points.Add(pt)
                            ListBoxIntersections.Items.Add(pt.Name)
                            i2 += 1
                        End If
                    Next

                End If

            Next
        Next

        If ListBoxIntersections.Items.Count = 0 Then
            MsgBox("No Intersections Found", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Lookup")

        End If

        ' Repaints even when nothing was found, so the street and cross collections just filled
        ' are drawn.
        Map.Refresh()

        ' A single result is selected in code, which raises SelectedIndexChanged and zooms to that
        ' point at once.
        If ListBoxIntersections.Items.Count = 1 Then
            ListBoxIntersections.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes for use inside a quoted filter value, so "O'NEIL" becomes "O''NEIL";
    ''' Nothing gives "".
    ''' </summary>
    Private Shared Function QuoteFilterText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    Private Sub ListBoxIntersections_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxIntersections.SelectedIndexChanged

        If ListBoxIntersections.SelectedIndex = -1 Then Exit Sub

        ' VB Collection indexes start at 1, so list index 0 maps to item 1; this only works
        ' because points were added in the same order as the list rows.
        Dim pt As PolyMap.MapPoint = m_Intersection_Points.Item(ListBoxIntersections.SelectedIndex + 1)

        ' Altitudes outside 900 to 3000 are reset to 3000 before zooming in on the intersection.
        If m_nAltitude > 3000 Or m_nAltitude < 900 Then SetCurrentAltitude(3000)

        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, pt.Y, pt.X, m_nAltitude.ToString, Map, m_MapCoords)

        FlashReset()
        ' Draws an 8-pixel circle centered on the point's pixel position, offset 4 pixels each
        ' way; it comes after Map_Zoom so the position uses the new map coordinates.
        m_FlashPt.AddEllipse(pt.ToPixPointF(m_MapCoords).X - 4, pt.ToPixPointF(m_MapCoords).Y - 4, 8, 8)
        FlasherStart()


    End Sub

    ''' <summary>
    ''' Puts a listed intersection back into the search boxes: "1) X:Y &amp; Z" splits on ":" to "Y
    ''' &amp; Z", then on "&amp;" to "Y" and "Z".
    ''' </summary>
    Private Sub btnIntersectionCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIntersectionCopy.Click
        If Me.ListBoxIntersections.SelectedIndex = -1 Then Exit Sub

        Dim name As String = CStr(Me.ListBoxIntersections.Items(Me.ListBoxIntersections.SelectedIndex))
        Dim parts() As String = name.Split(":")(1).Split("&")
        Me.txtSearch_Street.Text = parts(0).Trim
        Me.txtSearch_Cross.Text = parts(1).Trim
    End Sub


    ''' <summary>
    ''' Enters Measure mode with a new empty m_Measures collection, so earlier measurements are no
    ''' longer drawn after the repaint.
    ''' </summary>
    Private Sub btnModeMeasure_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnModeMeasure.Click

        m_Measures = Nothing
        m_Measures = New Collection

        m_FormMode = QuickMapMode.Measure
        Map.Cursor = m_Cursor_Measure
        UpdateUI()
        Map.Refresh()
    End Sub


    ''' <summary>
    ''' Enters Bullseye mode and sets the cursor that SetMapCursorForCurrentMode would choose for
    ''' that mode.
    ''' </summary>
    Private Sub btnModeBullseye_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnModeBullseye.Click

        m_FormMode = QuickMapMode.Bullseye
        Map.Cursor = m_Cursor_Bullseye
        UpdateUI()
        Map.Refresh()
    End Sub



End Class
