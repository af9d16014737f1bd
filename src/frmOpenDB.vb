' Dialog that collects a database kind, a server or data source, credentials and, for ODBC, a
' table or query. It proves these work by opening a connection before passing the connection
' string to the rest of the program. The three radio buttons rearrange and resize the form, and
' the shared giResetCtrl tells the text-change handlers whether ODBC mode is on. On load the form
' fills two parallel lists with the machine's ODBC data sources and their drivers. btnOk_Click
' builds the string and runs a test; only if it succeeds does it fill strConnect, strConnKind and
' curSchema, set ReturnCode and close.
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

  ''' <summary>
  ''' Load, btnOk.Click and ListBox1.SelectedIndexChanged are wired here instead of with Handles
  ''' clauses, so adding a Handles clause to those methods as well would run them twice per event.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    InitializeComponent()
    AddHandler Me.Load, AddressOf frmOpenDB_Load
    AddHandler btnOk.Click, AddressOf btnOk_Click
    AddHandler ListBox1.SelectedIndexChanged, AddressOf ListBox1_SelectedIndexChanged
  End Sub

  Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    Dim hs As New HelpSystem
    hs.Activate(3)
  End Sub

  ''' <summary>
  ''' Each KeyDown handler maps Enter, Escape and F1 to OK, Cancel and Help.
  ''' </summary>
  Private Sub rbOracle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rbOracle.KeyDown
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
    ' Setting giResetCtrl away from 3 stops txbxConnStr and RichTextBox1 from disabling each other
    ' once ODBC mode is left. This handler runs when rbOracle is unchecked as well as when it is
    ' checked, and enables txbxInitCtlg only in the unchecked case.
    giResetCtrl = 0

    txbxInitCtlg.Enabled = Not Me.rbOracle.Checked
    Label5.Enabled = Not Me.rbOracle.Checked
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
    ' Panel2 ends just below txbxInitCtlg, the lowest control used outside ODBC mode; for example,
    ' txbxInitCtlg.Top 80 and Height 20 give a panel height of 105.
    Panel2.Height = txbxInitCtlg.Top + txbxInitCtlg.Height + 5

    ' The form height adds the panel stack to the border, frame, 3D border and caption heights, so
    ' that Panel2 and Panel1 fit the client area.
    Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight

  End Sub

  Private Sub rbSQLServer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSQLServer.CheckedChanged
    ' Same layout as rbOracle_CheckedChanged, but txbxInitCtlg is enabled only while this button
    ' is checked, since only the SQLServer connection string carries an initial catalog.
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
    ' Keeps Panel2 as wide as the form, less the two side borders.
    Panel2.Width = Me.Width - SystemInformation.BorderSize.Width * 2
  End Sub

  Private Sub txbxConnStr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txbxConnStr.TextChanged
    ' Only in ODBC mode: any text in the table box disables the query box, and clearing the text
    ' enables it again.
    If giResetCtrl = 3 Then
      RichTextBox1.Enabled = (txbxConnStr.Text = "")
    End If
  End Sub

  Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
    If giResetCtrl = 3 Then
      ' Mirror of txbxConnStr_TextChanged, so that a table and a query are never both typed.
      txbxConnStr.Enabled = (RichTextBox1.Text = "")
    End If
  End Sub

  Private Sub btnConnections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnections.Click
    Dim frmConnections As New frmConnections

    With frmConnections
      .UserName = txbxUserName.Text
      .Password = txbxPassword.Text
      .ConnStr = txbxConnStr.Text
      ' The dialog starts from the current credentials and connection text, and its values are
      ' read back after ShowDialog returns, however it was closed.
      .ShowDialog()
    End With

    txbxUserName.Text = frmConnections.UserName
    txbxPassword.Text = frmConnections.Password
    ' An ODBC connection is stored under its DSN, which is picked in the DSN list.
    If rbODBC.Checked Then
      ' IndexOf gives -1 when the stored name is not in the DSN list, which clears the selection,
      ' so OK then asks for a data source.
      ListBox1.SelectedIndex = ListBox1.Items.IndexOf(frmConnections.ConnStr)
    Else
      txbxConnStr.Text = frmConnections.ConnStr
    End If
    frmConnections.Dispose()
  End Sub

  Private Sub rbODBC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbODBC.CheckedChanged
    ' Only the button becoming checked rearranges the form; the uncheck event is ignored here.
    If Not rbODBC.Checked Then Exit Sub
    ' The table box and the query box lock each other.
    giResetCtrl = 3
    ' Sets the starting lock from any text already present; after that, the TextChanged handlers
    ' keep it in step.
    RichTextBox1.Enabled = (txbxConnStr.Text = "")
    txbxConnStr.Enabled = (RichTextBox1.Text = "")

    Label5.Enabled = True
    Label5.Text = "or"
    txbxInitCtlg.Visible = False
    Button1.Enabled = True

    Label6.Visible = True
    Label7.Visible = True
    RichTextBox1.Visible = True
    ListBox1.Visible = True
    Label4.Text = "Table"

    'The DSN list stands above the LogOn Info Panel, which ends below RichTextBox1
    Panel2.Top = ListBox1.Top + ListBox1.Height + 5
    ' Panel2 must now reach below RichTextBox1, the lowest control in ODBC mode, so the form grows
    ' taller than in the other modes.
    Panel2.Height = RichTextBox1.Top + RichTextBox1.Height + 5

    Me.Height = Panel2.Top + Panel2.Height + Panel1.Height + SystemInformation.BorderSize.Height + SystemInformation.FrameBorderSize.Height + SystemInformation.Border3DSize.Height + SystemInformation.CaptionHeight
  End Sub

  Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
    Try
      ' ODBC sources added in this tool appear in ListBox1 only after the form is opened again,
      ' because frmOpenDB_Load fills the list once.
      Process.Start("odbcad32.exe")
    Catch ex As Exception
      MessageBox.Show("Cannot start the ODBC Administrator:" & ControlChars.Lf & ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Each of these ODBC driver manager calls returns an ODBC return code: 0 for success and 1 for
  ''' success with information.
  ''' </summary>
  <DllImport("odbc32.dll")> Private Shared Function SQLAllocHandle(ByVal HandleType As Short, ByVal InputHandle As IntPtr, ByRef OutputHandle As IntPtr) As Short
  End Function
  <DllImport("odbc32.dll")> Private Shared Function SQLSetEnvAttr(ByVal EnvironmentHandle As IntPtr, ByVal Attribute As Integer, ByVal Value As IntPtr, ByVal StringLength As Integer) As Short
  End Function
  <DllImport("odbc32.dll")> Private Shared Function SQLDataSources(ByVal EnvironmentHandle As IntPtr, ByVal Direction As Short, ByVal ServerName As System.Text.StringBuilder, ByVal BufferLength1 As Short, ByRef NameLength1 As Short, ByVal Description As System.Text.StringBuilder, ByVal BufferLength2 As Short, ByRef NameLength2 As Short) As Short
  End Function
  <DllImport("odbc32.dll")> Private Shared Function SQLFreeHandle(ByVal HandleType As Short, ByVal Handle As IntPtr) As Short
  End Function

  ' The drivers of the data sources in ListBox1, item by item.
  Private DsnDrivers As New ArrayList

  Private Sub frmOpenDB_Load(ByVal sender As Object, ByVal e As System.EventArgs)
    ' The data sources that the ODBC driver manager knows (environment handle 1, ODBC 3, fetch first 2 / next 1).
    Dim hEnv As IntPtr, n1, n2 As Short, rc As Short
    Dim sName As New System.Text.StringBuilder(256), sDesc As New System.Text.StringBuilder(256)
    ' If no environment handle can be allocated, the DSN list stays empty and the form still
    ' opens.
    If SQLAllocHandle(1, IntPtr.Zero, hEnv) = 0 Then
      SQLSetEnvAttr(hEnv, 200, New IntPtr(3), 0)
      ' Both buffers hold 256 characters; a longer name or description comes back truncated with
      ' return code 1, which the loop still accepts.
      rc = SQLDataSources(hEnv, 2, sName, 256, n1, sDesc, 256, n2)
      ' Any other code, such as the no-data code after the last source, ends the loop.
      While rc = 0 Or rc = 1
        ListBox1.Items.Add(sName.ToString)
        ' DsnDrivers gets one entry for each ListBox1 item, in the same order, so index i in one
        ' list matches index i in the other.
        DsnDrivers.Add(sDesc.ToString)
        rc = SQLDataSources(hEnv, 1, sName, 256, n1, sDesc, 256, n2)
      End While
      SQLFreeHandle(1, hEnv)
    End If
    ' When the value changes, this raises rbOracle_CheckedChanged, which lays the form out for the
    ' non-ODBC case.
    rbOracle.Checked = True
    ' Options: no offer to save the connection info, no stored connections list.
    chbSaveInfo.Visible = Not AConnNever
    ' Clears the box when AConnNever is set; otherwise the box keeps its designer state.
    chbSaveInfo.Checked = chbSaveInfo.Checked And Not AConnNever
    btnConnections.Visible = Not AConnNoList
  End Sub

  Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ' A DSN named Sales whose driver text is X is shown as "Sales (X)"; this relies on DsnDrivers
    ' matching ListBox1 index for index.
    If ListBox1.SelectedIndex >= 0 Then Label1.Text = ListBox1.SelectedItem & " (" & DsnDrivers(ListBox1.SelectedIndex) & ")"
  End Sub

  Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Unlike the other fields, the password is not trimmed, so leading or trailing spaces in it
    ' are kept.
    Dim sUser As String = txbxUserName.Text.Trim, sPwd As String = txbxPassword.Text
    Dim sDB As String = txbxConnStr.Text.Trim, sConn As String, sKind As String
    Dim cn As IDbConnection = Nothing
    If rbODBC.Checked Then
      If ListBox1.SelectedIndex < 0 Then
        MessageBox.Show("Please select a data source.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
      End If
      ' In ODBC mode the selected DSN becomes the data source, because txbxConnStr then holds a
      ' table name.
      sDB = ListBox1.SelectedItem
      sKind = "ODBC"
      sConn = "DSN=" & sDB & ";UID=" & sUser & ";PWD=" & sPwd
    ElseIf rbSQLServer.Checked Then
      sKind = "SQLServer"
      sConn = "Provider=SQLOLEDB;Data Source=" & sDB & ";Initial Catalog=" & txbxInitCtlg.Text.Trim & ";User ID=" & sUser & ";Password=" & sPwd
    Else
      sKind = "Oracle"
      sConn = "Provider=MSDAORA;Data Source=" & sDB & ";User ID=" & sUser & ";Password=" & sPwd
    End If

    Try
      If sKind = "ODBC" Then
        cn = New System.Data.Odbc.OdbcConnection(sConn)
      Else
        cn = New System.Data.OleDb.OleDbConnection(sConn)
      End If
      ' Open throws on wrong credentials or an unreachable source; the Catch turns that into a
      ' message and leaves the form open.
      cn.Open()
      ' The query, or else the table, that the main window will show must run.
      If sKind = "ODBC" Then
        Dim cmd As IDbCommand = cn.CreateCommand()
        cmd.CommandText = RichTextBox1.Text.Trim
        ' The query box takes precedence: with it empty and Orders typed as the table, the command
        ' becomes SELECT * FROM Orders. With both empty, nothing is run and only the connection is
        ' tested.
        If cmd.CommandText = "" And txbxConnStr.Text.Trim <> "" Then cmd.CommandText = "SELECT * FROM " & txbxConnStr.Text.Trim
        ' The reader is closed at once, because running the statement is the only check needed.
        If cmd.CommandText <> "" Then cmd.ExecuteReader().Close()
      End If
    Catch ex As Exception
      MessageBox.Show("Cannot connect to the database or read the data:" & ControlChars.Lf & ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Exit Sub
    Finally
      ' This runs both after success and after the Catch's Exit Sub, so the test connection is
      ' always closed; only the string is passed on.
      If Not cn Is Nothing Then cn.Close()
    End Try

    ' The entry is keyed as "data source : user", so saving again for the same pair replaces the
    ' earlier password.
    If chbSaveInfo.Checked Then SaveSetting("Dranelix", "Connections", sDB & " : " & sUser, sPwd)
    strConnect = sConn
    strConnKind = sKind
    ' For the Oracle kind the schema is the user name in upper case, so user abc gives schema ABC;
    ' the other kinds keep the name as typed.
    curSchema = IIf(sKind = "Oracle", UCase(sUser), sUser)
    ' Within this form, ReturnCode becomes True only here, after a successful test; closing the
    ' form any other way leaves it False.
    ReturnCode = True
    Me.Close()
  End Sub

End Class
