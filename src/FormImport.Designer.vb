<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormImport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPOST As System.Windows.Forms.Button
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnLOAD As System.Windows.Forms.Button
    Friend WithEvents CheckBoxFirstLineFieldNames As System.Windows.Forms.CheckBox
    Friend WithEvents ListViewData As System.Windows.Forms.ListView
    Friend WithEvents LabelRowCount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGrid As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBirth As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDeath As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGridlet As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.btnLOAD = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBoxDeath = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBoxBirth = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBoxGrid = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelRowCount = New System.Windows.Forms.Label
        Me.ListViewData = New System.Windows.Forms.ListView
        Me.CheckBoxFirstLineFieldNames = New System.Windows.Forms.CheckBox
        Me.btnPOST = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ComboBoxGridlet = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(13, 40)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(411, 20)
        Me.txtFilename.TabIndex = 16
        Me.txtFilename.Text = ""
        '
        'btnLOAD
        '
        Me.btnLOAD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLOAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLOAD.Location = New System.Drawing.Point(360, 64)
        Me.btnLOAD.Name = "btnLOAD"
        Me.btnLOAD.Size = New System.Drawing.Size(64, 24)
        Me.btnLOAD.TabIndex = 17
        Me.btnLOAD.Text = "LOAD"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Input Filename"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse.Location = New System.Drawing.Point(288, 64)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(64, 24)
        Me.btnBrowse.TabIndex = 20
        Me.btnBrowse.Text = "&Browse"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBoxGridlet)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ComboBoxDeath)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.ComboBoxBirth)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ComboBoxGrid)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LabelRowCount)
        Me.GroupBox1.Controls.Add(Me.ListViewData)
        Me.GroupBox1.Controls.Add(Me.CheckBoxFirstLineFieldNames)
        Me.GroupBox1.Controls.Add(Me.btnPOST)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 360)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import Data Analysis"
        '
        'ComboBoxDeath
        '
        Me.ComboBoxDeath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDeath.Location = New System.Drawing.Point(72, 328)
        Me.ComboBoxDeath.Name = "ComboBoxDeath"
        Me.ComboBoxDeath.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxDeath.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 328)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 21)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Death"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxBirth
        '
        Me.ComboBoxBirth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBirth.Location = New System.Drawing.Point(72, 304)
        Me.ComboBoxBirth.Name = "ComboBoxBirth"
        Me.ComboBoxBirth.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxBirth.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 304)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 21)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "Birth"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxGrid
        '
        Me.ComboBoxGrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGrid.Location = New System.Drawing.Point(72, 280)
        Me.ComboBoxGrid.Name = "ComboBoxGrid"
        Me.ComboBoxGrid.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxGrid.TabIndex = 28
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 256)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Select Fields"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 280)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 21)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Grid"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelRowCount
        '
        Me.LabelRowCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRowCount.Location = New System.Drawing.Point(296, 24)
        Me.LabelRowCount.Name = "LabelRowCount"
        Me.LabelRowCount.Size = New System.Drawing.Size(104, 16)
        Me.LabelRowCount.TabIndex = 25
        Me.LabelRowCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ListViewData
        '
        Me.ListViewData.FullRowSelect = True
        Me.ListViewData.GridLines = True
        Me.ListViewData.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewData.HideSelection = False
        Me.ListViewData.Location = New System.Drawing.Point(12, 48)
        Me.ListViewData.Name = "ListViewData"
        Me.ListViewData.Size = New System.Drawing.Size(428, 200)
        Me.ListViewData.TabIndex = 24
        Me.ListViewData.View = System.Windows.Forms.View.Details
        '
        'CheckBoxFirstLineFieldNames
        '
        Me.CheckBoxFirstLineFieldNames.Location = New System.Drawing.Point(12, 24)
        Me.CheckBoxFirstLineFieldNames.Name = "CheckBoxFirstLineFieldNames"
        Me.CheckBoxFirstLineFieldNames.Size = New System.Drawing.Size(240, 16)
        Me.CheckBoxFirstLineFieldNames.TabIndex = 23
        Me.CheckBoxFirstLineFieldNames.Text = "First row contains field names"
        '
        'btnPOST
        '
        Me.btnPOST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPOST.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPOST.Location = New System.Drawing.Point(376, 280)
        Me.btnPOST.Name = "btnPOST"
        Me.btnPOST.Size = New System.Drawing.Size(64, 24)
        Me.btnPOST.TabIndex = 18
        Me.btnPOST.Text = "POST"
        '
        'ComboBoxGridlet
        '
        Me.ComboBoxGridlet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGridlet.Location = New System.Drawing.Point(248, 280)
        Me.ComboBoxGridlet.Name = "ComboBoxGridlet"
        Me.ComboBoxGridlet.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxGridlet.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(192, 280)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 21)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Gridlet"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormImport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(466, 464)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.btnLOAD)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormImport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Grid Selection"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
