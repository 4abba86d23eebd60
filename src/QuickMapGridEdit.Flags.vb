' Keeps a list of user-placed map flags in m_Flags, with a matching display line for each in
' lbFlags. Flags come from ADD_FLAG, or from the typed latitude and longitude, which are checked
' for range and county before being added. Every add and remove touches both lists at the same
' index, so a list box row always points at the right flag. Show All zooms to fit every flag, a
' single click recenters on one flag and flashes a marker there, and a double-click deletes that
' flag.
Option Strict Off
Option Explicit On 
Imports MemberGridMaint.PolyMap
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class QuickMapGridEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Holds the text, font, brushes, anchor point, size and line that describe one drawn label.
    ''' </summary>
    Public Structure BlockLabels
        Public text As String
        Public font As Font
        Public brush As Brush
        Public point As MapPoint
        Public rect As SizeF
        Public fill As SolidBrush
        Public line As MapLine
    End Structure

    ''' <summary>
    ''' Values stored in m_FormMode; the current mode decides the map cursor and UI state.
    ''' </summary>
    Enum QuickMapMode
        Move = 1
        GS_Add = 2
        GS_Del = 3
        GS_Modify = 4
        GS_ModRemarks = 5
        GS_Copy = 6
        GS_Undo = 7
        Idenfity = 8
        ID_Place = 9
        Bullseye = 10
        Measure = 11
        DateView = 12
        PlaceFlag = 19

    End Enum


    ''' <summary>
    ''' Names the flag one past the current count, so the first is "Flag 1". If auto-naming is off,
    ''' the user is asked for a name, and a blank answer (or Cancel, which returns an empty string)
    ''' falls back to that default.
    ''' </summary>
    Private Sub ADD_FLAG(ByVal pt As PolyMap.MapPoint)
        pt.Name = "Flag " & m_Flags.Count + 1
        If Not cbFlagAutoName.Checked Then
            pt.Name = InputBox("Flag name?", "Add a flag", pt.Name)
            If (pt.Name.Trim.Length = 0) Then
                pt.Name = "Flag " & m_Flags.Count + 1
            End If
        End If
        ' Shows the name, a tab, then latitude (Y) and longitude (X), each rounded to 6 places.
        ' The row is added at the same position as the flag in m_Flags.
        lbFlags.Items.Add(String.Format("{0}{1}({2}, {3})", pt.Name, vbTab, Math.Round(pt.Y, 6), Math.Round(pt.X, 6)))
        m_Flags.Add(pt)
    End Sub


    Private Sub btnFlagsAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlagsAdd.Click
        ' Only switches to flag-placement mode; no flag is added yet.
        m_FormMode = QuickMapMode.PlaceFlag
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub btnFlagsShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlagsShowAll.Click
        If (m_Flags.Count > 0) Then
            Dim enclose As MapRect = Nothing
            For Each pt As MapPoint In m_Flags
                ' Pads each flag by 0.000001 on every side, so even a single flag gives a box with
                ' nonzero size to merge into the enclosing rectangle.
                Dim encl As New MapRect(pt.Y + 0.000001, pt.Y - 0.000001, pt.X - 0.000001, pt.X + 0.000001, "")
                If (enclose Is Nothing) Then
                    enclose = encl
                Else
                    enclose = enclose.Add(encl)
                End If
            Next
            ' Takes the larger side in miles, converts it to meters (1609.344 per mile), adds a
            ' 30% margin and uses at least 1000. Example: 2 miles gives 2*1609.344*1.3 = 4184.29,
            ' rounded to 4184; a lone flag gives 1000.
            SetCurrentAltitude(Math.Round(Math.Max(Math.Max(enclose.HeightInMiles, enclose.WidthInMiles) * 1609.344 * 1.3, 1000), 0))
            Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, enclose.Center.Y, enclose.Center.X, m_nAltitude.ToString, Map, m_MapCoords)
            Map.Refresh()
            UpdateUI()
        End If
    End Sub

    Private Sub btnFlagsClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlagsClearAll.Click
        m_Flags.Clear()
        lbFlags.Items.Clear()
        ' Clearing also leaves placement mode, so the next map click does not drop a flag.
        m_FormMode = QuickMapMode.Move
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()
    End Sub

    Private Sub lbFlags_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFlags.SelectedIndexChanged
    End Sub


    Private Sub lbFlags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFlags.Click
        If (lbFlags.SelectedIndex <> -1) Then
            ' The list box index is used directly as the m_Flags index, which relies on both lists
            ' staying aligned.
            Dim pt As MapPoint = CType(m_Flags(lbFlags.SelectedIndex), MapPoint)
            FlashReset()
            Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, pt.Y, pt.X, m_nAltitude.ToString, Map, m_MapCoords)
            ' Converted after Map_Zoom, so the pixel position uses the updated m_MapCoords; a
            ' 32-pixel vertical line upward from the flag becomes the flashed marker.
            Dim ptFlag As PointF = pt.ToPixPointF(m_MapCoords)
            Dim ptTop As PointF = ptFlag
            ptTop.Y = ptTop.Y - 32
            m_FlashLn.AddLine(ptFlag, ptTop)
            FlasherStart()
        End If
    End Sub

    Private Sub lbFlags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbFlags.DoubleClick
        If (lbFlags.SelectedIndex <> -1) Then
            If (MsgBox("Delete this flag?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                ' The flag is removed before the list box row, because removing the row first
                ' would change SelectedIndex before m_Flags used it.
                m_Flags.RemoveAt(lbFlags.SelectedIndex)
                lbFlags.Items.RemoveAt(lbFlags.SelectedIndex)
                FlashReset()
                Map.Refresh()
            End If
        End If
    End Sub

    Private Sub btnFlagsAddLatLong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlagsAddLatLong.Click
        Dim lat As Double = 0
        Dim lng As Double = 0
        Try
            lat = Double.Parse(txtFlagLatitude.Text.Trim)
            lng = Double.Parse(txtFlagLongitude.Text.Trim)
            ' Rejects anything outside latitude 1 to 50 and longitude -140 to -40. Example: 35,
            ' -97 passes, but 35, 97 fails.
            If (lat < 1 Or lat > 50 Or lng < -140 Or lng > -40) Then     ' check for a valid range for all AOR states
                MsgBox("Invalid coordinates entered, values out of normal range.", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' MapPoint takes longitude (X) first, then latitude (Y).
            Dim enteredPt As New MapPoint(lng, lat, "")
            If (Not m_Data.m_CountyPolygon.IsPointIn(enteredPt)) Then
                ' Outside the county is only a warning; OK places the flag and Cancel stops.
                If (MsgBox("Point entered is not inside the county polygon." & vbCrLf & "Do you want to place the flag?", MsgBoxStyle.Question Or MsgBoxStyle.OKCancel) = MsgBoxResult.Cancel) Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Reached when either text box does not parse as a number, for example if it is empty;
            ' no flag is added.
            MsgBox("Failed to place flag:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Information)
            Exit Sub
        End Try
        ADD_FLAG(New MapPoint(lng, lat, ""))
        Map.Refresh()
        UpdateUI()
    End Sub

#Region " components "
#End Region

End Class
