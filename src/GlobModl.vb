''' <summary>
''' Program-wide values shared by the forms and controls.
''' </summary>
Public Module GlobModl
    ''' <summary>The program's folder, with a trailing separator.</summary>
    Public strInstallDir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>True until the program is registered.</summary>
    Public restricted As Boolean = True
    ''' <summary>The open database connection string, and its kind: "Oracle", "SQLServer" or "ODBC".</summary>
    Public strConnect As String
    Public strConnKind As String
    ''' <summary>The schema (user) of the open database connection.</summary>
    Public curSchema As String

    ' Guards read in the editing controls' constructors.
    Public CheckProdFunc As Boolean = True
    Public CheckBuildFunc As Boolean = True
    Public isDll As Boolean = False
    Public isLoadedFromTextEditor As Boolean = False

    ''' <summary>3 while frmOpenDB's database box and query box lock each other (ODBC).</summary>
    Public giResetCtrl As Integer

    ' Find and Replace dialog values (frmFind).
    Public funStrFind As String = ""
    Public funStrReplace As String = ""
    Public funMatchCase As Boolean
    Public funSearchUp As Boolean
    ''' <summary>0 Find, 1 Replace, 2 Replace All.</summary>
    Public funSearchFor As Integer
    ''' <summary>Set by the dialog's buttons: the tree reopens the dialog after its search.</summary>
    Public funShowFindDlg As Boolean
    Public funDraggedTop As Integer
    Public funDraggedLeft As Integer
    Public funStrFindLength As Boolean
    Public funStr_Find As String = ""
    Public funStr_Replace As String = ""

    ' XML tree (DBTreeView): document changed since the last save, and the guards its constructor reads.
    Public ChangesMade As Boolean
    Public EditSonsConnected As Boolean = True
    Public CustomerSonsConnected As Boolean = True

    Private PartFonts As New Hashtable
    ''' <summary>Lets the user choose the font of the named part ("Tree"); Cancel returns its current font.</summary>
    Public Function FontClick(ByVal name As String) As Font
        Dim dlg As New FontDialog
        dlg.Font = If(CType(PartFonts(name), Font), Control.DefaultFont)
        If dlg.ShowDialog() = DialogResult.OK Then PartFonts(name) = dlg.Font
        Return dlg.Font
    End Function

    ' Options (frmOptions), kept in the settings as "Dranelix", "Options".
    ''' <summary>Validation error messages of the date/time and numeric editors are shown.</summary>
    Public AReportErrors As Boolean = True
    ''' <summary>The grid font; an empty name keeps the grid's own font.</summary>
    Public CurrentDGFontName As String = ""
    Public CurrentDGFontStyle As String = "Regular"
    Public CurrentDGFontSize As String = "8"
    Public AConnNever As Boolean
    Public AConnNoList As Boolean
    Public AAllowEdit As Boolean
    Public AValidate As Boolean = True
    Public AMemo As Boolean
    ''' <summary>An item of frmOptions.lstbDateTime, e.g. "MM DD YYYY" (a DateTimeTextBox.Stencils name with spaces).</summary>
    Public ADTFormat As String = "MM DD YYYY"
    Public ADTDelimiter As String = "/"
    ''' <summary>Grid colours as ARGB numbers.</summary>
    Public ADGBackColor As Integer = -1
    Public ADGForeColor As Integer = -12042869
    Public ADGAltBackColor As Integer = -2894893
    Public ADGTtlForeColor As Integer = -8689426
    Public ADGTtlBackColor As Integer = -1644806
    Public AAlternate As Boolean = True
    Public AShowRowID As Boolean = True

    ''' <summary>Sets the option values from the settings (the defaults above where none is saved).</summary>
    Public Sub ReadOptions()
        AConnNever = CBool(GetSetting("Dranelix", "Options", "ConnNever", "False"))
        AConnNoList = CBool(GetSetting("Dranelix", "Options", "ConnNoList", "False"))
        AAllowEdit = CBool(GetSetting("Dranelix", "Options", "AllowEdit", "False"))
        AValidate = CBool(GetSetting("Dranelix", "Options", "Validate", "True"))
        AReportErrors = CBool(GetSetting("Dranelix", "Options", "ReportErrors", "True"))
        AMemo = CBool(GetSetting("Dranelix", "Options", "Memo", "False"))
        ADTFormat = GetSetting("Dranelix", "Options", "DTFormat", "MM DD YYYY")
        ADTDelimiter = GetSetting("Dranelix", "Options", "DTDelimiter", "/")
        ADGBackColor = CInt(GetSetting("Dranelix", "Options", "BackColor", "-1"))
        ADGForeColor = CInt(GetSetting("Dranelix", "Options", "ForeColor", "-12042869"))
        ADGAltBackColor = CInt(GetSetting("Dranelix", "Options", "AltBackColor", "-2894893"))
        ADGTtlForeColor = CInt(GetSetting("Dranelix", "Options", "TtlForeColor", "-8689426"))
        ADGTtlBackColor = CInt(GetSetting("Dranelix", "Options", "TtlBackColor", "-1644806"))
        AAlternate = CBool(GetSetting("Dranelix", "Options", "Alternate", "True"))
        AShowRowID = CBool(GetSetting("Dranelix", "Options", "ShowRowID", "True"))
        CurrentDGFontName = GetSetting("Dranelix", "Options", "FontName", "")
        CurrentDGFontStyle = GetSetting("Dranelix", "Options", "FontStyle", "Regular")
        CurrentDGFontSize = GetSetting("Dranelix", "Options", "FontSize", "8")
    End Sub
End Module
