Public Class frmMain
    ''' <summary>The database table that the grid shows (empty for a query or an XML document).</summary>
    Public CurTableName As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The splash shows once, before the main window is used.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadRegistration()
        Dim frm As New frmFront
        frm.ShowDialog()
    End Sub

    Private Sub MenuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileExit.Click
        Me.Close()
    End Sub

#Region " Column types and names "

    ''' <summary>
    ''' A kind code for a column type, given a .NET type name without "System." or an Oracle type
    ''' name: below 2 text, 2 date/time, 3 number with precision and scale, 5 boolean, above 5
    ''' other numbers.
    ''' </summary>
    Public Function XlsColDataType(ByVal typeName As String) As Integer
        Select Case UCase(Trim(typeName))
            Case "CHAR", "NCHAR"
                Return 1
            Case "DATETIME", "DATE", "TIMESTAMP"
                Return 2
            Case "DECIMAL", "NUMBER", "NUMERIC"
                Return 3
            Case "BOOLEAN"
                Return 5
            Case "BYTE", "SBYTE", "INT16", "INT32", "INT64", "UINT16", "UINT32", "UINT64", "SINGLE", "DOUBLE", _
                 "INT", "INTEGER", "SMALLINT", "DOUBLE PRECISION", "REAL", "FLOAT"
                Return 6
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' The colour whose ARGB number is s ("-1" is white).
    ''' </summary>
    Public Function StringToColor(ByVal s As String) As Color
        Return Color.FromArgb(CInt(s))
    End Function

    ''' <summary>
    ''' The name of an Oracle constraint type code.
    ''' </summary>
    Public Function ConstraintTypeName(ByVal code As String) As String
        Select Case UCase(Trim(code))
            Case "P"
                Return "Primary Key"
            Case "R"
                Return "Foreign Key"
            Case "U"
                Return "Unique"
            Case "C"
                Return "Check"
            Case "V"
                Return "View Check Option"
            Case "O"
                Return "Read Only View"
            Case Else
                Return code
        End Select
    End Function

    ''' <summary>
    ''' The name made a valid Oracle column name: letters, digits, _, $ and #, starting with a
    ''' letter, at most 30 characters.
    ''' </summary>
    Public Function RightFieldNameOracle(ByVal name As String) As String
        Dim s As String = System.Text.RegularExpressions.Regex.Replace(Trim(name), "[^A-Za-z0-9_$#]", "_")
        If s = "" OrElse Not Char.IsLetter(s.Chars(0)) Then s = "F" & s
        Return Microsoft.VisualBasic.Left(s, 30)
    End Function

#End Region

#Region " XML documents "
#End Region

#Region " Database connection "
#End Region

#Region " Grid columns "
#End Region

#Region " Filter "
#End Region

#Region " Options "
#End Region

#Region " Convert "
#End Region

#Region " Table design "
#End Region

#Region " Relations "

    ''' <summary>The relations diagram reads the Oracle dictionary, so it needs an Oracle connection.</summary>
    Private Sub MenuData_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuData.Popup
        MenuDataRelations.Enabled = (GlobModl.strConnKind = "Oracle")
    End Sub

    Private Sub MenuDataRelations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDataRelations.Click
        Dim frm As New frmRelations
        frm.Show()
    End Sub

#End Region

#Region " Print "
#End Region

#Region " Registration "

    ''' <summary>The registration form for this program (no licensee name is known to it).</summary>
    Private Function NewInstall() As frmInstall
        Dim frm As New frmInstall
        frm.curAppName = "Dranelix"
        frm.CellT = "Please enter your name or name of person who  has bought  the  "
        frm.CellV = "1.0"
        Return frm
    End Function

    ''' <summary>Restricted unless the stored registration is verified.</summary>
    Private Sub ReadRegistration()
        Dim frm As frmInstall = NewInstall()
        GlobModl.restricted = Not frm.Registered()
        frm.Dispose()
    End Sub

    ''' <summary>Opens the registration form (also used by frmRegister).</summary>
    Public Sub ShowInstall()
        Dim frm As frmInstall = NewInstall()
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub MenuHelpRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHelpRegister.Click
        ShowInstall()
    End Sub

#End Region

End Class
