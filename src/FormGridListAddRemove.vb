' Form that takes a typed list of grid names and either adds them to or removes them from the
' member grid selections held in m_Data. Each button first runs GET_GRID_LIST, which checks every
' line against the county's grids and asks the user to confirm. Only the grids that pass go into
' m_GridList, which the button's loop then applies to m_MemberGrids before closing the form. The
' caller must set m_Data (and usually the dates and remarks) before either button is pressed.
Imports System.Data.OleDb
Imports System.Collections
Imports System.Text
Imports System.IO

Public Class FormGridListAddRemove

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Must be set by the caller before a button is clicked, because GET_GRID_LIST looks up
    ''' m_CountyGrids on it; if it is Nothing, that lookup throws and ends up in the parse-failure
    ''' message.
    ''' </summary>
    Public m_Data As FormLoadDataParams = Nothing
    Public m_DATES As New CDateData
    ''' <summary>
    ''' Captured when the form is created, unless the caller overwrites it; ADD uses it to decide
    ''' whether an existing selection has expired.
    ''' </summary>
    Public m_dtReferenceDate As Date = Now
    Public m_szDefaultRemarks As String = String.Empty

    ''' <summary>
    ''' Holds the validated, upper-cased grid names from the last GET_GRID_LIST call; a grid entered
    ''' on two lines appears twice here and is counted twice.
    ''' </summary>
    Private m_GridList As New ArrayList
    Private m_nGridsFailed As Integer = 0
#Region " Utility Functions "
    Private Sub UpdateUI()

        ' Text made only of whitespace still enables the buttons; GET_GRID_LIST trims it and then
        ' reports that no grids were entered.
        Me.btnADD.Enabled = Me.txtLIST.Text.Length > 0
        Me.btnDEL.Enabled = Me.txtLIST.Text.Length > 0

        Me.Label_INFO.Text = String.Format("{0} Lines ({1} Characters)", Me.txtLIST.Lines.Length, Me.txtLIST.Text.Length)
    End Sub
    Private Sub txtLIST_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLIST.TextChanged
        UpdateUI()
    End Sub

    Private Sub FormGridListAddRemove_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateUI()
    End Sub
    ''' <summary>
    ''' Returns True only when at least one valid grid was found and the user pressed OK on the
    ''' summary. For example, the lines "a1", a blank line and "zz9" (not in the county) give
    ''' m_GridList = {"A1"}, m_nGridsFailed = 1, and the summary "1 valid ... 1 invalid".
    ''' </summary>
    Private Function GET_GRID_LIST() As Boolean
        Me.m_GridList.Clear()
        Me.m_nGridsFailed = 0
        Dim szTEXT_LIST As String = Me.txtLIST.Text.Trim
        If szTEXT_LIST.Length = 0 Then
            MsgBox("No grids entered!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            Return False
        End If

        Dim SR As StringReader = Nothing
        Dim Result As Boolean = False
        Dim bSuppressWarnings As Boolean = False
        Dim bAbort As Boolean = False
        Dim szInvalidGrids As New System.Text.StringBuilder

        Try

            SR = New StringReader(szTEXT_LIST)
            Dim szGrid As String = SR.ReadLine()

            Dim Response As MsgBoxResult

            While Not szGrid Is Nothing
                szGrid = szGrid.Trim.ToUpper

                ' Blank lines are skipped silently and count as neither valid nor invalid.
                If szGrid.Length > 0 Then
                    If Me.m_Data.m_CountyGrids.ContainsKey(szGrid) = False Then

                        ' Invalid names are kept one per line so the same text can be put back
                        ' into txtLIST.
                        If szInvalidGrids.Length > 0 Then
                            szInvalidGrids.Append(Microsoft.VisualBasic.vbNewLine)
                        End If
                        szInvalidGrids.Append(szGrid)


                        ' bSuppressWarnings becomes True after NO, and from then on the prompt is
                        ' skipped and every invalid grid is treated as YES.
                        If bSuppressWarnings = False Then
                            Response = MsgBox("WARNING: Grid in list not found in county:" & Microsoft.VisualBasic.vbNewLine & Microsoft.VisualBasic.vbNewLine & szGrid _
                                              & Microsoft.VisualBasic.vbNewLine & Microsoft.VisualBasic.vbNewLine & "YES to Continue" _
                                              & Microsoft.VisualBasic.vbNewLine & "NO to Continue and suppress further warnings" _
                                              & Microsoft.VisualBasic.vbNewLine & "Cancel to Cancel this process", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, "WARNING")
                        Else
                            Response = Microsoft.VisualBasic.MsgBoxResult.Yes
                        End If
                        Select Case Response
                            Case MsgBoxResult.No
                                bSuppressWarnings = True
                            Case MsgBoxResult.Cancel
                                bAbort = True
                                Me.m_GridList.Clear()
                                ' Leaving through GoTo from inside the Try still runs the Finally
                                ' block, so the reader is closed, and Result stays False.
                                GoTo ExitProc
                        End Select

                        ' An invalid grid is only counted here; it is never added to m_GridList.
                        Me.m_nGridsFailed += 1
                    Else
                        Me.m_GridList.Add(szGrid)
                    End If
                End If

                szGrid = SR.ReadLine()
            End While

            SR.Close()
            SR = Nothing
            If Me.m_GridList.Count > 0 Then
                Dim szMSG As String

                If Me.m_nGridsFailed = 0 Then
                    szMSG = String.Format("There were {0} grids entered." & vbNewLine & vbNewLine & "Continue?", Me.m_GridList.Count)
                Else
                    szMSG = String.Format("There were {0} valid grids entered," & vbNewLine & "and {1} invalid grids which will be ignored." & vbNewLine & vbNewLine & "Continue?", Me.m_GridList.Count, Me.m_nGridsFailed)
                End If

                If MsgBox(szMSG, MsgBoxStyle.OKCancel) <> MsgBoxResult.Ok Then
                    If m_nGridsFailed > 0 Then
                        ' After a cancel, this offers to put only the rejected grids back in the
                        ' text box so the user can correct them; either way the function returns
                        ' False.
                        If (MsgBox("Cancelled" & vbNewLine & vbNewLine & "Do you want to replace the grid list entered" & vbNewLine & vbNewLine & "with the list of invalid grids found?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel)) = MsgBoxResult.Yes Then
                            Me.txtLIST.Text = szInvalidGrids.ToString
                        End If
                    End If
                    GoTo ExitProc

                End If
                Result = True
            Else
                MsgBox("There were no valid grids entered.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
            End If

        Catch ex As Exception
            MsgBox("Failed to parse grid list:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly)
        Finally
            If SR Is Nothing = False Then
                SR.Close()
                SR = Nothing
            End If

        End Try
ExitProc:
        Return Result
    End Function
#End Region

#Region " Button Handlers "
    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        Dim bResult As Boolean = GET_GRID_LIST()
        If bResult = False Then
            Return
        End If

        Dim nGridlet As Integer = 255 'The whole grid (0xFF), as for an existing selection

        Dim SELECTION As GridSelection = Nothing
        Dim nTotalChanged As Integer = 0
        For Each szGrid As String In Me.m_GridList
            Dim szKey As String = szGrid 'this is the key that gets used

            SELECTION = Me.m_Data.m_MemberGrids(szKey)
            ' A grid with no existing selection is created as a new selection using the NEW dates
            ' and the default remarks.
            If SELECTION Is Nothing Then
                'its new
                SELECTION = New GridSelection(szGrid, nGridlet, True, Me.m_DATES.NEW_BIRTH, Me.m_DATES.NEW_DEATH, Me.m_szDefaultRemarks)
                Me.m_Data.m_MemberGrids.Add(SELECTION.HashKey, SELECTION)
                nTotalChanged += 1
            Else
                Dim nStatus As GridSelection.GridStatus = SELECTION.GetStatus(Me.m_dtReferenceDate)
                ' An existing selection is changed only if it has expired as of m_dtReferenceDate;
                ' a still-active selection is left alone and is not counted.
                If nStatus = GridSelection.GridStatus.Existing_Expired Or nStatus = GridSelection.GridStatus.New_Expired Then
                    SELECTION.m_dtBirth = Me.m_DATES.NEW_BIRTH
                    SELECTION.m_dtDeath = Me.m_DATES.NEW_DEATH
                    SELECTION.m_bModified = True
                    nTotalChanged += 1
                End If
            End If

        Next
        ' The total is taken over m_GridList, so any valid grid that needed no change makes the
        ' first number smaller than the second.
        MsgBox("There were " & nTotalChanged & " of " & Me.m_GridList.Count & " grids updated.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "ADD / SELECT")
        Me.Close()
    End Sub

    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        Dim bResult As Boolean = GET_GRID_LIST()
        If bResult = False Then
            Return
        End If


        Dim SELECTION As GridSelection = Nothing
        Dim nTotalChanged As Integer = 0

        For Each szGrid As String In Me.m_GridList
            Dim szKey As String = szGrid 'this is the key that gets used

            SELECTION = Me.m_Data.m_MemberGrids(szKey)
            If SELECTION Is Nothing = False Then

                ' A selection that was only added in this session is removed from the dictionary
                ' outright; an older one is kept and updated instead.
                If SELECTION.m_bNewSelection Then
                    Me.m_Data.m_MemberGrids.Remove(SELECTION.HashKey)
                    SELECTION = Nothing
                Else
                    ' Keeps the existing birth date and passes the two values from m_DATES to
                    ' Update; the selection stays in m_MemberGrids.
                    SELECTION.Update(SELECTION.m_dtBirth, Me.m_DATES(True), Me.m_DATES(False))
                End If

                ' Grids with no current selection are skipped and not counted, while both removal
                ' and update count as a change.
                nTotalChanged += 1
            End If


        Next

        MsgBox("There were " & nTotalChanged & " of " & Me.m_GridList.Count & " grids updated.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, "DEL / DESELECT")
        ' The form closes after reporting, even when no grid was changed.
        Me.Close()
    End Sub
#End Region
End Class
