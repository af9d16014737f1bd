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

    ' The tree's names for the Find and Replace dialog's values (blRplcAll: reopen the dialog after a search).
    Public ReadOnly Property strFind() As String
        Get
            Return funStrFind
        End Get
    End Property
    Public ReadOnly Property strReplace() As String
        Get
            Return funStrReplace
        End Get
    End Property
    Public ReadOnly Property blnMatchCase() As Boolean
        Get
            Return funMatchCase
        End Get
    End Property
    Public ReadOnly Property fdborient() As Boolean
        Get
            Return funSearchUp
        End Get
    End Property
    Public ReadOnly Property intCheckCase() As Integer
        Get
            Return funSearchFor
        End Get
    End Property
    Public Property blRplcAll() As Boolean
        Get
            Return funShowFindDlg
        End Get
        Set(ByVal Value As Boolean)
            funShowFindDlg = Value
        End Set
    End Property
End Module
