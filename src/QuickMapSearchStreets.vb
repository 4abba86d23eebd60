' Form that runs a street search on a QuickMapSearchThread and shows its status text. Load only
' enables Timer1, and the first tick starts the thread, so the search begins after loading;
' Stopped records success and closes the form.
Partial Public Class QuickMapSearchStreets

	''' <summary>
	''' The caller sets this before showing the form; it is handed to the thread and receives
	''' m_bSuccess.
	''' </summary>
	Public m_Param As StreetSearchParam = Nothing

	Public WithEvents m_QuickMapSearchThread As QuickMapSearchThread = Nothing

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Private Sub QuickMapSearchStreets_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Timer1.Enabled = True
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		Timer1.Enabled = False
		m_QuickMapSearchThread = New QuickMapSearchThread()
		m_QuickMapSearchThread.Start(m_Param)
	End Sub

	Private Sub OnSearch_Started() Handles m_QuickMapSearchThread.Started

	End Sub

	Private Sub OnSearch_StatusUpdate(ByVal szStatus As String) Handles m_QuickMapSearchThread.StatusUpdate
		labelStatus.Text = szStatus
	End Sub

	Private Sub OnSearch_Stopped(ByVal bSuccess As Boolean) Handles m_QuickMapSearchThread.Stopped
		m_Param.m_bSuccess = bSuccess
		Close()
	End Sub
End Class
