Partial Class frmRegister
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents Button1 As XPButton
    Friend WithEvents Button2 As XPButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkLabel = New System.Windows.Forms.LinkLabel()
        Me.Button1 = New Dranelix.XPButton()
        Me.Button2 = New Dranelix.XPButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 32)
        '
        'lnkLabel
        '
        Me.lnkLabel.Location = New System.Drawing.Point(16, 50)
        Me.lnkLabel.Name = "lnkLabel"
        Me.lnkLabel.Size = New System.Drawing.Size(264, 16)
        Me.lnkLabel.TabStop = True
        '
        'Button1
        '
        Me.Button1.ButtonTipText = "Enter the name of the licensee"
        Me.Button1.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.Button1.Location = New System.Drawing.Point(104, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(84, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Register..."
        '
        'Button2
        '
        Me.Button2.ButtonTipText = "Close"
        Me.Button2.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.Button2.Location = New System.Drawing.Point(196, 80)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(84, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Close"
        '
        'frmRegister
        '
        Me.ClientSize = New System.Drawing.Size(296, 116)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button2, Me.Button1, Me.lnkLabel, Me.Label1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub
End Class
