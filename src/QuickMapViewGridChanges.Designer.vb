<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickMapViewGridChanges
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListViewChanges As System.Windows.Forms.ListView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListViewChanges = New System.Windows.Forms.ListView
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        '
        'ListViewChanges
        '
        Me.ListViewChanges.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewChanges.Columns.Add("Grid", 90)
        Me.ListViewChanges.Columns.Add("Saved Effective", 110)
        Me.ListViewChanges.Columns.Add("Saved Expires", 110)
        Me.ListViewChanges.Columns.Add("Saved Remarks", 120)
        Me.ListViewChanges.Columns.Add("New Effective", 110)
        Me.ListViewChanges.Columns.Add("New Expires", 110)
        Me.ListViewChanges.Columns.Add("New Remarks", 120)
        Me.ListViewChanges.FullRowSelect = True
        Me.ListViewChanges.Location = New System.Drawing.Point(12, 12)
        Me.ListViewChanges.Size = New System.Drawing.Size(776, 380)
        Me.ListViewChanges.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListViewChanges.View = System.Windows.Forms.View.Details
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(316, 404)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(408, 404)
        Me.btnCancel.Text = "Cancel"
        '
        'QuickMapViewGridChanges
        '
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(800, 440)
        Me.Controls.Add(Me.ListViewChanges)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Grid Changes"
    End Sub

End Class
