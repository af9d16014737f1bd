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
                ' The user's tables, listed beside the grid.
                Dim sql As String = "SELECT table_name FROM user_tables ORDER BY table_name"
                If strConnKind = "SQLServer" Then sql = "SELECT table_name FROM information_schema.tables WHERE table_type = 'BASE TABLE' ORDER BY table_name"
                Dim dt As DataTable = GetData(sql)
                If Not dt Is Nothing Then
                    For Each dr As DataRow In dt.Rows
                        lstTables.Items.Add(dr(0))
                    Next
                End If
                lstTables.BringToFront()
            End If
        End If
        frm.Dispose()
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

    ''' <summary>
    ''' A table put into DataGrid1 gets its table style, and its rows are written back while it shows.
    ''' </summary>
    Private Sub DataGrid1_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DataSourceChanged
        Dim dt As DataTable = TryCast(DataGrid1.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub
        ApplyOptions()
        RemoveHandler dt.RowChanged, AddressOf GridRow_Changed
        RemoveHandler dt.RowDeleted, AddressOf GridRow_Changed
        AddHandler dt.RowChanged, AddressOf GridRow_Changed
        AddHandler dt.RowDeleted, AddressOf GridRow_Changed
    End Sub

    ''' <summary>
    ''' Gives DataGrid1 a table style for dt with a column of the fitting kind per field, set up by
    ''' the options.
    ''' </summary>
    Public Sub SetGridColumns(ByVal dt As DataTable)
        Dim ts As New DataGridTableStyle
        ts.MappingName = dt.TableName
        For Each dc As DataColumn In dt.Columns
            Dim cs As DataGridColumnStyle
            Dim kind As Integer = XlsColDataType(dc.DataType.Name)
            If kind = 5 Then
                cs = New DataGridCheckColumn With {.TrueValue = True, .FalseValue = False}
            ElseIf kind = 2 And AValidate Then
                cs = New DataGridDateTimeColumn([Enum].Parse(GetType(DateTimeTextBox.Stencils), Replace(ADTFormat, " ", "")))
            ElseIf kind >= 3 And AValidate Then
                cs = New DataGridNumericColumn(dc.DataType.Name Like "*Int*", False, False, 0, 0, 0, 0)
            Else
                cs = New DataGridTextEditColumn
                ' A long text is edited in the memo window (DataGrid1_DoubleClick), not in the cell.
                cs.ReadOnly = AMemo And kind < 2 And IsLongText(dc)
            End If
            If TypeOf cs Is DataGridNumericColumn Or TypeOf cs Is DataGridDateTimeColumn Then
                Dim box As Object = CType(cs, DataGridControlColumn).Editor
                box.ErrMessageVisible = AReportErrors
                ' Times keep their ":".
                If kind = 2 AndAlso box.Stencil < DateTimeTextBox.Stencils.HHMMSS24 And ADTDelimiter <> "" Then box.DelimiterChar = ADTDelimiter
            End If
            cs.MappingName = dc.ColumnName
            cs.HeaderText = dc.ColumnName
            cs.NullText = ""
            If UCase(dc.ColumnName) = "ROWID" And Not AShowRowID Then cs.Width = 0
            If TypeOf cs Is DataGridDateTimeColumn Then cs.Width = Math.Max(DataGrid1.PreferredColumnWidth, TextRenderer.MeasureText("00/00/0000 ", DataGrid1.Font).Width)
            ts.GridColumnStyles.Add(cs)
        Next
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(ts)
    End Sub

    ''' <summary>
    ''' A text field too long for a cell: over 255 characters by its size, or, where the size is
    ''' unknown, by a value (or a value of more than one line).
    ''' </summary>
    Private Function IsLongText(ByVal dc As DataColumn) As Boolean
        If dc.MaxLength > 0 Then Return dc.MaxLength > 255
        For Each dr As DataRow In dc.Table.Rows
            If dr.RowState <> DataRowState.Deleted AndAlso (Len(dr(dc).ToString) > 255 Or InStr(dr(dc).ToString, vbLf) > 0) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A double click on a long text cell edits it in the memo window (Options).
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        If DataGrid1.ReadOnly Or DataGrid1.TableStyles.Count = 0 Or DataGrid1.CurrentRowIndex < 0 Then Exit Sub
        Dim cs As DataGridColumnStyle = DataGrid1.TableStyles(0).GridColumnStyles(DataGrid1.CurrentCell.ColumnNumber)
        If Not (TypeOf cs Is DataGridTextEditColumn And cs.ReadOnly) Then Exit Sub
        Dim drv As DataRowView = BindingContext(DataGrid1.DataSource).Current
        Dim frm As New frmMemo
        frm.Text = cs.HeaderText
        frm.txtMemo.Text = drv(cs.MappingName).ToString
        If frm.ShowDialog(Me) = DialogResult.OK Then
            drv(cs.MappingName) = frm.txtMemo.Text
            drv.EndEdit()
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Writes a row that the user added, changed or deleted back to the database table shown.
    ''' </summary>
    Private Sub GridRow_Changed(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        If CurTableName = "" Or Not AAllowEdit Or Not (e.Action = DataRowAction.Add Or e.Action = DataRowAction.Change Or e.Action = DataRowAction.Delete) Then Exit Sub
        Try
            Dim da As Common.DbDataAdapter
            If strConnKind = "ODBC" Then
                da = New Odbc.OdbcDataAdapter("SELECT * FROM " & CurTableName, strConnect)
                Dim cb As New Odbc.OdbcCommandBuilder(da)
            Else
                da = New OleDb.OleDbDataAdapter("SELECT * FROM " & CurTableName, strConnect)
                Dim cb As New OleDb.OleDbCommandBuilder(da)
            End If
            da.Update(New DataRow() {e.Row})
        Catch ex As Exception
            MessageBox.Show("Cannot save the row to " & CurTableName & ControlChars.Lf & ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " Filter "
#End Region

#Region " Options "

    Private Sub frmMain_LoadOptions(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadOptions()
        ApplyOptions()
    End Sub

    Private Sub MenuToolsOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuToolsOptions.Click
        Dim frm As New frmOptions
        frm.ShowDialog()
        ' Read back from the settings, so Cancel also drops a font chosen in the dialog.
        ReadOptions()
        ApplyOptions()
    End Sub

    ''' <summary>
    ''' Puts the option values on DataGrid1: font, the columns of a shown table, colours, editing.
    ''' </summary>
    Public Sub ApplyOptions()
        If CurrentDGFontName <> "" Then DataGrid1.Font = New Font(CurrentDGFontName, CSng(Val(CurrentDGFontSize)), CType([Enum].Parse(GetType(FontStyle), CurrentDGFontStyle), FontStyle))
        If TypeOf DataGrid1.DataSource Is DataTable Then SetGridColumns(DataGrid1.DataSource)
        Dim targets As New ArrayList(DataGrid1.TableStyles)
        targets.Add(DataGrid1)
        For Each o As Object In targets
            o.BackColor = Color.FromArgb(ADGBackColor)
            o.ForeColor = Color.FromArgb(ADGForeColor)
            o.AlternatingBackColor = Color.FromArgb(IIf(AAlternate, ADGAltBackColor, ADGBackColor))
            o.HeaderBackColor = Color.FromArgb(ADGTtlBackColor)
            o.HeaderForeColor = Color.FromArgb(ADGTtlForeColor)
            o.ReadOnly = Not AAllowEdit
        Next
    End Sub

#End Region

#Region " Convert "
#End Region

#Region " Table design "
#End Region

#Region " Relations "
#End Region

#Region " Print "
#End Region

#Region " Registration "
#End Region

End Class
