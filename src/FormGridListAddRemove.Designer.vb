<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGridListAddRemove
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLIST As System.Windows.Forms.TextBox
    Friend WithEvents btnADD As System.Windows.Forms.Button
    Friend WithEvents btnDEL As System.Windows.Forms.Button
    Friend WithEvents Label_INFO As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnADD = New System.Windows.Forms.Button
        Me.btnDEL = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLIST = New System.Windows.Forms.TextBox
        Me.Label_INFO = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnADD
        '
        Me.btnADD.Location = New System.Drawing.Point(352, 104)
        Me.btnADD.Name = "btnADD"
        Me.btnADD.Size = New System.Drawing.Size(72, 40)
        Me.btnADD.TabIndex = 1
        Me.btnADD.Text = "ADD / SELECT"
        '
        'btnDEL
        '
        Me.btnDEL.Location = New System.Drawing.Point(352, 152)
        Me.btnDEL.Name = "btnDEL"
        Me.btnDEL.Size = New System.Drawing.Size(72, 40)
        Me.btnDEL.TabIndex = 2
        Me.btnDEL.Text = "DEL / DESELECT"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(352, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 88)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Paste a list of grid names, one name per line, to the text window below, then cli" & _
        "ck the ADD / SELECT button to select those grids, or click DEL / REMOVE to expir" & _
        "e the grids.  Dates used for adding or expiring are taken from the main user int" & _
        "erface dates, so select the correct dates there first.  Grid selection modificat" & _
        "ions must then be posted to the server."
        '
        'txtLIST
        '
        Me.txtLIST.Location = New System.Drawing.Point(8, 104)
        Me.txtLIST.MaxLength = 0
        Me.txtLIST.Multiline = True
        Me.txtLIST.Name = "txtLIST"
        Me.txtLIST.Size = New System.Drawing.Size(328, 224)
        Me.txtLIST.TabIndex = 0
        Me.txtLIST.Text = ""
        '
        'Label_INFO
        '
        Me.Label_INFO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_INFO.ForeColor = System.Drawing.Color.Gray
        Me.Label_INFO.Location = New System.Drawing.Point(16, 336)
        Me.Label_INFO.Name = "Label_INFO"
        Me.Label_INFO.Size = New System.Drawing.Size(320, 24)
        Me.Label_INFO.TabIndex = 5
        Me.Label_INFO.Text = "0 Lines (0 Characters)"
        '
        'FormGridListAddRemove
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(432, 360)
        Me.Controls.Add(Me.Label_INFO)
        Me.Controls.Add(Me.txtLIST)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDEL)
        Me.Controls.Add(Me.btnADD)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormGridListAddRemove"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add or Remove by Grid List"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
