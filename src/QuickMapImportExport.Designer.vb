<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickMapImportExport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCheckAll As System.Windows.Forms.Button
    Friend WithEvents btnUnCheckAll As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListViewCounty As System.Windows.Forms.ListView
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.ListViewCounty = New System.Windows.Forms.ListView
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCheckAll = New System.Windows.Forms.Button
        Me.btnUnCheckAll = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnDetails = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnExport
        '
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnExport.Location = New System.Drawing.Point(392, 32)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(72, 24)
        Me.btnExport.TabIndex = 2
        Me.btnExport.Text = "Export"
        '
        'btnImport
        '
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnImport.Location = New System.Drawing.Point(392, 128)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(72, 24)
        Me.btnImport.TabIndex = 4
        Me.btnImport.Text = "Import .."
        '
        'btnDelete
        '
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelete.Location = New System.Drawing.Point(392, 64)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(72, 40)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "&Delete Selections"
        '
        'ListViewCounty
        '
        Me.ListViewCounty.CheckBoxes = True
        Me.ListViewCounty.FullRowSelect = True
        Me.ListViewCounty.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewCounty.HideSelection = False
        Me.ListViewCounty.Location = New System.Drawing.Point(8, 32)
        Me.ListViewCounty.MultiSelect = False
        Me.ListViewCounty.Name = "ListViewCounty"
        Me.ListViewCounty.Size = New System.Drawing.Size(376, 312)
        Me.ListViewCounty.TabIndex = 1
        Me.ListViewCounty.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Counties To Export"
        '
        'btnCheckAll
        '
        Me.btnCheckAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCheckAll.Location = New System.Drawing.Point(392, 208)
        Me.btnCheckAll.Name = "btnCheckAll"
        Me.btnCheckAll.Size = New System.Drawing.Size(48, 24)
        Me.btnCheckAll.TabIndex = 6
        Me.btnCheckAll.Text = "All"
        '
        'btnUnCheckAll
        '
        Me.btnUnCheckAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUnCheckAll.Location = New System.Drawing.Point(392, 240)
        Me.btnUnCheckAll.Name = "btnUnCheckAll"
        Me.btnUnCheckAll.Size = New System.Drawing.Size(48, 24)
        Me.btnUnCheckAll.TabIndex = 7
        Me.btnUnCheckAll.Text = "None"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(392, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 4)
        Me.Label2.TabIndex = 8
        '
        'btnDetails
        '
        Me.btnDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDetails.Location = New System.Drawing.Point(392, 160)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(72, 24)
        Me.btnDetails.TabIndex = 5
        Me.btnDetails.Text = "Details .."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(392, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 4)
        Me.Label3.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 352)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(376, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "NOTE: Import and Details only process one county at a time."
        '
        'QuickMapImportExport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 368)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnUnCheckAll)
        Me.Controls.Add(Me.btnCheckAll)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListViewCounty)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnExport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickMapImportExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QuickMapImportExport"
        Me.ResumeLayout(False)

    End Sub

End Class
