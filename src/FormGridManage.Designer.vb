Partial Public Class FormGridManage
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
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ListView_Effective As System.Windows.Forms.ListView
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel
        Me.btnModify = New System.Windows.Forms.Button
        Me.ListView_Effective = New System.Windows.Forms.ListView
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.Label1)
        Me.Panel_TOP.Controls.Add(Me.btnCancel)
        Me.Panel_TOP.Controls.Add(Me.btnOK)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.DockPadding.All = 4
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(576, 64)
        Me.Panel_TOP.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(392, 32)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select and modify polygons by effective and expiration date.  Changes will not be" & _
        " saved until they are posted to the server."
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(496, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(496, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "UPDATE"
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.btnModify)
        Me.Panel_BOTTOM.Controls.Add(Me.ListView_Effective)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 64)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(576, 262)
        Me.Panel_BOTTOM.TabIndex = 2
        '
        'btnModify
        '
        Me.btnModify.Location = New System.Drawing.Point(496, 8)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(72, 24)
        Me.btnModify.TabIndex = 2
        Me.btnModify.Text = "Modify ..."
        '
        'ListView_Effective
        '
        Me.ListView_Effective.FullRowSelect = True
        Me.ListView_Effective.GridLines = True
        Me.ListView_Effective.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Effective.HideSelection = False
        Me.ListView_Effective.Location = New System.Drawing.Point(8, 8)
        Me.ListView_Effective.Name = "ListView_Effective"
        Me.ListView_Effective.Size = New System.Drawing.Size(480, 248)
        Me.ListView_Effective.TabIndex = 1
        Me.ListView_Effective.View = System.Windows.Forms.View.Details
        '
        'FormGridManage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 326)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormGridManage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Grid Attributes"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
