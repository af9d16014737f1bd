Partial Class frmOptions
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
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As Dranelix.XPButton
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar5 As System.Windows.Forms.ProgressBar
    Friend WithEvents chbConnNever As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents chbConnList As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents chbFormat As System.Windows.Forms.CheckBox
    Friend WithEvents chbEdit As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chbErrMsg As System.Windows.Forms.CheckBox
    Friend WithEvents chbMemo As System.Windows.Forms.CheckBox
    Friend WithEvents txbxDTDlmt As System.Windows.Forms.TextBox
    Friend WithEvents lstbDateTime As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents chbRowID As System.Windows.Forms.CheckBox
    Friend WithEvents chbAlter As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackColor As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnFont As Dranelix.XPButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnForeColor As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnTtlForeColor As System.Windows.Forms.Button
    Friend WithEvents btnAltBackColor As System.Windows.Forms.Button
    Friend WithEvents btnReset As Dranelix.XPButton
    Friend WithEvents btnTtlBackColor As System.Windows.Forms.Button
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnOk As Dranelix.XPButton
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Public WithEvents btnCancel As Dranelix.XPButton
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.btnTtlBackColor = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnReset = New Dranelix.XPButton
        Me.btnFont = New Dranelix.XPButton
        Me.btnTtlForeColor = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnAltBackColor = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnForeColor = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnBackColor = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.chbAlter = New System.Windows.Forms.CheckBox
        Me.chbRowID = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lstbDateTime = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txbxDTDlmt = New System.Windows.Forms.TextBox
        Me.chbMemo = New System.Windows.Forms.CheckBox
        Me.chbErrMsg = New System.Windows.Forms.CheckBox
        Me.chbFormat = New System.Windows.Forms.CheckBox
        Me.chbEdit = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chbConnList = New System.Windows.Forms.CheckBox
        Me.chbConnNever = New System.Windows.Forms.CheckBox
        Me.ProgressBar5 = New System.Windows.Forms.ProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnHelp = New Dranelix.XPButton
        Me.btnCancel = New Dranelix.XPButton
        Me.btnOk = New Dranelix.XPButton
        Me.ProgressBar4 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.Panel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel4, Me.Panel3, Me.Panel2, Me.ProgressBar5, Me.Label3, Me.ProgressBar2, Me.Label2, Me.btnHelp, Me.btnCancel, Me.btnOk, Me.ProgressBar4, Me.ProgressBar1, Me.Label1})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, True)
        Me.Panel1.Size = New System.Drawing.Size(369, 381)
        Me.Panel1.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnTtlBackColor, Me.Label11, Me.btnReset, Me.btnFont, Me.btnTtlForeColor, Me.Label9, Me.btnAltBackColor, Me.Label10, Me.btnForeColor, Me.Label8, Me.btnBackColor, Me.Label7, Me.chbAlter, Me.chbRowID})
        Me.Panel4.Location = New System.Drawing.Point(1, 248)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(362, 86)
        Me.Panel4.TabIndex = 2
        '
        'btnTtlBackColor
        '
        Me.btnTtlBackColor.Location = New System.Drawing.Point(312, 23)
        Me.btnTtlBackColor.Name = "btnTtlBackColor"
        Me.btnTtlBackColor.Size = New System.Drawing.Size(20, 16)
        Me.btnTtlBackColor.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(184, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(130, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Titles Background color"
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.SystemColors.Window
        Me.btnReset.ButtonTipText = ""
        Me.btnReset.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReset.Image = Nothing
        Me.btnReset.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnReset.Location = New System.Drawing.Point(272, 64)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(80, 18)
        Me.btnReset.TabIndex = 8
        Me.btnReset.Text = "Reset default"
        '
        'btnFont
        '
        Me.btnFont.BackColor = System.Drawing.SystemColors.Window
        Me.btnFont.ButtonTipText = ""
        Me.btnFont.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnFont.Image = Nothing
        Me.btnFont.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnFont.Location = New System.Drawing.Point(202, 64)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(50, 18)
        Me.btnFont.TabIndex = 7
        Me.btnFont.Text = "Font"
        '
        'btnTtlForeColor
        '
        Me.btnTtlForeColor.Location = New System.Drawing.Point(312, 42)
        Me.btnTtlForeColor.Name = "btnTtlForeColor"
        Me.btnTtlForeColor.Size = New System.Drawing.Size(20, 16)
        Me.btnTtlForeColor.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(184, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 16)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Titles Foreground color"
        '
        'btnAltBackColor
        '
        Me.btnAltBackColor.Location = New System.Drawing.Point(138, 42)
        Me.btnAltBackColor.Name = "btnAltBackColor"
        Me.btnAltBackColor.Size = New System.Drawing.Size(20, 16)
        Me.btnAltBackColor.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(138, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Alternating row Back color"
        '
        'btnForeColor
        '
        Me.btnForeColor.Location = New System.Drawing.Point(312, 4)
        Me.btnForeColor.Name = "btnForeColor"
        Me.btnForeColor.Size = New System.Drawing.Size(20, 16)
        Me.btnForeColor.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(184, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 16)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Row Foreground color"
        '
        'btnBackColor
        '
        Me.btnBackColor.Location = New System.Drawing.Point(138, 4)
        Me.btnBackColor.Name = "btnBackColor"
        Me.btnBackColor.Size = New System.Drawing.Size(20, 16)
        Me.btnBackColor.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(138, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Row Background color"
        '
        'chbAlter
        '
        Me.chbAlter.Location = New System.Drawing.Point(8, 22)
        Me.chbAlter.Name = "chbAlter"
        Me.chbAlter.Size = New System.Drawing.Size(168, 20)
        Me.chbAlter.TabIndex = 2
        Me.chbAlter.Text = "Use Alternating row Coloring"
        '
        'chbRowID
        '
        Me.chbRowID.Location = New System.Drawing.Point(8, 63)
        Me.chbRowID.Name = "chbRowID"
        Me.chbRowID.Size = New System.Drawing.Size(200, 20)
        Me.chbRowID.TabIndex = 6
        Me.chbRowID.Text = "Show table row ROWID in datagrid"
        '
        'Panel3
        '
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.lstbDateTime, Me.Label6, Me.Label5, Me.txbxDTDlmt, Me.chbMemo, Me.chbErrMsg, Me.chbFormat, Me.chbEdit})
        Me.Panel3.Location = New System.Drawing.Point(1, 78)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(362, 155)
        Me.Panel3.TabIndex = 1
        '
        'lstbDateTime
        '
        Me.lstbDateTime.Items.AddRange(New Object() {"DD MM YY", "DD MM YYYY", "MM DD YY", "MM DD YYYY", "YYYY MM DD", "HH MM12", "HH MM24", "HH MM SS12", "HH MM SS24"})
        Me.lstbDateTime.Location = New System.Drawing.Point(166, 112)
        Me.lstbDateTime.Name = "lstbDateTime"
        Me.lstbDateTime.Size = New System.Drawing.Size(152, 43)
        Me.lstbDateTime.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(162, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Data format for date/time fields:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(250, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Delimiter char (separator) for date/time fields"
        '
        'txbxDTDlmt
        '
        Me.txbxDTDlmt.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbxDTDlmt.Location = New System.Drawing.Point(9, 88)
        Me.txbxDTDlmt.Name = "txbxDTDlmt"
        Me.txbxDTDlmt.Size = New System.Drawing.Size(13, 20)
        Me.txbxDTDlmt.TabIndex = 4
        Me.txbxDTDlmt.Text = "/"
        '
        'chbMemo
        '
        Me.chbMemo.Location = New System.Drawing.Point(8, 62)
        Me.chbMemo.Name = "chbMemo"
        Me.chbMemo.Size = New System.Drawing.Size(344, 20)
        Me.chbMemo.TabIndex = 3
        Me.chbMemo.Text = "Edit long string fields in separate Memo window"
        '
        'chbErrMsg
        '
        Me.chbErrMsg.Location = New System.Drawing.Point(8, 42)
        Me.chbErrMsg.Name = "chbErrMsg"
        Me.chbErrMsg.Size = New System.Drawing.Size(344, 20)
        Me.chbErrMsg.TabIndex = 2
        Me.chbErrMsg.Text = "Allow data format validation error messages to be shown"
        '
        'chbFormat
        '
        Me.chbFormat.Location = New System.Drawing.Point(8, 22)
        Me.chbFormat.Name = "chbFormat"
        Me.chbFormat.Size = New System.Drawing.Size(344, 20)
        Me.chbFormat.TabIndex = 1
        Me.chbFormat.Text = "Allow data format validation for date/times and numbers"
        '
        'chbEdit
        '
        Me.chbEdit.Location = New System.Drawing.Point(8, 2)
        Me.chbEdit.Name = "chbEdit"
        Me.chbEdit.Size = New System.Drawing.Size(344, 20)
        Me.chbEdit.TabIndex = 0
        Me.chbEdit.Text = "Allow to update (add, delete, edit) data in tables"
        '
        'Panel2
        '
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.chbConnList, Me.chbConnNever})
        Me.Panel2.Location = New System.Drawing.Point(2, 14)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(362, 44)
        Me.Panel2.TabIndex = 0
        '
        'chbConnList
        '
        Me.chbConnList.Location = New System.Drawing.Point(8, 22)
        Me.chbConnList.Name = "chbConnList"
        Me.chbConnList.Size = New System.Drawing.Size(344, 20)
        Me.chbConnList.TabIndex = 1
        Me.chbConnList.Text = "Do not use the list of stored connections"
        '
        'chbConnNever
        '
        Me.chbConnNever.Location = New System.Drawing.Point(8, 2)
        Me.chbConnNever.Name = "chbConnNever"
        Me.chbConnNever.Size = New System.Drawing.Size(344, 20)
        Me.chbConnNever.TabIndex = 0
        Me.chbConnNever.Text = "Never offer to save connection info"
        '
        'ProgressBar5
        '
        Me.ProgressBar5.Location = New System.Drawing.Point(61, 240)
        Me.ProgressBar5.Name = "ProgressBar5"
        Me.ProgressBar5.Size = New System.Drawing.Size(300, 2)
        Me.ProgressBar5.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label3.Location = New System.Drawing.Point(8, 234)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 12)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Datagrid"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(76, 72)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(283, 2)
        Me.ProgressBar2.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label2.Location = New System.Drawing.Point(8, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 12)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Data editing"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(250, 346)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 25)
        Me.btnHelp.TabIndex = 5
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(145, 346)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Window
        Me.btnOk.ButtonTipText = ""
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOk.Image = Nothing
        Me.btnOk.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnOk.Location = New System.Drawing.Point(40, 346)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 25)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.Location = New System.Drawing.Point(8, 336)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(355, 2)
        Me.ProgressBar4.TabIndex = 8
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(78, 8)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(283, 2)
        Me.ProgressBar1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.Label1.Location = New System.Drawing.Point(8, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Connections"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(369, 381)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
