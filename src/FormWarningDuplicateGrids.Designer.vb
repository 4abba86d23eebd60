<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWarningDuplicateGrids
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBoxGrids As System.Windows.Forms.ListBox
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListBoxGrids = New System.Windows.Forms.ListBox
        Me.btnYes = New System.Windows.Forms.Button
        Me.btnNo = New System.Windows.Forms.Button
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Size = New System.Drawing.Size(296, 44)
        Me.Label1.Text = "These grids appear more than once in the county's grid layer. Continue editing?"
        '
        'ListBoxGrids
        '
        Me.ListBoxGrids.Location = New System.Drawing.Point(12, 56)
        Me.ListBoxGrids.Size = New System.Drawing.Size(296, 160)
        Me.ListBoxGrids.Sorted = True
        '
        'btnYes
        '
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.Location = New System.Drawing.Point(72, 228)
        Me.btnYes.Text = "Yes"
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNo.Location = New System.Drawing.Point(172, 228)
        Me.btnNo.Text = "No"
        '
        'FormWarningDuplicateGrids
        '
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(320, 264)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBoxGrids)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Warning: Duplicate Grids"
    End Sub

End Class
