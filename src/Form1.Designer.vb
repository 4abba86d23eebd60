Partial Class Form1
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents ListViewMembers As System.Windows.Forms.ListView
	Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ListViewCounty As System.Windows.Forms.ListView
    Friend WithEvents btnTest As System.Windows.Forms.Button
	Friend WithEvents btnView As System.Windows.Forms.Button
	Friend WithEvents txtMemberCode As System.Windows.Forms.TextBox
	Friend WithEvents LabelVersion As System.Windows.Forms.Label
	Friend WithEvents btnImportExport As System.Windows.Forms.Button
	Friend WithEvents lblServer As System.Windows.Forms.Label
	Friend WithEvents LabelCountiesWithSelections As System.Windows.Forms.Label
	Friend WithEvents btnGetGridCounts As System.Windows.Forms.Button
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.btnEdit = New System.Windows.Forms.Button
		Me.ListViewMembers = New System.Windows.Forms.ListView
		Me.ListViewCounty = New System.Windows.Forms.ListView
		Me.Label3 = New System.Windows.Forms.Label
		Me.btnTest = New System.Windows.Forms.Button
		Me.btnView = New System.Windows.Forms.Button
		Me.txtMemberCode = New System.Windows.Forms.TextBox
		Me.LabelVersion = New System.Windows.Forms.Label
		Me.btnImportExport = New System.Windows.Forms.Button
		Me.lblServer = New System.Windows.Forms.Label
		Me.LabelCountiesWithSelections = New System.Windows.Forms.Label
		Me.btnGetGridCounts = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(8, 52)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(160, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "MEMBER"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.SteelBlue
		Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.Color.LemonChiffon
		Me.Label2.Location = New System.Drawing.Point(0, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(578, 40)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Member Grid Maintenance"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'btnEdit
		'
		Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnEdit.Location = New System.Drawing.Point(504, 100)
		Me.btnEdit.Name = "btnEdit"
		Me.btnEdit.Size = New System.Drawing.Size(64, 24)
		Me.btnEdit.TabIndex = 3
		Me.btnEdit.Text = "&EDIT"
		'
		'ListViewMembers
		'
		Me.ListViewMembers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
						Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListViewMembers.FullRowSelect = True
		Me.ListViewMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.ListViewMembers.HideSelection = False
		Me.ListViewMembers.Location = New System.Drawing.Point(8, 72)
		Me.ListViewMembers.MultiSelect = False
		Me.ListViewMembers.Name = "ListViewMembers"
		Me.ListViewMembers.Size = New System.Drawing.Size(480, 160)
		Me.ListViewMembers.TabIndex = 1
		Me.ListViewMembers.View = System.Windows.Forms.View.Details
		'
		'ListViewCounty
		'
		Me.ListViewCounty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListViewCounty.FullRowSelect = True
		Me.ListViewCounty.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.ListViewCounty.HideSelection = False
		Me.ListViewCounty.Location = New System.Drawing.Point(8, 256)
		Me.ListViewCounty.MultiSelect = False
		Me.ListViewCounty.Name = "ListViewCounty"
		Me.ListViewCounty.Size = New System.Drawing.Size(560, 208)
		Me.ListViewCounty.TabIndex = 4
		Me.ListViewCounty.View = System.Windows.Forms.View.Details
		'
		'Label3
		'
		Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(8, 238)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(160, 16)
		Me.Label3.TabIndex = 6
		Me.Label3.Text = "COUNTY"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnTest
		'
		Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnTest.Enabled = False
		Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnTest.Location = New System.Drawing.Point(504, 152)
		Me.btnTest.Name = "btnTest"
		Me.btnTest.Size = New System.Drawing.Size(64, 24)
		Me.btnTest.TabIndex = 5
		Me.btnTest.Text = "TEST"
		Me.btnTest.Visible = False
		'
		'btnView
		'
		Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnView.Location = New System.Drawing.Point(504, 72)
		Me.btnView.Name = "btnView"
		Me.btnView.Size = New System.Drawing.Size(64, 24)
		Me.btnView.TabIndex = 2
		Me.btnView.Text = "&VIEW"
		'
		'txtMemberCode
		'
		Me.txtMemberCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtMemberCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtMemberCode.Location = New System.Drawing.Point(408, 48)
		Me.txtMemberCode.Name = "txtMemberCode"
		Me.txtMemberCode.Size = New System.Drawing.Size(80, 20)
		Me.txtMemberCode.TabIndex = 0
		Me.txtMemberCode.Text = ""
		'
		'LabelVersion
		'
		Me.LabelVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LabelVersion.Enabled = False
		Me.LabelVersion.Location = New System.Drawing.Point(432, 466)
		Me.LabelVersion.Name = "LabelVersion"
		Me.LabelVersion.Size = New System.Drawing.Size(136, 16)
		Me.LabelVersion.TabIndex = 10
		Me.LabelVersion.Text = "<Version>"
		Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnImportExport
		'
		Me.btnImportExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnImportExport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnImportExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnImportExport.Location = New System.Drawing.Point(504, 128)
		Me.btnImportExport.Name = "btnImportExport"
		Me.btnImportExport.Size = New System.Drawing.Size(64, 24)
		Me.btnImportExport.TabIndex = 11
		Me.btnImportExport.Text = "Manage"
		'
		'lblServer
		'
		Me.lblServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblServer.Enabled = False
		Me.lblServer.Location = New System.Drawing.Point(8, 466)
		Me.lblServer.Name = "lblServer"
		Me.lblServer.Size = New System.Drawing.Size(280, 16)
		Me.lblServer.TabIndex = 12
		Me.lblServer.Text = "<Server>"
		Me.lblServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'LabelCountiesWithSelections
		'
		Me.LabelCountiesWithSelections.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.LabelCountiesWithSelections.Location = New System.Drawing.Point(312, 238)
		Me.LabelCountiesWithSelections.Name = "LabelCountiesWithSelections"
		Me.LabelCountiesWithSelections.Size = New System.Drawing.Size(256, 16)
		Me.LabelCountiesWithSelections.TabIndex = 13
		Me.LabelCountiesWithSelections.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnGetGridCounts
		'
		Me.btnGetGridCounts.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnGetGridCounts.Enabled = False
		Me.btnGetGridCounts.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnGetGridCounts.Location = New System.Drawing.Point(504, 184)
		Me.btnGetGridCounts.Name = "btnGetGridCounts"
		Me.btnGetGridCounts.Size = New System.Drawing.Size(64, 48)
		Me.btnGetGridCounts.TabIndex = 16
		Me.btnGetGridCounts.Text = "Get Grid Counts"
		Me.btnGetGridCounts.Visible = False
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(578, 485)
		Me.Controls.Add(Me.btnGetGridCounts)
		Me.Controls.Add(Me.LabelCountiesWithSelections)
		Me.Controls.Add(Me.lblServer)
		Me.Controls.Add(Me.btnImportExport)
		Me.Controls.Add(Me.LabelVersion)
		Me.Controls.Add(Me.txtMemberCode)
		Me.Controls.Add(Me.btnView)
		Me.Controls.Add(Me.btnTest)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.ListViewCounty)
		Me.Controls.Add(Me.ListViewMembers)
		Me.Controls.Add(Me.btnEdit)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.MinimumSize = New System.Drawing.Size(586, 464)
		Me.Name = "Form1"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Member Grid Maintenance"
		Me.ResumeLayout(False)

	End Sub

End Class
