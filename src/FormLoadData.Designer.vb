<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLoadData
    Inherits System.Windows.Forms.Form

    Friend WithEvents labelStatus As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labelStatus = New System.Windows.Forms.Label
        '
        'labelStatus
        '
        Me.labelStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelStatus.Location = New System.Drawing.Point(20, 20)
        Me.labelStatus.Size = New System.Drawing.Size(280, 24)
        Me.labelStatus.Text = "Loading ..."
        Me.labelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormLoadData
        '
        Me.ClientSize = New System.Drawing.Size(320, 64)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Loading Data ..."
    End Sub

End Class
