<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickMapPostGrids
    Inherits System.Windows.Forms.Form

    Friend WithEvents labelCount As System.Windows.Forms.Label
    Friend WithEvents labelStatus As System.Windows.Forms.Label
    Friend WithEvents ListBoxResults As System.Windows.Forms.ListBox
    Friend WithEvents btnAbort As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labelCount = New System.Windows.Forms.Label
        Me.labelStatus = New System.Windows.Forms.Label
        Me.ListBoxResults = New System.Windows.Forms.ListBox
        Me.btnAbort = New System.Windows.Forms.Button
        '
        'labelCount
        '
        Me.labelCount.Location = New System.Drawing.Point(12, 8)
        Me.labelCount.Size = New System.Drawing.Size(376, 20)
        '
        'labelStatus
        '
        Me.labelStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.labelStatus.Location = New System.Drawing.Point(12, 32)
        Me.labelStatus.Size = New System.Drawing.Size(376, 24)
        Me.labelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBoxResults
        '
        Me.ListBoxResults.HorizontalScrollbar = True
        Me.ListBoxResults.Location = New System.Drawing.Point(12, 64)
        Me.ListBoxResults.Size = New System.Drawing.Size(376, 186)
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(162, 260)
        Me.btnAbort.Text = "Abort"
        '
        'QuickMapPostGrids
        '
        Me.ClientSize = New System.Drawing.Size(400, 296)
        Me.ControlBox = False
        Me.Controls.Add(Me.labelCount)
        Me.Controls.Add(Me.labelStatus)
        Me.Controls.Add(Me.ListBoxResults)
        Me.Controls.Add(Me.btnAbort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Posting Grid Selections"
    End Sub

End Class
