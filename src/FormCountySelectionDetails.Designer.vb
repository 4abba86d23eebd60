<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCountySelectionDetails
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMemberCode As System.Windows.Forms.TextBox
    Friend WithEvents txtCounty As System.Windows.Forms.TextBox
    Friend WithEvents txtGrids As System.Windows.Forms.TextBox
    Friend WithEvents txtExpired As System.Windows.Forms.TextBox
    Friend WithEvents txtActive As System.Windows.Forms.TextBox
    Friend WithEvents txtFuture As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMemberCode = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCounty = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtGrids = New System.Windows.Forms.TextBox
        Me.txtExpired = New System.Windows.Forms.TextBox
        Me.txtActive = New System.Windows.Forms.TextBox
        Me.txtFuture = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Member"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txtMemberCode
        '
        Me.txtMemberCode.Location = New System.Drawing.Point(88, 16)
        Me.txtMemberCode.Name = "txtMemberCode"
        Me.txtMemberCode.ReadOnly = True
        Me.txtMemberCode.Size = New System.Drawing.Size(104, 20)
        Me.txtMemberCode.TabIndex = 1
        Me.txtMemberCode.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "County"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txtCounty
        '
        Me.txtCounty.Location = New System.Drawing.Point(88, 40)
        Me.txtCounty.Name = "txtCounty"
        Me.txtCounty.ReadOnly = True
        Me.txtCounty.Size = New System.Drawing.Size(192, 20)
        Me.txtCounty.TabIndex = 3
        Me.txtCounty.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Total Grids"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txtGrids
        '
        Me.txtGrids.Location = New System.Drawing.Point(88, 72)
        Me.txtGrids.Name = "txtGrids"
        Me.txtGrids.ReadOnly = True
        Me.txtGrids.Size = New System.Drawing.Size(64, 20)
        Me.txtGrids.TabIndex = 5
        Me.txtGrids.Text = ""
        '
        'txtExpired
        '
        Me.txtExpired.Location = New System.Drawing.Point(88, 104)
        Me.txtExpired.Name = "txtExpired"
        Me.txtExpired.ReadOnly = True
        Me.txtExpired.Size = New System.Drawing.Size(64, 20)
        Me.txtExpired.TabIndex = 6
        Me.txtExpired.Text = ""
        '
        'txtActive
        '
        Me.txtActive.Location = New System.Drawing.Point(88, 128)
        Me.txtActive.Name = "txtActive"
        Me.txtActive.ReadOnly = True
        Me.txtActive.Size = New System.Drawing.Size(64, 20)
        Me.txtActive.TabIndex = 7
        Me.txtActive.Text = ""
        '
        'txtFuture
        '
        Me.txtFuture.Location = New System.Drawing.Point(88, 152)
        Me.txtFuture.Name = "txtFuture"
        Me.txtFuture.ReadOnly = True
        Me.txtFuture.Size = New System.Drawing.Size(64, 20)
        Me.txtFuture.TabIndex = 8
        Me.txtFuture.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Expired"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Active"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Future"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'FormCountySelectionDetails
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(290, 192)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFuture)
        Me.Controls.Add(Me.txtActive)
        Me.Controls.Add(Me.txtExpired)
        Me.Controls.Add(Me.txtGrids)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCounty)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMemberCode)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCountySelectionDetails"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormCountySelectionDetails"
        Me.ResumeLayout(False)

    End Sub

End Class
