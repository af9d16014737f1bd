<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccessFormats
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents r95 As System.Windows.Forms.RadioButton
    Friend WithEvents r97 As System.Windows.Forms.RadioButton
    Friend WithEvents r2003 As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As Dranelix.XPButton
    Friend WithEvents r2000 As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As Dranelix.XPButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.r2003 = New System.Windows.Forms.RadioButton
        Me.r2000 = New System.Windows.Forms.RadioButton
        Me.r97 = New System.Windows.Forms.RadioButton
        Me.r95 = New System.Windows.Forms.RadioButton
        Me.btnOk = New Dranelix.XPButton
        Me.btnCancel = New Dranelix.XPButton
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.r2003, Me.r2000, Me.r97, Me.r95})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(202, 100)
        Me.Panel1.TabIndex = 0
        '
        'r2003
        '
        Me.r2003.Location = New System.Drawing.Point(8, 74)
        Me.r2003.Name = "r2003"
        Me.r2003.Size = New System.Drawing.Size(184, 16)
        Me.r2003.TabIndex = 3
        Me.r2003.Text = "Access 2003 mdb file format"
        '
        'r2000
        '
        Me.r2000.Location = New System.Drawing.Point(8, 52)
        Me.r2000.Name = "r2000"
        Me.r2000.Size = New System.Drawing.Size(184, 16)
        Me.r2000.TabIndex = 2
        Me.r2000.Text = "Access 2000 mdb file format"
        '
        'r97
        '
        Me.r97.Location = New System.Drawing.Point(8, 30)
        Me.r97.Name = "r97"
        Me.r97.Size = New System.Drawing.Size(184, 16)
        Me.r97.TabIndex = 1
        Me.r97.Text = "Access 97 mdb file format"
        '
        'r95
        '
        Me.r95.Location = New System.Drawing.Point(8, 8)
        Me.r95.Name = "r95"
        Me.r95.Size = New System.Drawing.Size(184, 16)
        Me.r95.TabIndex = 0
        Me.r95.Text = "Access 95 mdb file format"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(112, 112)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(70, 25)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "Ok"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(21, 112)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 25)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmAccessFormats
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(202, 144)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnOk, Me.btnCancel, Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAccessFormats"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Access file Format"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
