Imports MemberGridMaint.GridSelection
Imports MemberGridMaint.PolyMap
Imports System.Math
Imports System.Data.SqlClient

Partial Public Class QuickMapGridEdit
	Inherits System.Windows.Forms.Form

	'-----------------------------------------------------------------------------------------------
	'
	' CLASS: QuickMapGridEdit
	'
	' Allows quick mapping of gridlets
	'
	'-----------------------------------------------------------------------------------------------

	' Keep track of whether we should display the remarks
	' Kept for panning & zooming support
	' Keep track of UI components on the main form
	' Measure

	'-----------------------------------------------------------------------------------------------
	' Map_DrawTextGD
	'-----------------------------------------------------------------------------------------------
	Private Sub Map_DrawTextGD(ByRef polyMapView As PolyMap.MapPoly, _
								ByRef gd As PolyMap.MapPoly, _
								ByVal G As Drawing.Graphics, _
								ByVal bDisplayDates As Boolean, _
								ByRef objGS As GridSelection)
		' Draw the grid name in the center of the grid

		Dim polyIntersection As MapPoly = polyMapView.Intersection(gd)
		' Draws the name, and optionally the dates and remarks, for a grid's visible part. A
		' grid entirely outside the view draws nothing.
		If polyIntersection Is Nothing Then
			Exit Sub
		End If

		Dim textsize As SizeF = New SizeF

		textsize = G.MeasureString(gd.Name, m_FontGrids)
		Dim ptCenter As PolyMap.MapPoint = polyIntersection.Centroid
		Dim pt As PointF = ptCenter.ToPixPointF(m_MapCoords)
		Dim x As Single = pt.X - textsize.Width / 2
		Dim y As Single = pt.Y - textsize.Height / 2
		' Only the left and top edges are clamped, so a label near the right or bottom edge can
		' still run off the map.
		If x < 0 Then x = 0
		If y < 0 Then y = 0

		' If the text is bigger than our polygon, then forget it
		If textsize.Width > polyIntersection.Extent(m_MapCoords).Width() Then
			' Skipping here also suppresses the dates and remarks for this grid.
			Exit Sub
		End If
		G.FillRectangle(Brushes.Yellow, x, y, textsize.Width, textsize.Height)
		G.DrawString(gd.Name, m_FontGrids, Brushes.Black, x, y)

		'-------------------------------------------------------------------------
		' Show the effective date as well
		'-------------------------------------------------------------------------
		If bDisplayDates Then
			Dim s As String = String.Format("Eff: {0}", objGS.m_dtBirth.ToString("g"))
			Dim sf As New StringFormat
			Dim nLinesFilled, nCharactersFilled As Integer

			Dim sizeCurrentMaxArea As SizeF = New SizeF(200, 200)
			textsize = G.MeasureString(s, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
			' Each line is stacked below the previous one. Its white box is sized by MeasureString
			' within a 200x200 layout area.
			y = y + textsize.Height
			G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
			G.DrawString(s, m_FontGrids, Brushes.Black, x, y)

			'-------------------------------------------------------------------------
			' Show the expiration date as well
			'-------------------------------------------------------------------------
			If objGS.m_dtDeath.Year < 2050 Then
				' Expirations in 2050 or later are shown as NEVER.
				s = String.Format("Exp: {0}", objGS.m_dtDeath.ToString("g"))
			Else
				s = String.Format("Exp: NEVER")
			End If

			sizeCurrentMaxArea = New SizeF(200, 200)
			textsize = G.MeasureString(s, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
			y = y + textsize.Height
			G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
			G.DrawString(s, m_FontGrids, Brushes.Black, x, y)

			'-------------------------------------------------------------------------
			' Show the remarks
			'-------------------------------------------------------------------------
			If m_Data.m_bPolygonRemarks AndAlso objGS.m_szRemarks.Length > 0 Then
				' Remarks get a wider 320-pixel layout area than the date lines.
				sizeCurrentMaxArea = New SizeF(320, 200)
				textsize = G.MeasureString(objGS.m_szRemarks, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
				y = y + textsize.Height
				G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
				G.DrawString(objGS.m_szRemarks, m_FontGrids, Brushes.Black, x, y)
			End If
		End If
	End Sub

	'-----------------------------------------------------------------------------------------------
	' Map_DrawTextGD2
	'-----------------------------------------------------------------------------------------------
	Private Sub Map_DrawTextGD2(ByRef polyMapView As PolyMap.MapPoly, _
								ByRef gd As PolyMap.MapPoly, _
								ByVal G As Drawing.Graphics, _
								ByVal bDisplayDates As Boolean, _
								ByRef objPS As PolygonSelection)
		' Draw the polygon name from the centroid of the polygon

		Dim textsize As SizeF = New SizeF
		Dim sizeCurrentMaxArea As SizeF = New SizeF(100, 200)
		Dim sf As New StringFormat
		Dim nLinesFilled, nCharactersFilled As Integer

		'---------------------------------------------------------------
		' This version displays the text in the LR of the grid.
		'---------------------------------------------------------------

		Dim ptCenter As PolyMap.MapPoint = gd.Centroid
		Dim pt As PointF = ptCenter.ToPixPointF(m_MapCoords)
		' The label starts at the centroid itself, so the text sits to the lower right of it.
		' Unlike Map_DrawTextGD, nothing here clips to the view or checks that the label fits.
		Dim x As Single = pt.X
		Dim y As Single = pt.Y

		textsize = G.MeasureString(gd.Name, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
		G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
		G.DrawString(gd.Name, m_FontGrids, Brushes.Black, x, y)

		'-------------------------------------------------------------------------
		' Show the effective date as well
		'-------------------------------------------------------------------------
		If bDisplayDates Then
			Dim s As String = String.Format("Eff: {0}", objPS.m_dtBirth.ToString("g"))

			sizeCurrentMaxArea = New SizeF(200, 200)
			textsize = G.MeasureString(s, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
			y = y + textsize.Height
			G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
			G.DrawString(s, m_FontGrids, Brushes.Black, x, y)

			'-------------------------------------------------------------------------
			' Show the expiration date as well
			'-------------------------------------------------------------------------
			If objPS.m_dtDeath.Year < 2050 Then
				s = String.Format("Exp: {0}", objPS.m_dtDeath.ToString("g"))
			Else
				s = String.Format("Exp: NEVER")
			End If

			sizeCurrentMaxArea = New SizeF(200, 200)
			textsize = G.MeasureString(s, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
			y = y + textsize.Height
			G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
			G.DrawString(s, m_FontGrids, Brushes.Black, x, y)

			'-------------------------------------------------------------------------
			' Show the remarks
			'-------------------------------------------------------------------------
			If m_Data.m_bPolygonRemarks AndAlso objPS.m_szRemark.Length > 0 Then
				sizeCurrentMaxArea = New SizeF(320, 200)
				textsize = G.MeasureString(objPS.m_szRemark, m_FontGrids, sizeCurrentMaxArea, sf, nCharactersFilled, nLinesFilled)
				y = y + textsize.Height
				G.FillRectangle(Brushes.White, x, y, textsize.Width, textsize.Height)
				G.DrawString(objPS.m_szRemark, m_FontGrids, Brushes.Black, x, y)
			End If
		End If
	End Sub

	'-----------------------------------------------------------------------------------------------
	' Map_MouseMove
	'-----------------------------------------------------------------------------------------------
	Private Sub Map_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map.MouseMove

		' Update status info with global coords
		Dim Lon As Double
		Dim Lat As Double

		' Pixels map linearly to degrees from the map's top-left corner. Y is subtracted because
		' latitude falls as pixel rows grow. Example: Left -90, XtoLon 0.01 and X 100 give -89.
		Lon = m_MapCoords.Left + e.X * m_MapCoords.XtoLon
		Lat = m_MapCoords.Top - e.Y * m_MapCoords.YtoLat
		m_StatusBarPanel_Lat.Text = Format(Lat, "##.#####0")
		m_StatusBarPanel_Long.Text = Format(Lon, "###.#####0")

		' Are we zooming in/out?
		If m_bZooming Then
			Dim ptCur As Point
			Dim ptVertices() As Point

			'--------------------------------------------------------------------------------
			' We need to erase the last and redraw a new box.  XOR draws that to toggle
			' a drawing condition, so we just need to draw again.
			'--------------------------------------------------------------------------------
			ReDim ptVertices(3)			  ' 0..3; the four corners of the box

			' XOR drawing undoes itself, so redrawing the previous box restores the pixels under
			' it. This works only because the saved corners are the same clamped points that were
			' drawn.
			If m_ZoomLast.Count > 0 Then
				ptVertices(0) = m_ZoomLast.Pop
				ptVertices(1) = m_ZoomLast.Pop()
				ptVertices(2) = m_ZoomLast.Pop()
				ptVertices(3) = m_ZoomLast.Pop()
				DrawXorLine(Map, ptVertices(0), ptVertices(1))
				DrawXorLine(Map, ptVertices(1), ptVertices(2))
				DrawXorLine(Map, ptVertices(2), ptVertices(3))
				DrawXorLine(Map, ptVertices(3), ptVertices(0))
			End If

			'--------------------------------------------------------------------------------
			' Draw a new rectangle (we need to squeeze it down to the same proportions as
			' the Map; we'll use the width as our reference)
			'--------------------------------------------------------------------------------
			ptCur.X = Map.PointToClient(Control.MousePosition).X
			ptCur.Y = Map.PointToClient(Control.MousePosition).Y

			' Squeeze the rect into the same ratio as the Map
			ptCur.X = CInt((ptCur.Y - m_ZoomStartPoint.Y) * (Map.Width / Map.Height) * Sign(ptCur.Y - m_ZoomStartPoint.Y) * _
				 Sign(ptCur.X - m_ZoomStartPoint.X) _
				 + m_ZoomStartPoint.X)
			' Either branch lists the corners in drawing order, so consecutive vertices always
			' form an edge.
			If ptCur.Y >= m_ZoomStartPoint.Y Then
				ptVertices(0) = m_ZoomStartPoint
				ptVertices(1) = New Point(ptCur.X, m_ZoomStartPoint.Y)
				ptVertices(2) = ptCur
				ptVertices(3) = New Point(m_ZoomStartPoint.X, ptCur.Y)
			Else
				ptVertices(0) = m_ZoomStartPoint
				ptVertices(1) = New Point(m_ZoomStartPoint.X, ptCur.Y)
				ptVertices(2) = ptCur
				ptVertices(3) = New Point(ptCur.X, m_ZoomStartPoint.Y)
			End If

			' (box corners)
			' 0 = left top,     1 = right top
			' 3 = left bottom,  2 = right bottom

			' Keep the box from going out of bounds
			If ptVertices(0).X < 0 Then ptVertices(0).X = 0
			If ptVertices(1).X < 0 Then ptVertices(1).X = 0
			If ptVertices(2).X < 0 Then ptVertices(2).X = 0
			If ptVertices(3).X < 0 Then ptVertices(3).X = 0
			If ptVertices(0).X > Map.Width Then ptVertices(0).X = Map.Width
			If ptVertices(1).X > Map.Width Then ptVertices(1).X = Map.Width
			If ptVertices(2).X > Map.Width Then ptVertices(2).X = Map.Width
			If ptVertices(3).X > Map.Width Then ptVertices(3).X = Map.Width
			If ptVertices(0).Y < 0 Then ptVertices(0).Y = 0
			If ptVertices(1).Y < 0 Then ptVertices(1).Y = 0
			If ptVertices(2).Y < 0 Then ptVertices(2).Y = 0
			If ptVertices(3).Y < 0 Then ptVertices(3).Y = 0
			If ptVertices(0).Y > Map.Height Then ptVertices(0).Y = Map.Height
			If ptVertices(1).Y > Map.Height Then ptVertices(1).Y = Map.Height
			If ptVertices(2).Y > Map.Height Then ptVertices(2).Y = Map.Height
			If ptVertices(3).Y > Map.Height Then ptVertices(3).Y = Map.Height

			DrawXorLine(Map, ptVertices(0), ptVertices(1))
			DrawXorLine(Map, ptVertices(1), ptVertices(2))
			DrawXorLine(Map, ptVertices(2), ptVertices(3))
			DrawXorLine(Map, ptVertices(3), ptVertices(0))

			' Save the box as the last one drawn
			m_ZoomLast.Push(ptVertices(3))
			m_ZoomLast.Push(ptVertices(2))
			m_ZoomLast.Push(ptVertices(1))
			m_ZoomLast.Push(ptVertices(0))

			' Show the zoom icon
			If Map.Cursor.Equals(Cursors.NoMove2D) Then
				If e.Button = Windows.Forms.MouseButtons.Left Then
					Map.Cursor = m_Cursor_ZoomIn
				Else
					Map.Cursor = m_Cursor_ZoomOut
				End If
			End If

		Else
			Select Case m_FormMode
				Case QuickMapMode.Measure
					'--------------------------------------------------------------------------
					' Draw the points over the rubber band line
					'--------------------------------------------------------------------------
					If m_Measures.Count > 0 Then
						' Entries are pushed in pairs, from and then to, so the first Pop is the
						' end point. Redrawing the old rubber band in XOR erases it.
						While m_Measure_LastLine.Count > 0
							Dim ptCur As Point
							Dim ptLast As Point = m_Measure_LastLine.Pop
							ptCur = m_Measure_LastLine.Pop()
							DrawXorLine(Map, ptCur, ptLast)
						End While
						' Collection indices start at 1, so Count is the last fixed point.
						Dim ptFrom As Point = CType(m_Measures.Item(m_Measures.Count), Point)
						Dim ptTo As Point

						ptTo.X = Map.PointToClient(Control.MousePosition).X
						ptTo.Y = Map.PointToClient(Control.MousePosition).Y
						DrawXorLine(Map, ptFrom, ptTo)

						m_Measure_LastLine.Push(ptFrom)
						m_Measure_LastLine.Push(ptTo)

						'--------------------------------------------------------------------------
						' Alert the user to the distance being measured
						'--------------------------------------------------------------------------
						Dim sglLength As Single
						Dim seg As MapLineSegment = New MapLineSegment(ptFrom, ptTo, m_MapCoords, "")
						' Each segment is rounded to three decimals before it is shown or summed,
						' so the total is a sum of rounded segments. Example: 0.1234 mi rounds to
						' 0.123 and displays as "0.12 mi 649 ft" at 5280 ft per mile.
						sglLength = CSng(Math.Round(seg.LengthInMiles, 3))
						m_StatusBarPanel_Info.Text = "Segment= " & Format(sglLength, "#0.##") & " mi " & _
														Format(sglLength * 5280.0!, "##,##0") & " ft"

						'--------------------------------------------------------------------------
						' Sum the 'complete' paths into the total distance (this doesn't include
						' the curent rubber band line) - we will add that to the sum below
						'--------------------------------------------------------------------------
						Dim i As Integer
						' sglLength already holds the rubber band segment, so after the loop the
						' total is that segment plus every fixed segment from point 1 to point
						' Count.
						If m_Measures.Count > 1 Then
							For i = 1 To m_Measures.Count - 1
								Dim ptF As Point = CType(m_Measures.Item(i), Point)
								Dim ptT As Point = CType(m_Measures.Item(i + 1), Point)

								Dim seg2 As MapLineSegment = New MapLineSegment(ptF, ptT, m_MapCoords, "")
								sglLength = CSng(sglLength + Math.Round(seg2.LengthInMiles, 3))
							Next
							m_StatusBarPanel_Info.Text = m_StatusBarPanel_Info.Text & _
														 "  Total= " & Format(sglLength, "#0.##") & " mi " & _
														 Format(sglLength * 5280.0!, "##,##0") & " ft"
						End If

						'--------------------------------------------------------------------------
						' Repaint the segments just drawn (to keep the color intact)
						'--------------------------------------------------------------------------
						If m_Measures.Count > 1 Then
							' XOR lines crossing the fixed path change its colour, so the path is
							' repainted solid yellow after each move.
							Dim g As Graphics = Map.CreateGraphics
							Dim penPath As New Pen(Color.Yellow, 3)
							For i = 1 To m_Measures.Count - 1
								Dim ptF As Point = CType(m_Measures.Item(i), Point)
								Dim ptT As Point = CType(m_Measures.Item(i + 1), Point)

								g.DrawLine(penPath, ptF, ptT)
							Next
							penPath.Dispose()
							g.Dispose()
						End If
					End If
				Case Else
					' We reckonize that someone wanted to do something with a
					' gridlet ... find out where the click is occurring
					If Not Me.m_MapMouseDownButton = Windows.Forms.MouseButtons.Left Then Exit Sub

					'--------------------------------------------------------------------------------
					' Get the point clicked and calculate the county poly based on that click event
					'--------------------------------------------------------------------------------
					Dim ClickPoint As PolyMap.MapPoint = New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, _
												   Map.PointToClient(Control.MousePosition).Y, _
												   Me.m_MapCoords, "")

					' Read the cached county before the lookup, because Map_GetCountyPolyFromPoint
					' overwrites m_polyLastCountyPolyClicked with whatever county the point falls
					' in.
					Dim polyLastClicked As MapPoly = Me.m_polyLastCountyPolyClicked
					Dim polyCountyClicked As MapPoly = Map_GetCountyPolyFromPoint(ClickPoint)

					'--------------------------------------------------------------------------------
					' If we haven't clicked on a new poly AND we're not going after gridlets
					'	then quit
					'--------------------------------------------------------------------------------
					If polyCountyClicked Is Nothing Then Exit Sub
					' In county mode a drag inside one county acts only once, so a held button
					' does not re-apply the action on every move. In gridlet mode every move is
					' handled, since the gridlet can change without leaving the county.
					If polyCountyClicked Is polyLastClicked AndAlso Not Me.m_FormModeGridlets Then Exit Sub

					'------------------------------------------------------------------------
					' An ADD was received ... handle it.
					'------------------------------------------------------------------------
					If Me.m_FormMode = QuickMapMode.GS_Add Then
						' These are the same handlers as in Map_MouseDown, so a left-button drag
						' applies the current action to each county or gridlet the pointer passes
						' over.
						If Handle_GS_Add(ClickPoint, polyCountyClicked) Then
							Me.Map.Refresh()
						End If
						' UpdateUI runs even when nothing changed; only the repaint depends on the
						' result.
						Me.UpdateUI()
						Exit Sub
					End If

					'------------------------------------------------------------------------
					' A DELETE was received ... handle it.
					'------------------------------------------------------------------------
					If Me.m_FormMode = QuickMapMode.GS_Del Then
						If Handle_GS_Del(ClickPoint, polyCountyClicked) Then
							Me.Map.Refresh()
						End If
						Me.UpdateUI()
						Exit Sub
					End If

					'------------------------------------------------------------------------
					' A MODIFY was received ... handle it.
					'------------------------------------------------------------------------
					If Me.m_FormMode = QuickMapMode.GS_Modify Then
						If Handle_GS_Modify(ClickPoint, polyCountyClicked) Then
							Me.Map.Refresh()
						End If
						Me.UpdateUI()
						Exit Sub
					End If

					'------------------------------------------------------------------------
					' A MODIFY REMARKS was received ... handle it.
					'------------------------------------------------------------------------
					If Me.m_FormMode = QuickMapMode.GS_ModRemarks Then
						If Handle_GS_ModRemarks(ClickPoint, polyCountyClicked) Then
							Me.Map.Refresh()
						End If
						Me.UpdateUI()
						Exit Sub
					End If

					'------------------------------------------------------------------------
					' A GS_UNDO was received ... handle it.
					'------------------------------------------------------------------------
					If Me.m_FormMode = QuickMapMode.GS_Undo Then
						If Handle_GS_Undo(ClickPoint, polyCountyClicked) Then
							Me.Map.Refresh()
						End If
						Me.UpdateUI()
						Exit Sub
					End If
			End Select
		End If

	End Sub
	'-----------------------------------------------------------------------------------------------
	' Map_MouseDown
	'-----------------------------------------------------------------------------------------------
	Private Sub Map_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Map.MouseDown

		' Keep track of the mousedown button (left/right)
		m_MapMouseDownButton = e.Button

		' A press in Move mode only starts a drag-zoom. The new empty stack means the first move
		' has no earlier box to erase. Presses made while already zooming fall through to the
		' selection code below.
		If m_FormMode = QuickMapMode.Move AndAlso _
			Not m_bZooming Then
			m_bZooming = True
			m_ZoomStartPoint = New Point _
				(Map.PointToClient(Control.MousePosition).X, _
				 Map.PointToClient(Control.MousePosition).Y)
			m_ZoomLast = New Stack
			Exit Sub
		End If

		'--------------------------------------------------------------------------------
		' Get the point clicked and calculate the county poly based on that click event
		'--------------------------------------------------------------------------------
		Dim ClickPoint As PolyMap.MapPoint
		Dim objCountyPoly As MapPoly

		' If we're not on the left mouse button (SELECT) then exit sub
		If Not Me.m_MapMouseDownButton = Windows.Forms.MouseButtons.Left Then Exit Sub

		' Reset the last clicked poly point as we have a new click
		m_polyLastCountyPolyClicked = Nothing

		' The cache was cleared just above, so this lookup does a full search. It then leaves this
		' county cached, and in county mode later moves inside the same county do nothing.
		ClickPoint = New PolyMap.MapPoint(Map.PointToClient(Control.MousePosition).X, _
									   Map.PointToClient(Control.MousePosition).Y, _
									   Me.m_MapCoords, "")
		objCountyPoly = Map_GetCountyPolyFromPoint(ClickPoint)
		If objCountyPoly Is Nothing Then Exit Sub

		'------------------------------------------------------------------------
		' An ADD was received ... handle it.
		'------------------------------------------------------------------------
		If Me.m_FormMode = QuickMapMode.GS_Add Then
			If Handle_GS_Add(ClickPoint, objCountyPoly) Then
				Me.Map.Refresh()
			End If
			Me.UpdateUI()
			Exit Sub
		End If

		'------------------------------------------------------------------------
		' A DELETE was received ... handle it.
		'------------------------------------------------------------------------
		If Me.m_FormMode = QuickMapMode.GS_Del Then
			If Handle_GS_Del(ClickPoint, objCountyPoly) Then
				Me.Map.Refresh()
			End If
			Me.UpdateUI()
			Exit Sub
		End If

		'------------------------------------------------------------------------
		' A MODIFY was received ... handle it.
		'------------------------------------------------------------------------
		If Me.m_FormMode = QuickMapMode.GS_Modify Then
			If Handle_GS_Modify(ClickPoint, objCountyPoly) Then
				Me.Map.Refresh()
			End If
			Me.UpdateUI()
			Exit Sub
		End If

		'------------------------------------------------------------------------
		' A MODIFY REMARKS was received ... handle it.
		'------------------------------------------------------------------------
		If Me.m_FormMode = QuickMapMode.GS_ModRemarks Then
			If Handle_GS_ModRemarks(ClickPoint, objCountyPoly) Then
				Me.Map.Refresh()
			End If
			Me.UpdateUI()
			Exit Sub
		End If

		'------------------------------------------------------------------------
		' A GS_UNDO was received ... handle it.
		'------------------------------------------------------------------------
		If Me.m_FormMode = QuickMapMode.GS_Undo Then
			If Handle_GS_Undo(ClickPoint, objCountyPoly) Then
				Me.Map.Refresh()
			End If
			Me.UpdateUI()
			Exit Sub
		End If

	End Sub

	'-----------------------------------------------------------------------------------------------
	' Handle_GS_Add
	'-----------------------------------------------------------------------------------------------
	Private Function Handle_GS_Add(ByRef ClickPoint As PolyMap.MapPoint, _
								   ByRef poly As PolyMap.MapPoly) As Boolean

		' Selects the clicked county or gridlet, or renews it if it has expired. Returns True only
		' when the selection set changed, which tells the caller to refresh the map.
		Dim szKey As String
		Dim objGS As GridSelection = Nothing
		Dim bGridStatusChanged As Boolean = False
		Dim GS_Status As GridStatus
		Dim iGridletNumber As Integer

		'-------------------------------------------------------------------------
		' Get either the gridlet number that we clicked on or, if we're not
		' doing gridlets, assume 255 (meaning all gridlets selected)
		'-------------------------------------------------------------------------
		If Me.m_FormModeGridlets Then
			iGridletNumber = GetGridletFromPoint(ClickPoint, poly)
			' The key is the county name plus a two-digit gridlet number, so gridlet 5 gives
			' "name-05". It must match the HashKey that selections are stored under, or later
			' clicks will not find them.
			szKey = String.Concat(poly.Name, "-", iGridletNumber.ToString("D2"))
		Else
			iGridletNumber = 255
			szKey = poly.Name
		End If

		'--------------------------------------------------------------------------------
		' Look for the gs
		'--------------------------------------------------------------------------------
		objGS = CType(Me.m_Data.m_MemberGrids.Item(szKey), GridSelection)

		' If the grid isn't selected, select it
		If objGS Is Nothing Then
			' A new selection takes the NEW_BIRTH and NEW_DEATH dates and the current default
			' remarks.
			objGS = New GridSelection(poly.Name, iGridletNumber, True, m_DATES.NEW_BIRTH, m_DATES.NEW_DEATH, Me.m_szDefaultRemarks)
			Me.m_Data.m_MemberGrids.Add(objGS.HashKey, objGS)
			bGridStatusChanged = True
		Else
			' If the selection has expired, renew it
			GS_Status = objGS.GetStatus(Me.m_dtReferenceDate)
			' Selections that are still active are left untouched and the function returns False,
			' so dragging over them causes no repaint.
			If GS_Status = GridSelection.GridStatus.Existing_Expired _
				Or GS_Status = GridSelection.GridStatus.New_Expired Then
				' Get new selection dates (killing the expired ones)
				objGS.m_dtBirth = Me.m_DATES.NEW_BIRTH
				objGS.m_dtDeath = Me.m_DATES.NEW_DEATH
				objGS.m_bModified = True	 ' This one was expired, so action requires a re-insert
				bGridStatusChanged = True
			End If
		End If
		Return (bGridStatusChanged)

	End Function

	'-----------------------------------------------------------------------------------------------
	' Handle_GS_Del
	'-----------------------------------------------------------------------------------------------
	Public Function Handle_GS_Del(ByRef ClickPoint As PolyMap.MapPoint, _
								  ByRef poly As PolyMap.MapPoly) As Boolean

		' Deselects the clicked county or gridlet. Returns True whenever a selection was found,
		' even if its dates were already expired.
		Dim szKey As String
		Dim objGS As GridSelection = Nothing
		Dim bGridStatusChanged As Boolean = False
		Dim iGridletNumber As Integer

		'-------------------------------------------------------------------------
		' Get either the gridlet number that we clicked on or, if we're not
		' doing gridlets, assume 255 (meaning all gridlets selected)
		'-------------------------------------------------------------------------
		If Me.m_FormModeGridlets Then
			iGridletNumber = GetGridletFromPoint(ClickPoint, poly)
			szKey = String.Concat(poly.Name, "-", iGridletNumber.ToString("D2"))
		Else
			iGridletNumber = 255
			szKey = poly.Name
		End If

		'--------------------------------------------------------------------------------
		' Are they clicking on an existing grid?  if so, remove it
		'--------------------------------------------------------------------------------
		objGS = CType(Me.m_Data.m_MemberGrids.Item(szKey), GridSelection)

		' If the grid is selected, de-select it
		If Not objGS Is Nothing Then
			' A selection that is still new is dropped outright. An existing one stays in the
			' collection, keeping its birth date, with its expiration dates taken from
			' SelectionExpirationDateFromAction.
			If objGS.m_bNewSelection Then
				Me.m_Data.m_MemberGrids.Remove(objGS.HashKey)
				objGS = Nothing
			Else
				objGS.Update(objGS.m_dtBirth, _
							 Me.m_DATES.SelectionExpirationDateFromAction(True), _
							 Me.m_DATES.SelectionExpirationDateFromAction(False))
			End If
			bGridStatusChanged = True
		End If
		Return (bGridStatusChanged)

	End Function

	'-----------------------------------------------------------------------------------------------
	' Handle_GS_Modify
	'-----------------------------------------------------------------------------------------------
	Public Function Handle_GS_Modify(ByRef ClickPoint As PolyMap.MapPoint, _
									 ByRef poly As PolyMap.MapPoly) As Boolean

		' Acts only on grids that are already selected; a click on an unselected grid creates
		' nothing and returns False.
		Dim szKey As String
		Dim objGS As GridSelection = Nothing
		Dim bGridStatusChanged As Boolean = False
		Dim iGridletNumber As Integer

		'-------------------------------------------------------------------------
		' Get either the gridlet number that we clicked on or, if we're not
		' doing gridlets, assume 255 (meaning all gridlets selected)
		'-------------------------------------------------------------------------
		If Me.m_FormModeGridlets Then
			iGridletNumber = GetGridletFromPoint(ClickPoint, poly)
			szKey = String.Concat(poly.Name, "-", iGridletNumber.ToString("D2"))
		Else
			iGridletNumber = 255
			szKey = poly.Name
		End If

		'--------------------------------------------------------------------------------
		' Are they clicking on an existing grid?  if so, modify it
		'--------------------------------------------------------------------------------
		objGS = CType(Me.m_Data.m_MemberGrids.Item(szKey), GridSelection)

		' If the grid is selected, update its dates and remarks
		If Not objGS Is Nothing Then
			' Unlike a delete, this replaces the birth date with UPDATE_BIRTH and also overwrites
			' the remarks.
			objGS.Update(m_DATES.UPDATE_BIRTH, _
						 m_DATES.UPDATE_DEATH, _
						 m_DATES.SelectionExpirationDateFromAction(False), _
						 Me.m_szDefaultRemarks)
			bGridStatusChanged = True
		End If
		Return (bGridStatusChanged)

	End Function

	'-----------------------------------------------------------------------------------------------
	' Handle_GS_ModRemarks
	'-----------------------------------------------------------------------------------------------
	Public Function Handle_GS_ModRemarks(ByRef ClickPoint As PolyMap.MapPoint, _
										 ByRef poly As PolyMap.MapPoly) As Boolean

		' Changes only the remarks, to m_szDefaultRemarks; the dates are untouched.
		Dim szKey As String
		Dim objGS As GridSelection = Nothing
		Dim bGridStatusChanged As Boolean = False
		Dim iGridletNumber As Integer

		'-------------------------------------------------------------------------
		' Get either the gridlet number that we clicked on or, if we're not
		' doing gridlets, assume 255 (meaning all gridlets selected)
		'-------------------------------------------------------------------------
		If Me.m_FormModeGridlets Then
			iGridletNumber = GetGridletFromPoint(ClickPoint, poly)
			szKey = String.Concat(poly.Name, "-", iGridletNumber.ToString("D2"))
		Else
			iGridletNumber = 255
			szKey = poly.Name
		End If

		'--------------------------------------------------------------------------------
		' Are they clicking on an existing grid?  if so, update its remarks
		'--------------------------------------------------------------------------------
		objGS = CType(Me.m_Data.m_MemberGrids.Item(szKey), GridSelection)

		' If the grid is selected, update its remarks
		If Not objGS Is Nothing Then
			objGS.Update(Me.m_szDefaultRemarks)
			bGridStatusChanged = True
		End If
		Return (bGridStatusChanged)

	End Function

	'-----------------------------------------------------------------------------------------------
	' Handle_GS_Undo
	'-----------------------------------------------------------------------------------------------
	Public Function Handle_GS_Undo(ByRef ClickPoint As PolyMap.MapPoint, _
								   ByRef poly As PolyMap.MapPoly) As Boolean

		' Reverts the clicked selection. A new selection is removed, and an existing one is
		' restored from m_MemberGridsUnmodified.
		Dim szKey As String
		Dim objGS As GridSelection = Nothing
		Dim objGSu As GridSelection = Nothing
		Dim bGridStatusChanged As Boolean = False
		Dim iGridletNumber As Integer

		'-------------------------------------------------------------------------
		' Get either the gridlet number that we clicked on or, if we're not
		' doing gridlets, assume 255 (meaning all gridlets selected)
		'-------------------------------------------------------------------------
		If Me.m_FormModeGridlets Then
			iGridletNumber = GetGridletFromPoint(ClickPoint, poly)
			szKey = String.Concat(poly.Name, "-", iGridletNumber.ToString("D2"))
		Else
			iGridletNumber = 255
			szKey = poly.Name
		End If

		'--------------------------------------------------------------------------------
		' Are they clicking on an existing grid?  if so, revert it
		'--------------------------------------------------------------------------------
		objGS = CType(Me.m_Data.m_MemberGrids.Item(szKey), GridSelection)

		' If the grid is selected...
		If Not objGS Is Nothing Then
			If objGS.m_bNewSelection Then
				m_Data.m_MemberGrids.Remove(objGS.HashKey)
				objGS = Nothing
			Else
				' We want to go back to the state of the grid unmodified.
				' All pointers for change thusfar will be terminated.
				objGSu = CType(m_Data.m_MemberGridsUnmodified.Item(objGS.HashKey), GridSelection)
				' Without a stored unmodified copy the selection stays as it is, yet the function
				' still reports a change and the map repaints.
				If Not IsNothing(objGSu) Then objGS.RevertFrom(objGSu)
			End If
			bGridStatusChanged = True
		End If
		Return (bGridStatusChanged)

	End Function


	'-----------------------------------------------------------------------------------------------
	' Map_GetCountyPolyFromPoint
	'-----------------------------------------------------------------------------------------------
	Private Function Map_GetCountyPolyFromPoint(ByRef P As PolyMap.MapPoint) As PolyMap.MapPoly
		' Given a point on a county, return the poly

		'--------------------------------------------------------------------------------
		' Optimizes lookups by first seeing if this is the same county as last time
		'--------------------------------------------------------------------------------
		If Not Me.m_polyLastCountyPolyClicked Is Nothing Then
			' The cache check avoids scanning every county while the pointer stays inside one.
			If Not Me.m_polyLastCountyPolyClicked.IsPointIn(P) Then
				Me.m_polyLastCountyPolyClicked = Nothing
			Else
				Return (Me.m_polyLastCountyPolyClicked)
			End If
		End If

		'--------------------------------------------------------------------------------
		' Couldn't optimize - too bad - let's try to find a new county
		'--------------------------------------------------------------------------------
		Dim de As DictionaryEntry
		Dim poly As PolyMap.MapPoly

		' The first match wins, so where polygons overlap, the enumeration order of m_CountyGrids
		' decides. If no county contains the point, the cache stays Nothing and Nothing is
		' returned.
		For Each de In m_Data.m_CountyGrids
			poly = CType(de.Value, PolyMap.MapPoly)
			If poly.IsPointIn(P) Then
				Me.m_polyLastCountyPolyClicked = poly
				Exit For
			End If
		Next de

		Return (Me.m_polyLastCountyPolyClicked)

	End Function


End Class
