''' <summary>
''' Posts each modified grid selection in a member's grid collection to the server on a worker
''' thread, one stored-procedure call per grid, and reports progress through events. Start stores
''' the shared FormLoadDataParams, clears the abort flag and launches Run. Run calls PerformPost and
''' writes the outcome back into that shared object before raising Stopped. PerformPost first counts
''' the modified grids for GridsToPost, then builds and runs an EXEC statement for each one. It
''' retries failed calls and clears a grid's modified flag once the server accepts it, and setting
''' m_bAbort from another thread ends the work before the next attempt.
''' </summary>
Public Class QuickMapPostGridsThread

	''' <summary>
	''' All these events are raised on the worker thread that Start creates, not on the thread that
	''' called Start.
	''' </summary>
	Public Event PostingError(ByVal szPolyName As String, ByVal szReason As String)
	Public Event StatusUpdate(ByVal szStatus As String)
	Public Event GridsToPost(ByVal nCount As Integer)
	Public Event Started()
	Public Event Posted(ByVal szPolyName As String)
  Public Event Stopped(ByVal bSuccess As Boolean)

  Private m_Thread As Threading.Thread
  Private m_szLastError As String
  ''' <summary>
  ''' Shared with the caller: Run writes m_bSuccess and m_szError back into this object when posting
  ''' ends.
  ''' </summary>
  Private m_Data As FormLoadDataParams = Nothing

  ''' <summary>
  ''' Read before every posting attempt, retries included; once True, PerformPost returns False and
  ''' Run reports "Posting Aborted".
  ''' </summary>
  Public m_bAbort As Boolean = False

	Function GetLastError() As String
		Return m_szLastError
	End Function

	''' <summary>
	''' Each call replaces the thread reference and resets the abort flag; it neither waits for nor
	''' stops a thread that is already running.
	''' </summary>
	Sub Start(ByVal theParam As FormLoadDataParams)
		m_Data = theParam
		m_bAbort = False
		Dim Starter As Threading.ThreadStart = New Threading.ThreadStart(AddressOf Me.Run)
		m_Thread = New Threading.Thread(Starter)
		m_Thread.Name = "QuickMapPostGridsThread"
		m_Thread.Start()
	End Sub

	''' <summary>
	''' Thread entry point. An exception from PerformPost counts as failure and keeps its message,
	''' and the results go into m_Data before Stopped fires so handlers can read them.
	''' </summary>
	Sub Run()
    Dim bSuccess As Boolean = False
    RaiseEvent Started()

    Try
      bSuccess = PerformPost()
    Catch ex As Exception
      m_szLastError = ex.Message
      bSuccess = False
    End Try

    m_Data.m_bSuccess = bSuccess
    m_Data.m_szError = m_szLastError

    If bSuccess Then
      RaiseEvent StatusUpdate("Posting Completed")
    Else
      RaiseEvent StatusUpdate("Posting Aborted")
    End If

    RaiseEvent Stopped(bSuccess)

  End Sub

  ''' <summary>
  ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example it's
  ''' becomes it''s; Nothing is returned unchanged.
  ''' </summary>
  Private Function SqlQuote(ByVal szValue As String) As String
    If szValue Is Nothing Then Return szValue
    Return szValue.Replace("'", "''")
  End Function

  '======================================================================================================================
  '
  ' POSTING GRID SELECTIONS
  '
  ' Generates all the SQL statements using GS_PostGridSelection and posts them to the server
  '
  '======================================================================================================================
  Function PerformPost() As Boolean
    Dim Entry As DictionaryEntry
    Dim theGrid As GridSelection
    Dim nGrids As Integer = 0

    ' This first pass only counts, so listeners learn the total before any grid is posted.
    For Each Entry In m_Data.m_MemberGrids
      theGrid = Entry.Value
      If theGrid.m_bModified Then
        nGrids += 1 'We count the number of grids we have to post
      End If
    Next

    RaiseEvent GridsToPost(nGrids) 'Fire GridsToPost event

    For Each Entry In m_Data.m_MemberGrids
      theGrid = Entry.Value

      If theGrid.m_bModified Then
        Dim szStatus As String
        Dim szProcedure As String
        Dim szSQLStatement As String
        Dim szBirth, szDeath As String
        Dim nRetry As Integer = 0
        ' Each pass is one attempt for this grid; the loop ends on a server reply, on abort, or
        ' when the user cancels after repeated failures.
        Do

          If m_bAbort Then Return False

          If nRetry = 0 Then
            szStatus = String.Format("Posting '{0}'", theGrid.HashKey())
          Else
            szStatus = String.Format("Posting '{0}' [Retry {1}]", theGrid.HashKey(), nRetry)
          End If
          RaiseEvent StatusUpdate(szStatus) 'Fire StatusUpdate event

          ' Built field by field as year-month-day hour:minute:second with milliseconds fixed at
          ' .000, so any fractional seconds are dropped.
          szBirth = String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.000", theGrid.m_dtBirth.Year, theGrid.m_dtBirth.Month, theGrid.m_dtBirth.Day, theGrid.m_dtBirth.Hour, theGrid.m_dtBirth.Minute, theGrid.m_dtBirth.Second)
          szDeath = String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}.000", theGrid.m_dtDeath.Year, theGrid.m_dtDeath.Month, theGrid.m_dtDeath.Day, theGrid.m_dtDeath.Hour, theGrid.m_dtDeath.Minute, theGrid.m_dtDeath.Second)
          ' Gridlet applications call a different procedure, which takes the grid's gridlet number
          ' as an extra unquoted numeric argument after the name.
          If m_Data.m_AppData.Gridlets Then ' This is a "Gridlet" type of application
            szProcedure = "GS_PostQMGridSelection"
            ' When remarks are posted, an empty remark is sent as SQL NULL rather than as an empty
            ' string.
            If Not m_Data.m_bPolygonRemarks Then ' We don't want to post remarks
              szSQLStatement = String.Format("EXEC {0} '{1}',{2},'{3}','{4}','{5}',{6},'{7}','{8}'", szProcedure, SqlQuote(m_Data.m_AppData.ServerUsername), m_Data.m_nMemberID, SqlQuote(m_Data.m_szST), SqlQuote(m_Data.m_szCO), SqlQuote(theGrid.m_szName), theGrid.m_nGridlet, szBirth, szDeath)
            Else ' We want to post remarks
              If theGrid.m_szRemarks.Length > 0 Then
                szSQLStatement = String.Format("EXEC {0} '{1}',{2},'{3}','{4}','{5}',{6},'{7}','{8}','{9}'", szProcedure, SqlQuote(m_Data.m_AppData.ServerUsername), m_Data.m_nMemberID, SqlQuote(m_Data.m_szST), SqlQuote(m_Data.m_szCO), SqlQuote(theGrid.m_szName), theGrid.m_nGridlet, szBirth, szDeath, SqlQuote(theGrid.m_szRemarks))
              Else
                szSQLStatement = String.Format("EXEC {0} '{1}',{2},'{3}','{4}','{5}',{6},'{7}','{8}',NULL", szProcedure, SqlQuote(m_Data.m_AppData.ServerUsername), m_Data.m_nMemberID, SqlQuote(m_Data.m_szST), SqlQuote(m_Data.m_szCO), SqlQuote(theGrid.m_szName), theGrid.m_nGridlet, szBirth, szDeath)
              End If
            End If
          Else
            szProcedure = "GS_PostGridSelection"
            If Not m_Data.m_bPolygonRemarks Then ' We don't want to post remarks
              szSQLStatement = String.Format("EXEC {0} '{1}',{2},'{3}','{4}','{5}','{6}','{7}'", szProcedure, SqlQuote(m_Data.m_AppData.ServerUsername), m_Data.m_nMemberID, SqlQuote(m_Data.m_szST), SqlQuote(m_Data.m_szCO), SqlQuote(theGrid.m_szName), szBirth, szDeath)
            Else ' We want to post remarks
              If theGrid.m_szRemarks.Length > 0 Then
                szSQLStatement = String.Format("EXEC {0} '{1}',{2},'{3}','{4}','{5}','{6}','{7}','{8}'", szProcedure, SqlQuote(m_Data.m_AppData.ServerUsername), m_Data.m_nMemberID, SqlQuote(m_Data.m_szST), SqlQuote(m_Data.m_szCO), SqlQuote(theGrid.m_szName), szBirth, szDeath, SqlQuote(theGrid.m_szRemarks))
              Else
                szSQLStatement = String.Format("EXEC {0} '{1}',{2},'{3}','{4}','{5}','{6}','{7}',NULL", szProcedure, SqlQuote(m_Data.m_AppData.ServerUsername), m_Data.m_nMemberID, SqlQuote(m_Data.m_szST), SqlQuote(m_Data.m_szCO), SqlQuote(theGrid.m_szName), szBirth, szDeath)
              End If
            End If
          End If

          Dim dsResult As DataSet
          Dim bError As Boolean = False

          ' Reset before each attempt so an error message left from an earlier grid or attempt is
          ' not reported again.
          m_szLastError = "(Unknown)"
          Try
            dsResult = m_Data.m_AppData.m_Lanletra.GetSqlDs(szSQLStatement, False)
          Catch ex As Exception
            bError = True
            m_szLastError = ex.Message
          End Try

          ' A reply with no DataSet, no tables or no rows is handled like an exception and
          ' retried.
          If Not bError Then
            If dsResult Is Nothing Then
              bError = True
              m_szLastError = "Timeout or Communications Error"
            Else
              If dsResult.Tables.Count = 0 Then
                bError = True
                m_szLastError = "Communications Error (Null Table)"
              Else
                If dsResult.Tables(0).Rows.Count = 0 Then
                  bError = True
                  m_szLastError = "Communications Error (No Rows)"
                End If
              End If
            End If
          End If

          ' The first five failures raise nRetry to 1 through 5 and loop again; the sixth makes it
          ' 6 and falls through to the prompt, so there are six attempts in all.
          If bError Then
            nRetry += 1
            If nRetry <= 5 Then
              Continue Do
            End If
          End If
          If bError Then
            RaiseEvent PostingError(theGrid.HashKey(), m_szLastError)
            Dim szMessage As String = String.Format("Error Posting Grid '{0}':{1}{1}{2}", theGrid.m_szName, vbCrLf, m_szLastError)
            ' Cancel skips this grid and leaves it marked modified; Retry resets the counter,
            ' which gives another six attempts.
            If MsgBox(szMessage, MsgBoxStyle.RetryCancel) <> MsgBoxResult.Retry Then
              Continue For
            Else
              nRetry = 0
              Continue Do
            End If
          End If

          ' From here we know that we have successfully posted to the server
          Dim dtRow As DataRow
          ' Column 1 of the first row equal to 1 means the server accepted the grid; otherwise
          ' column 2 holds its reason.
          dtRow = dsResult.Tables(0).Rows(0)
          If CType(dtRow(1), Integer) = 1 Then ' If bSuccess..
            ' Clearing the flag keeps a later run from posting this grid again.
            theGrid.m_bModified = False
            theGrid.m_bNewSelection = False
            RaiseEvent Posted(theGrid.HashKey()) 'Fire Posted event
          Else ' Something went wrong
            RaiseEvent PostingError(theGrid.HashKey(), CType(dtRow(2), String)) 'Fire PostingError Event
          End If
          Exit Do
        Loop

      End If
    Next

		' Also returned when grids were skipped or rejected; those cases are reported only through
		' PostingError.
		Return True ' If we reach this point we have successfully posted all selections
	End Function

End Class
