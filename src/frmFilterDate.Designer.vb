<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilterDate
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFilterDate))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClear = New Dranelix.XPButton()
        Me.TextBox2 = New Dranelix.DateTimeTextBox()
        Me.TextBox1 = New Dranelix.DateTimeTextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFilter = New Dranelix.XPButton()
        Me.btnClose = New Dranelix.XPButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnClear, Me.TextBox2, Me.TextBox1, Me.ComboBox2, Me.ComboBox1, Me.Label3, Me.Label2, Me.Label1, Me.btnFilter, Me.btnClose})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 123)
        Me.Panel1.TabIndex = 0
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.SystemColors.Window
        Me.btnClear.ButtonTipText = ""
        Me.btnClear.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClear.Image = Nothing
        Me.btnClear.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnClear.Location = New System.Drawing.Point(74, 90)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 25)
        Me.btnClear.TabIndex = 6
        Me.btnClear.Text = "Clear"
        '
        'TextBox2
        '
        Me.TextBox2.DefaultValue = Nothing
        Me.TextBox2.DelimiterChar = "/"
        Me.TextBox2.ErrMessageVisible = True
        Me.TextBox2.Location = New System.Drawing.Point(104, 58)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.notEmptyOnly = False
        Me.TextBox2.ProblemColor = System.Drawing.Color.Empty
        Me.TextBox2.Size = New System.Drawing.Size(93, 20)
        Me.TextBox2.Stencil = Dranelix.DateTimeTextBox.Stencils.MMDDYYYY
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Text = ""
        '
        'TextBox1
        '
        Me.TextBox1.DefaultValue = Nothing
        Me.TextBox1.DelimiterChar = "/"
        Me.TextBox1.ErrMessageVisible = True
        Me.TextBox1.Location = New System.Drawing.Point(104, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.notEmptyOnly = False
        Me.TextBox1.ProblemColor = System.Drawing.Color.Empty
        Me.TextBox1.Size = New System.Drawing.Size(93, 20)
        Me.TextBox1.Stencil = Dranelix.DateTimeTextBox.Stencils.MMDDYYYY
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(48, 58)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(45, 21)
        Me.ComboBox2.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(48, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(45, 21)
        Me.ComboBox1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Value"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "AND"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Value"
        '
        'btnFilter
        '
        Me.btnFilter.BackColor = System.Drawing.SystemColors.Window
        Me.btnFilter.ButtonTipText = ""
        Me.btnFilter.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnFilter.Image = Nothing
        Me.btnFilter.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnFilter.Location = New System.Drawing.Point(6, 90)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(60, 25)
        Me.btnFilter.TabIndex = 4
        Me.btnFilter.Text = "Set Filter"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.Window
        Me.btnClose.ButtonTipText = ""
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.Image = Nothing
        Me.btnClose.ImageAlign = Dranelix.XPButton.ImageAligns.Left
        Me.btnClose.Location = New System.Drawing.Point(142, 90)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(60, 25)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Cancel"
        '
        'frmFilterDate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(210, 123)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmFilterDate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As Dranelix.DateTimeTextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As Dranelix.DateTimeTextBox
    Friend WithEvents btnClose As XPButton
    Friend WithEvents btnClear As XPButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnFilter As XPButton
End Class
