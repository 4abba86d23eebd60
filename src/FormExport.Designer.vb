Partial Public Class FormExport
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CheckBoxExpired As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxActive As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFuture As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOutputGrid As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxOutputFIPS As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOutputBirthDeath As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckBoxExpired = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBoxActive = New System.Windows.Forms.CheckBox
        Me.CheckBoxFuture = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.CheckBoxOutputGrid = New System.Windows.Forms.CheckBox
        Me.CheckBoxOutputFIPS = New System.Windows.Forms.CheckBox
        Me.CheckBoxOutputBirthDeath = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'CheckBoxExpired
        '
        Me.CheckBoxExpired.Location = New System.Drawing.Point(32, 40)
        Me.CheckBoxExpired.Name = "CheckBoxExpired"
        Me.CheckBoxExpired.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxExpired.TabIndex = 8
        Me.CheckBoxExpired.Text = "Expired"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Grids To Export"
        '
        'CheckBoxActive
        '
        Me.CheckBoxActive.Checked = True
        Me.CheckBoxActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxActive.Location = New System.Drawing.Point(112, 40)
        Me.CheckBoxActive.Name = "CheckBoxActive"
        Me.CheckBoxActive.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxActive.TabIndex = 9
        Me.CheckBoxActive.Text = "Active"
        '
        'CheckBoxFuture
        '
        Me.CheckBoxFuture.Checked = True
        Me.CheckBoxFuture.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFuture.Location = New System.Drawing.Point(192, 40)
        Me.CheckBoxFuture.Name = "CheckBoxFuture"
        Me.CheckBoxFuture.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxFuture.TabIndex = 10
        Me.CheckBoxFuture.Text = "Future"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Output Folder"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(16, 152)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(400, 20)
        Me.txtFolder.TabIndex = 0
        Me.txtFolder.Text = ""
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowse.Location = New System.Drawing.Point(352, 176)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(64, 24)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "&Browse"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(352, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Export"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(352, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Output Filename Prefix"
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(16, 232)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(248, 20)
        Me.txtFilename.TabIndex = 3
        Me.txtFilename.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 264)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(248, 40)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "NOTE: Output is CSV (Ascii Text) format.  For each county, the output filename w" & _
        "ill have the county name added to it."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Output Fields"
        '
        'CheckBoxOutputGrid
        '
        Me.CheckBoxOutputGrid.Checked = True
        Me.CheckBoxOutputGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOutputGrid.Enabled = False
        Me.CheckBoxOutputGrid.Location = New System.Drawing.Point(32, 88)
        Me.CheckBoxOutputGrid.Name = "CheckBoxOutputGrid"
        Me.CheckBoxOutputGrid.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOutputGrid.TabIndex = 12
        Me.CheckBoxOutputGrid.Text = "Grid"
        '
        'CheckBoxOutputFIPS
        '
        Me.CheckBoxOutputFIPS.Checked = True
        Me.CheckBoxOutputFIPS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOutputFIPS.Location = New System.Drawing.Point(112, 88)
        Me.CheckBoxOutputFIPS.Name = "CheckBoxOutputFIPS"
        Me.CheckBoxOutputFIPS.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOutputFIPS.TabIndex = 13
        Me.CheckBoxOutputFIPS.Text = "FIPS"
        '
        'CheckBoxOutputBirthDeath
        '
        Me.CheckBoxOutputBirthDeath.Checked = True
        Me.CheckBoxOutputBirthDeath.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOutputBirthDeath.Location = New System.Drawing.Point(192, 88)
        Me.CheckBoxOutputBirthDeath.Name = "CheckBoxOutputBirthDeath"
        Me.CheckBoxOutputBirthDeath.Size = New System.Drawing.Size(112, 16)
        Me.CheckBoxOutputBirthDeath.TabIndex = 14
        Me.CheckBoxOutputBirthDeath.Text = "Birth, Death"
        '
        'FormExport
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(424, 312)
        Me.Controls.Add(Me.CheckBoxOutputBirthDeath)
        Me.Controls.Add(Me.CheckBoxOutputFIPS)
        Me.Controls.Add(Me.CheckBoxOutputGrid)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.CheckBoxFuture)
        Me.Controls.Add(Me.CheckBoxActive)
        Me.Controls.Add(Me.CheckBoxExpired)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Grids"
        Me.ResumeLayout(False)

    End Sub

End Class
