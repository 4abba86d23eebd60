<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDisclaimer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAgree As System.Windows.Forms.Button
    Friend WithEvents btnDisagree As System.Windows.Forms.Button
    Friend WithEvents txtDisclaimer As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDisclaimer = New System.Windows.Forms.TextBox
        Me.btnAgree = New System.Windows.Forms.Button
        Me.btnDisagree = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 32)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Member Grid Disclaimer"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDisclaimer
        '
        Me.txtDisclaimer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDisclaimer.Location = New System.Drawing.Point(24, 48)
        Me.txtDisclaimer.Multiline = True
        Me.txtDisclaimer.Name = "txtDisclaimer"
        Me.txtDisclaimer.ReadOnly = True
        Me.txtDisclaimer.Size = New System.Drawing.Size(320, 128)
        Me.txtDisclaimer.TabIndex = 2
        Me.txtDisclaimer.Text = ""
        '
        'btnAgree
        '
        Me.btnAgree.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAgree.Location = New System.Drawing.Point(188, 184)
        Me.btnAgree.Name = "btnAgree"
        Me.btnAgree.Size = New System.Drawing.Size(72, 24)
        Me.btnAgree.TabIndex = 0
        Me.btnAgree.Text = "Agree"
        '
        'btnDisagree
        '
        Me.btnDisagree.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDisagree.Location = New System.Drawing.Point(108, 184)
        Me.btnDisagree.Name = "btnDisagree"
        Me.btnDisagree.Size = New System.Drawing.Size(72, 24)
        Me.btnDisagree.TabIndex = 1
        Me.btnDisagree.Text = "Disagree"
        '
        'FormDisclaimer
        '
        Me.AcceptButton = Me.btnAgree
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnDisagree
        Me.ClientSize = New System.Drawing.Size(368, 214)
        Me.Controls.Add(Me.btnDisagree)
        Me.Controls.Add(Me.btnAgree)
        Me.Controls.Add(Me.txtDisclaimer)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDisclaimer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Disclaimer"
        Me.ResumeLayout(False)

    End Sub

End Class
