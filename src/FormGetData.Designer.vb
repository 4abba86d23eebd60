<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGetData
    Inherits System.Windows.Forms.Form

    Friend WithEvents labelOperation As System.Windows.Forms.Label
    Friend WithEvents labelStatus As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labelOperation = New System.Windows.Forms.Label
        Me.labelStatus = New System.Windows.Forms.Label
        '
        'labelOperation
        '
        Me.labelOperation.Location = New System.Drawing.Point(20, 12)
        Me.labelOperation.Size = New System.Drawing.Size(280, 24)
        Me.labelOperation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelStatus
        '
        Me.labelStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelStatus.Location = New System.Drawing.Point(20, 40)
        Me.labelStatus.Size = New System.Drawing.Size(280, 24)
        Me.labelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormGetData
        '
        Me.ClientSize = New System.Drawing.Size(320, 80)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelOperation)
        Me.Controls.Add(Me.labelStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Getting Data ..."
    End Sub

End Class
