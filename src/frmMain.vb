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
            Case "DECIMAL", "NUMBER", "NUMERIC", "FLOAT"
                Return 3
            Case "BOOLEAN"
                Return 5
            Case "BYTE", "SBYTE", "INT16", "INT32", "INT64", "UINT16", "UINT32", "UINT64", "SINGLE", "DOUBLE", _
                 "INT", "INTEGER", "SMALLINT", "DOUBLE PRECISION", "REAL"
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

    Private Sub MenuFileConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileConnect.Click
        Dim frm As New frmOpenDB
        frm.ShowDialog()
        If frm.ReturnCode Then
            DataGrid1.DataSource = Nothing
            CurTableName = ""
            lstTables.Items.Clear()
            If strConnKind = "ODBC" Then
                If frm.RichTextBox1.Text.Trim <> "" Then
                    LoadTable("", frm.RichTextBox1.Text.Trim)
                ElseIf frm.txbxConnStr.Text.Trim <> "" Then
                    LoadTable(frm.txbxConnStr.Text.Trim)
                End If
            Else
                LoadTablesList()
            End If
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The user's tables, listed beside the grid.
    ''' </summary>
    Private Sub LoadTablesList()
        lstTables.Items.Clear()
        Dim sql As String = "SELECT table_name FROM user_tables ORDER BY table_name"
        If strConnKind = "SQLServer" Then sql = "SELECT table_name FROM information_schema.tables WHERE table_type = 'BASE TABLE' ORDER BY table_name"
        Dim dt As DataTable = GetData(sql)
        If Not dt Is Nothing Then
            For Each dr As DataRow In dt.Rows
                lstTables.Items.Add(dr(0))
            Next
        End If
        lstTables.BringToFront()
    End Sub

    Private Sub lstTables_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTables.SelectedIndexChanged
        If lstTables.SelectedIndex >= 0 Then LoadTable(lstTables.SelectedItem)
    End Sub

    ''' <summary>
    ''' Shows the rows of a table of the open connection in the grid, or those of query when it is
    ''' given (name is then empty); CurTableName becomes name.
    ''' </summary>
    Public Sub LoadTable(ByVal name As String, Optional ByVal query As String = "")
        Dim dt As DataTable = GetData(IIf(query = "", "SELECT * FROM " & name, query))
        If dt Is Nothing Then Exit Sub
        dt.TableName = IIf(name = "", "Query", name)
        CurTableName = name
        DataGrid1.CaptionText = dt.TableName
        DataGrid1.DataSource = dt
    End Sub

    ''' <summary>
    ''' The rows that sql gives through the open connection, or Nothing after telling why not.
    ''' </summary>
    Private Function GetData(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Dim da As System.Data.Common.DbDataAdapter
        Try
            If strConnKind = "ODBC" Then
                da = New System.Data.Odbc.OdbcDataAdapter(sql, strConnect)
            Else
                da = New System.Data.OleDb.OleDbDataAdapter(sql, strConnect)
            End If
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

#End Region

#Region " Grid columns "
#End Region

#Region " Filter "
#End Region

#Region " Options "
#End Region

#Region " Convert "

    Private Sub MenuFileConvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileConvert.Click
        Dim tbl As DataTable = TryCast(DataGrid1.DataSource, DataTable)
        If tbl Is Nothing Then Exit Sub
        If tbl.DataSet Is Nothing Then
            Dim ds As New DataSet
            If tbl.TableName <> "" Then ds.DataSetName = tbl.TableName
            ds.Tables.Add(tbl)
        End If
        Dim frm As New frmConvert
        frm.DBDataSet = tbl.DataSet
        frm.DBView = tbl.DefaultView
        frm.objFrm = Me
        frm.ShowDialog()
    End Sub

#End Region

#Region " Table design "

    Private Sub MenuData_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuData.Popup
        ' Table design speaks Oracle's SQL.
        MenuDataTableDesign.Enabled = strConnKind = "Oracle" AndAlso lstTables.SelectedIndex >= 0
        MenuDataCreateTable.Enabled = strConnKind = "Oracle"
    End Sub

    Private Sub MenuDataTableDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDataTableDesign.Click
        OpenTableDesign(lstTables.SelectedItem.ToString, False)
    End Sub

    Private Sub MenuDataCreateTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDataCreateTable.Click
        Dim name As String = Trim(InputBox("Name of the new table:", "Create Table"))
        If name <> "" Then OpenTableDesign(UCase(RightFieldNameOracle(name)), True)
    End Sub

    Private Sub OpenTableDesign(ByVal name As String, ByVal create As Boolean)
        Dim frm As New frmTableDesign
        frm.TableName = name
        frm.strConnect = strConnect
        frm.bCreateTable = create
        frm.ShowDialog()
        If frm.Updated Then
            Dim shown As String = CurTableName
            LoadTablesList()
            If shown <> "" Then LoadTable(shown)
        End If
        frm.Dispose()
    End Sub

#End Region

#Region " Relations "
#End Region

#Region " Print "
#End Region

#Region " Registration "
#End Region

End Class
