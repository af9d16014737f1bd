#Region " Includes "
Imports System.Globalization.CultureInfo    ' CreateSpecificCulture
Imports System.Math                         ' IEEERemainder
Imports System.Reflection                   ' AssemblyVersion
Imports System.Runtime.InteropServices      ' Marshal
Imports System.Threading                    ' Thread
Imports System.Windows.Forms.Control
Imports System.Xml                          ' XmlTextReader

Imports Microsoft.Win32                     ' RegistryKey
#End Region

Public Class frmOpenDB

  '------------------------------------------------------------------------------------------------

  Public ReturnCode As Boolean = False
  Public SourceTarget As Boolean = False

  Private bRepeatAction As Boolean = False

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    ' These three are attached here, not by a Handles clause; adding Handles to those methods as
    ' well would run them twice per event.
    AddHandler Me.Load, AddressOf frmOpenDB_Load
    AddHandler btnOk.Click, AddressOf btnOk_Click
    AddHandler ListBox1.SelectedIndexChanged, AddressOf ListBox1_SelectedIndexChanged
  End Sub

  Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    Dim hs As New HelpSystem
    hs.Activate(3)
  End Sub

  ''' <summary>
  ''' Despite its name, this handler is attached only to rbOracle. Each KeyDown handler maps Enter,
  ''' Escape and F1 to OK, Cancel and Help.
  ''' </summary>
  Private Sub frmOpenDB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbOracle.KeyDown
    If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
    If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
  End Sub

  Private Sub rbSQLServer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbSQLServer.KeyDown
    If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
    If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
  End Sub

  Private Sub txbxUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxUserName.KeyDown
    If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
    If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
  End Sub

  Private Sub txbxPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxPassword.KeyDown
    If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
    If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
  End Sub

  Private Sub txbxConnStr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxConnStr.KeyDown
    If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
    If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
  End Sub

  Private Sub txbxInitCtlg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxInitCtlg.KeyDown
    If e.KeyCode = Keys.Enter Then btnOk.PerformClick()
    If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
    If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
  End Sub

  Private Sub rbOracle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOracle.CheckedChanged
    ' giResetCtrl must be 3 for the TextChanged handlers to lock txbxConnStr and RichTextBox1
    ' against each other, so 0 turns that off.
    giResetCtrl = 0

    txbxInitCtlg.Enabled = Not Me.rbOracle.Checked
    Label5.Enabled = Not Me.rbOracle.Checked
    Label5.Text = "Initial Catalog"
    txbxConnStr.Enabled = True

    txbxInitCtlg.Visible = True
    Button1.Enabled = False

    ' ListBox1 and Label7 sit at the same place as txbxInitCtlg and Label5, so the DSN list is
    ' hidden while the catalog box is shown.
    Label6.Visible = False
    Label7.Visible = False
    RichTextBox1.Visible = False
    ListBox1.Visible = False
    Label4.Text = "Database"

    'Position the LogOn Info Panel
    Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5
    ' The panel ends 5 pixels below txbxInitCtlg, which cuts off RichTextBox1 at 133. With the
    ' designer values: Top = 1 + 95 + 5 = 101, Height = 102 + 20 + 5 = 127.
    Panel2.Height = txbxInitCtlg.Top + txbxInitCtlg.Height + 5

    ' The form height is the bottom of Panel2 plus the docked Panel1 (106) plus the border and
    ' caption sizes.
    Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight

  End Sub

  Private Sub rbSQLServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSQLServer.CheckedChanged
    giResetCtrl = 0

    txbxInitCtlg.Enabled = Me.rbSQLServer.Checked
    Label5.Enabled = Me.rbSQLServer.Checked
    Label5.Text = "Initial Catalog"
    txbxConnStr.Enabled = True

    txbxInitCtlg.Visible = True
    Button1.Enabled = False

    Label6.Visible = False
    Label7.Visible = False
    RichTextBox1.Visible = False
    ListBox1.Visible = False
    Label4.Text = "Database"

    'Position the LogOn Info Panel
    Panel2.Top = GroupBox1.Top + GroupBox1.Height + 5
    Panel2.Height = txbxInitCtlg.Top + txbxInitCtlg.Height + 5

    Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight

  End Sub

  Private Sub frmOpenDB_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    Panel2.Left = 0
    ' The border width is subtracted twice, once for each side.
    Panel2.Width = Me.Width - SystemInformation.BorderSize.Width * 2
  End Sub

  Private Sub txbxConnStr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txbxConnStr.TextChanged
    ' While giResetCtrl = 3, text in either box disables the other until the box is emptied.
    If giResetCtrl = 3 Then
      RichTextBox1.Enabled = (txbxConnStr.Text = "")
    End If
  End Sub

  Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
    If giResetCtrl = 3 Then
      txbxConnStr.Enabled = (RichTextBox1.Text = "")
    End If
  End Sub

  Private Sub btnConnections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnections.Click
    Dim frmConnections As New frmConnections

    With frmConnections
      .UserName = txbxUserName.Text
      .Password = txbxPassword.Text
      .ConnStr = txbxConnStr.Text
      .ShowDialog()
    End With

    ' These fields always take frmConnections' values, whatever the dialog result.
    txbxUserName.Text = frmConnections.UserName
    txbxPassword.Text = frmConnections.Password
    txbxConnStr.Text = frmConnections.ConnStr
  End Sub

End Class
