Partial Class frmFront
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

    Friend WithEvents PictureBoxReg As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As XPButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6month As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PictureBoxDemo As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PictureBoxReg = New System.Windows.Forms.PictureBox()
        Me.PictureBoxDemo = New System.Windows.Forms.PictureBox()
        Me.PictureBox6month = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lnkLabel = New System.Windows.Forms.LinkLabel()
        Me.Button1 = New Dranelix.XPButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'PictureBoxReg, PictureBoxDemo, PictureBox6month (blank placeholder pictures)
        '
        Me.PictureBoxReg.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxReg.Name = "PictureBoxReg"
        Me.PictureBoxReg.Size = New System.Drawing.Size(120, 120)
        Me.PictureBoxReg.Visible = False
        Me.PictureBoxDemo.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxDemo.Name = "PictureBoxDemo"
        Me.PictureBoxDemo.Size = New System.Drawing.Size(120, 120)
        Me.PictureBoxDemo.Visible = False
        Me.PictureBox6month.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox6month.Name = "PictureBox6month"
        Me.PictureBox6month.Size = New System.Drawing.Size(120, 120)
        Me.PictureBox6month.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(136, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(256, 32)
        Me.Label1.Text = "Dranelix"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(136, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(256, 16)
        Me.Label2.Text = "Databases and XML documents"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(136, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(256, 16)
        Me.Label4.Text = "Version 1.0"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(136, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(256, 16)
        Me.Label5.Text = "Demo version: some features are restricted."
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(136, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.Text = "Register now:"
        '
        'lnkLabel
        '
        Me.lnkLabel.Location = New System.Drawing.Point(236, 108)
        Me.lnkLabel.Name = "lnkLabel"
        Me.lnkLabel.Size = New System.Drawing.Size(156, 16)
        Me.lnkLabel.TabStop = True
        Me.lnkLabel.Text = "Buy Dranelix"
        '
        'Button1
        '
        Me.Button1.ButtonTipText = "Close"
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button1.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.Button1.Location = New System.Drawing.Point(312, 136)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'frmFront
        '
        Me.ClientSize = New System.Drawing.Size(400, 176)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button1, Me.lnkLabel, Me.Label6, Me.Label5, Me.Label4, Me.Label2, Me.Label1, Me.PictureBox6month, Me.PictureBoxDemo, Me.PictureBoxReg})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmFront"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dranelix"
        Me.ResumeLayout(False)
    End Sub
End Class
