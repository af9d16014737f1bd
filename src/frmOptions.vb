''' <summary>
''' Options dialog that shows the stored settings, lets the user change them, and writes them back
''' when OK is pressed. On Load, ReadOptions and frm.ApplyOptions run first, and then the A-prefixed
''' values are copied into the controls. The CheckedChanged handlers keep dependent boxes consistent
''' by checking, clearing or locking them. Colour buttons hold their chosen colour in their own
''' BackColor. btnOk saves every control with SaveSetting under section "Options", calls ReadOptions
''' again and closes with DialogResult.OK, while Cancel closes without saving.
''' </summary>
Public Class frmOptions
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' A frmMain created by this form, used only for its DataGrid1 font and its StringToColor and
    ''' ApplyOptions members.
    ''' </summary>
    Private frm As New frmMain
    ''' <summary>
    ''' Public so a caller can read the chosen font after the dialog closes. It is set here, again
    ''' on Load, and by the font dialog.
    ''' </summary>
    Public DataGridFont As System.Drawing.Font = frm.DataGrid1.Font

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        AddHandler Me.Load, AddressOf frmOptions_Load
        ' The Load and OK handlers are attached here rather than through Handles clauses.
        AddHandler btnOk.Click, AddressOf btnOk_Click
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Options are read and applied before the controls are filled, so the boxes show the
        ' stored values.
        ReadOptions()
        frm.ApplyOptions()
        DataGridFont = frm.DataGrid1.Font
        chbConnList.Checked = AConnNoList
        chbConnNever.Checked = AConnNever
        chbEdit.Checked = AAllowEdit
        chbFormat.Checked = AValidate
        chbErrMsg.Checked = AReportErrors
        chbMemo.Checked = AMemo
        lstbDateTime.SelectedItem = ADTFormat
        txbxDTDlmt.Text = ADTDelimiter
        ' Colours are kept as strings and converted back into the Color shown on each button.
        btnBackColor.BackColor = frm.StringToColor(CStr(ADGBackColor))
        btnForeColor.BackColor = frm.StringToColor(CStr(ADGForeColor))
        btnAltBackColor.BackColor = frm.StringToColor(CStr(ADGAltBackColor))
        btnTtlForeColor.BackColor = frm.StringToColor(CStr(ADGTtlForeColor))
        btnTtlBackColor.BackColor = frm.StringToColor(CStr(ADGTtlBackColor))
        chbAlter.Checked = AAlternate
        chbRowID.Checked = AShowRowID
        ' The boxes' handlers lock what the loaded values leave unused, also where a value did not change.
        chbConnNever_CheckedChanged(chbConnNever, e)
        chbEdit_CheckedChanged(chbEdit, e)
        chbFormat_CheckedChanged(chbFormat, e)
        chbAlter_CheckedChanged(chbAlter, e)
    End Sub
    ''' <summary>
    ''' Booleans are saved as "True"/"False" and colours as ARGB integers turned into strings. The
    ''' options are then read again so the values match what was just written.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveSetting("Dranelix", "Options", "ConnNever", CStr(chbConnNever.Checked))
        SaveSetting("Dranelix", "Options", "ConnNoList", CStr(chbConnList.Checked))
        SaveSetting("Dranelix", "Options", "AllowEdit", CStr(chbEdit.Checked))
        SaveSetting("Dranelix", "Options", "Validate", CStr(chbFormat.Checked))
        SaveSetting("Dranelix", "Options", "ReportErrors", CStr(chbErrMsg.Checked))
        SaveSetting("Dranelix", "Options", "Memo", CStr(chbMemo.Checked))
        ' With no date format selected, the stored value is left as it was.
        If lstbDateTime.SelectedIndex >= 0 Then SaveSetting("Dranelix", "Options", "DTFormat", lstbDateTime.Text)
        SaveSetting("Dranelix", "Options", "DTDelimiter", txbxDTDlmt.Text)
        SaveSetting("Dranelix", "Options", "BackColor", CStr(btnBackColor.BackColor.ToArgb))
        SaveSetting("Dranelix", "Options", "ForeColor", CStr(btnForeColor.BackColor.ToArgb))
        SaveSetting("Dranelix", "Options", "AltBackColor", CStr(btnAltBackColor.BackColor.ToArgb))
        SaveSetting("Dranelix", "Options", "TtlForeColor", CStr(btnTtlForeColor.BackColor.ToArgb))
        SaveSetting("Dranelix", "Options", "TtlBackColor", CStr(btnTtlBackColor.BackColor.ToArgb))
        SaveSetting("Dranelix", "Options", "Alternate", CStr(chbAlter.Checked))
        SaveSetting("Dranelix", "Options", "ShowRowID", CStr(chbRowID.Checked))
        ' The font keys are written only when a font name has been set, for example by
        ' btnFont_Click.
        If CurrentDGFontName <> "" Then
            SaveSetting("Dranelix", "Options", "FontName", CurrentDGFontName)
            SaveSetting("Dranelix", "Options", "FontStyle", CurrentDGFontStyle)
            SaveSetting("Dranelix", "Options", "FontSize", CurrentDGFontSize)
        End If
        ReadOptions()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim hp As New Dranelix.HelpSystem
        hp.Activate(8)
    End Sub
    Private Sub chbConnNever_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbConnNever.CheckedChanged
        ' Never connecting implies the connection list option, so that box is forced on and
        ' locked.
        If chbConnNever.Checked = True Then
            chbConnList.Checked = True
            chbConnList.Enabled = False
        Else
            chbConnList.Enabled = True
        End If
    End Sub
    Private Sub chbEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbEdit.CheckedChanged
        ' Turning editing off clears and locks the three edit-related boxes. Turning it back on
        ' only unlocks them and leaves them unchecked.
        If chbEdit.Checked = False Then
            chbFormat.Checked = False
            chbFormat.Enabled = False
            chbErrMsg.Checked = False
            chbErrMsg.Enabled = False
            chbMemo.Checked = False
            chbMemo.Enabled = False
        Else
            chbFormat.Enabled = True
            chbErrMsg.Enabled = True
            chbMemo.Enabled = True
        End If
    End Sub
    Private Sub chbFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbFormat.CheckedChanged
        ' Unchecking Format can also happen from chbEdit_CheckedChanged. When Format is checked
        ' again, ErrMsg goes back to the loaded AReportErrors value, not its last on-screen state.
        If chbFormat.Checked = False Then
            chbErrMsg.Enabled = False
            chbErrMsg.Checked = False
        Else
            chbErrMsg.Enabled = True
            chbErrMsg.Checked = AReportErrors
        End If
    End Sub
    ''' <summary>
    ''' One handler serves all five colour buttons. The clicked button's BackColor is both the
    ''' starting colour and the place the result is stored, and Cancel leaves it unchanged.
    ''' </summary>
    Private Sub btnBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackColor.Click, btnForeColor.Click, btnAltBackColor.Click, btnTtlForeColor.Click, btnTtlBackColor.Click
        ColorDialog1.Color = CType(sender.BackColor, System.Drawing.Color)
        If ColorDialog1.ShowDialog() = DialogResult.OK Then sender.BackColor = ColorDialog1.Color
    End Sub
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' These are fixed ARGB defaults, and nothing is saved until OK is pressed.
        btnBackColor.BackColor = frm.StringToColor("-1")
        btnAltBackColor.BackColor = frm.StringToColor("-2894893")
        btnTtlForeColor.BackColor = frm.StringToColor("-8689426")
        btnForeColor.BackColor = frm.StringToColor("-12042869")
        btnTtlBackColor.BackColor = frm.StringToColor("-1644806")
        chbAlter.Checked = True
        chbRowID.Checked = True
    End Sub
    Private Sub chbAlter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbAlter.CheckedChanged
        btnAltBackColor.Enabled = chbAlter.Checked
        ' The label is enabled or disabled together with the alternate colour button.
        Label10.Enabled = chbAlter.Checked
    End Sub
    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Try
            With FontDialog1
                ' The dialog starts from the grid's current font, not from DataGridFont.
                .Font = frm.DataGrid1.Font
                ' Cancel keeps the font chosen before.
                If .ShowDialog() <> DialogResult.OK Then Return
                CurrentDGFontName = .Font.Name
                ' The style is saved as its enum text, for example "Bold, Italic".
                CurrentDGFontStyle = .Font.Style.ToString
                ' CInt rounds the size, so 8.25 is stored as "8" and 9.75 as "10".
                CurrentDGFontSize = CStr(CInt(.Font.Size))
                DataGridFont = .Font
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
