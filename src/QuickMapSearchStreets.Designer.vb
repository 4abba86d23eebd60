Partial Public Class QuickMapSearchStreets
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

	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents labelStatus As System.Windows.Forms.Label
	Friend WithEvents Timer1 As System.Windows.Forms.Timer

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.Label2 = New System.Windows.Forms.Label
		Me.labelStatus = New System.Windows.Forms.Label
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.SuspendLayout()
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(28, 36)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(264, 24)
		Me.Label2.TabIndex = 9
		Me.Label2.Text = "Street Lookup"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'labelStatus
		'
		Me.labelStatus.BackColor = System.Drawing.Color.WhiteSmoke
		Me.labelStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.labelStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labelStatus.Location = New System.Drawing.Point(20, 2)
		Me.labelStatus.Name = "labelStatus"
		Me.labelStatus.Size = New System.Drawing.Size(280, 24)
		Me.labelStatus.TabIndex = 8
		Me.labelStatus.Text = "Connecting To Server ..."
		Me.labelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Timer1
		'
		Me.Timer1.Interval = 250
		'
		'QuickMapSearchStreets
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(320, 69)
		Me.ControlBox = False
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.labelStatus)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "QuickMapSearchStreets"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Searching ..."
		Me.ResumeLayout(False)

	End Sub

End Class
