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

    ''' <summary>The file of the XML document in DBTreeView1 ("" when none is open or it was never saved).</summary>
    Public XmlFileName As String = ""
    Private WithEvents XmlTreeView As TreeView

    Private Sub XmlDocuments_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MainMenu1.MenuItems.Add(1, DBTreeView1.MenuItemEdit)
    End Sub

    ''' <summary>
    ''' Reads the document into a DataSet, its header (what comes before the root element) into
    ''' the tree's TopStrings, and shows it in the tree and the grid.
    ''' </summary>
    Public Sub OpenXml(ByVal fileName As String)
        Dim xds As New DataSet
        xds.ReadXml(fileName)
        Dim header As New System.Collections.Generic.List(Of String)
        Dim rdr As New System.Xml.XmlTextReader(fileName)
        rdr.XmlResolver = Nothing
        Do While rdr.Read() AndAlso rdr.NodeType <> System.Xml.XmlNodeType.Element
            Select Case rdr.NodeType
                Case System.Xml.XmlNodeType.XmlDeclaration, System.Xml.XmlNodeType.ProcessingInstruction
                    header.Add("PI^1^" & rdr.Name & "^2^" & rdr.Value & "^3^")
                Case System.Xml.XmlNodeType.Comment
                    header.Add("Comment^1^^2^" & rdr.Value & "^3^")
                Case System.Xml.XmlNodeType.DocumentType
                    header.Add("DocumentType^1^" & rdr.Name & "^2^" & rdr.Value & "^3^" & IIf(rdr.GetAttribute("PUBLIC") Is Nothing, _
                        IIf(rdr.GetAttribute("SYSTEM") Is Nothing, "", "SYSTEM """ & rdr.GetAttribute("SYSTEM") & """"), _
                        "PUBLIC """ & rdr.GetAttribute("PUBLIC") & """ """ & rdr.GetAttribute("SYSTEM") & """"))
            End Select
        Loop
        rdr.Close()
        xds.AcceptChanges()
        DBTreeView1.TopStrings = header.ToArray()
        XmlTreeView = DBTreeView1.TreeView
        DBTreeView1.DataSet = xds
        DBTreeView1.Modified = False
        ChangesMade = False
        XmlFileName = fileName
        CurTableName = ""
        ShowXmlInGrid()
        DBTreeView1.BringToFront()
        Me.Text = "Dranelix - " & IO.Path.GetFileName(fileName)
    End Sub

    ''' <summary>Writes the (edited) header, then the tree's current DataSet.</summary>
    Public Sub SaveXml(ByVal fileName As String)
        Dim sw As New IO.StreamWriter(fileName)
        For i As Integer = 0 To DBTreeView1.TopStringsEdit.GetUpperBound(0)
            sw.WriteLine(DBTreeView1.TopStringsEdit(i, 0))
        Next
        sw.Write(DBTreeView1.DataSet.GetXml())
        sw.Close()
        DBTreeView1.DataSet.AcceptChanges()
        DBTreeView1.Modified = False
        ChangesMade = False
        XmlFileName = fileName
        Me.Text = "Dranelix - " & IO.Path.GetFileName(fileName)
    End Sub

    ''' <summary>
    ''' Asks whether to save unsaved changes (also those made in the grid). False when the user
    ''' cancels, or cancels the save.
    ''' </summary>
    Private Function AskSaveXml() As Boolean
        If DBTreeView1.DataSet Is Nothing OrElse Not (DBTreeView1.Modified OrElse DBTreeView1.DataSet.HasChanges()) Then Return True
        Select Case MessageBox.Show("Save the changes to the XML document?", "Dranelix", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                MenuFileSaveXml.PerformClick()
                Return Not DBTreeView1.Modified
            Case DialogResult.No
                Return True
        End Select
        Return False
    End Function

    Private Sub MenuFileOpenXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileOpenXml.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "XML documents (*.xml)|*.xml|All files (*.*)|*.*"
        If AskSaveXml() AndAlso dlg.ShowDialog() = DialogResult.OK Then
            Try
                OpenXml(dlg.FileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Open XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub MenuFileSaveXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileSaveXml.Click
        If XmlFileName = "" Then
            MenuFileSaveXmlAs.PerformClick()
        ElseIf Not DBTreeView1.DataSet Is Nothing Then
            SaveXml(XmlFileName)
        End If
    End Sub

    Private Sub MenuFileSaveXmlAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileSaveXmlAs.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "XML documents (*.xml)|*.xml|All files (*.*)|*.*"
        dlg.FileName = XmlFileName
        If Not DBTreeView1.DataSet Is Nothing AndAlso dlg.ShowDialog() = DialogResult.OK Then SaveXml(dlg.FileName)
    End Sub

    Private Sub XmlDocuments_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not AskSaveXml()
    End Sub

    ''' <summary>The grid shows the document's first top-level table (its nested rows through the relations).</summary>
    Private Sub ShowXmlInGrid()
        DataGrid1.DataSource = Nothing
        For Each dt As DataTable In DBTreeView1.DataSet.Tables
            If dt.ParentRelations.Count = 0 Then
                DataGrid1.CaptionText = dt.TableName
                DataGrid1.DataSource = dt
                Exit For
            End If
        Next
    End Sub

    ''' <summary>After a paste or an insert the tree holds a new DataSet: the grid follows it.</summary>
    Private Sub XmlTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles XmlTreeView.AfterSelect
        Dim dt As DataTable = TryCast(DataGrid1.DataSource, DataTable)
        If dt Is Nothing OrElse Not dt.DataSet Is DBTreeView1.DataSet Then ShowXmlInGrid()
    End Sub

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
        ' Oracle rows carry their ROWID (Options: ROWID column).
        Dim dt As DataTable = GetData(IIf(query <> "", query, IIf(strConnKind = "Oracle", "SELECT ROWID, t.* FROM " & name & " t", "SELECT * FROM " & name)))
        If dt Is Nothing Then Exit Sub
        dt.TableName = IIf(name = "", "Query", name)
        ' In its DataSet (named for Convert's file name) before the grid takes the table's DefaultView.
        Call New DataSet(dt.TableName).Tables.Add(dt)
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
        EndGridEdit()
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(ts)
    End Sub

    ''' <summary>
    ''' Ends the edit in progress as the grid ends one, before its table style is replaced, so that no
    ''' editor of the old style stays on screen.
    ''' </summary>
    Private Sub EndGridEdit()
        If DataGrid1.TableStyles.Count > 0 And DataGrid1.CurrentRowIndex >= 0 Then DataGrid1.EndEdit(DataGrid1.TableStyles(0).GridColumnStyles(DataGrid1.CurrentCell.ColumnNumber), DataGrid1.CurrentRowIndex, False)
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

    Private Sub MenuDataFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDataFilter.Click
        Dim tbl As DataTable = TryCast(DataGrid1.DataSource, DataTable)
        If tbl Is Nothing Then Exit Sub
        Dim frm As New frmFilter
        frm.Title = "Filter " & tbl.TableName
        frm.sConn = strConnect
        frm.tableName = CurTableName
        frm.dGrid = DataGrid1
        frm.ShowDialog()
        Try
            tbl.DefaultView.RowFilter = If(frm.Filtered, FilterExpression(frm.strCondition), "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' A frmFilter condition in DataView filter syntax: the builder words become LIKE and <>, and
    ''' 'month/day/year' dates become #month/day/year#.
    ''' </summary>
    Private Function FilterExpression(ByVal s As String) As String
        s = System.Text.RegularExpressions.Regex.Replace(s, "\s*begins with\s*'((?:[^']|'')*)'", " LIKE '$1%'")
        s = System.Text.RegularExpressions.Regex.Replace(s, "\s*ends with\s*'((?:[^']|'')*)'", " LIKE '%$1'")
        s = System.Text.RegularExpressions.Regex.Replace(s, "\s*contains\s*'((?:[^']|'')*)'", " LIKE '%$1%'")
        s = System.Text.RegularExpressions.Regex.Replace(s, "'(\d{1,2}/\d{1,2}/\d{4})'", "#$1#")
        Return s.Replace("!=", "<>")
    End Function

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
        Dim dt As DataTable = TryCast(DataGrid1.DataSource, DataTable)
        If Not dt Is Nothing Then SetGridColumns(dt)
        ' Database rows are edited only where allowed; an XML document's tables (in the tree's DataSet) stay editable.
        Dim locked As Boolean = Not AAllowEdit And (dt Is Nothing OrElse dt.DataSet Is Nothing OrElse Not dt.DataSet Is DBTreeView1.DataSet)
        Dim targets As New ArrayList(DataGrid1.TableStyles)
        targets.Add(DataGrid1)
        For Each o As Object In targets
            o.BackColor = Color.FromArgb(ADGBackColor)
            o.ForeColor = Color.FromArgb(ADGForeColor)
            o.AlternatingBackColor = Color.FromArgb(IIf(AAlternate, ADGAltBackColor, ADGBackColor))
            o.HeaderBackColor = Color.FromArgb(ADGTtlBackColor)
            o.HeaderForeColor = Color.FromArgb(ADGTtlForeColor)
            o.ReadOnly = locked
        Next
    End Sub

#End Region

#Region " Convert "

    Private Sub MenuFileConvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFileConvert.Click
        Dim tbl As DataTable = TryCast(DataGrid1.DataSource, DataTable)
        If tbl Is Nothing Then Exit Sub
        Dim frm As New frmConvert
        frm.DBDataSet = tbl.DataSet
        frm.DBView = tbl.DefaultView
        frm.objFrm = Me
        frm.ShowDialog()
    End Sub

#End Region

#Region " Table design "

    Private Sub MenuData_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuData.Popup
        ' Table design and the relations diagram speak Oracle's SQL.
        MenuDataTableDesign.Enabled = strConnKind = "Oracle" AndAlso lstTables.SelectedIndex >= 0
        MenuDataCreateTable.Enabled = strConnKind = "Oracle"
        MenuDataRelations.Enabled = strConnKind = "Oracle"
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


    Private Sub MenuDataRelations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDataRelations.Click
        Dim frm As New frmRelations
        frm.Show()
    End Sub

#End Region

#Region " Print "

    Private PrintTable As DataTable
    Private PrintGrid As Grid
    Private PrintRow As Integer

    ''' <summary>
    ''' A document printing what DataGrid1 shows, or Nothing when it shows no table or no rows.
    ''' </summary>
    Private Function NewGridDocument() As Printing.PrintDocument
        Dim src As Object = DataGrid1.DataSource
        If TypeOf src Is DataSet Then src = CType(src, DataSet).Tables(DataGrid1.DataMember)
        If TypeOf src Is DataView Then src = CType(src, DataView).Table
        PrintTable = TryCast(src, DataTable)
        If PrintTable Is Nothing OrElse PrintTable.DefaultView.Count = 0 Then Return Nothing
        Dim doc As New Printing.PrintDocument
        doc.DocumentName = DataGrid1.CaptionText
        AddHandler doc.BeginPrint, AddressOf GridDocument_BeginPrint
        AddHandler doc.PrintPage, AddressOf GridDocument_PrintPage
        Return doc
    End Function

    Private Sub MenuFilePrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFilePrintPreview.Click
        Dim doc As Printing.PrintDocument = NewGridDocument()
        If doc Is Nothing Then Exit Sub
        Dim dlg As New PrintPreviewDialog
        dlg.Document = doc
        dlg.ShowDialog(Me)
    End Sub

    Private Sub MenuFilePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuFilePrint.Click
        Dim doc As Printing.PrintDocument = NewGridDocument()
        If doc Is Nothing Then Exit Sub
        Dim dlg As New PrintDialog
        dlg.Document = doc
        If dlg.ShowDialog(Me) = DialogResult.OK Then doc.Print()
    End Sub

    ''' <summary>
    ''' The picture of the grid is taken as printing begins, in black and white for a printer without colour.
    ''' </summary>
    Private Sub GridDocument_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs)
        EndGridEdit()
        PrintGrid = New Grid(DataGrid1, PrintTable, Not CType(sender, Printing.PrintDocument).DefaultPageSettings.Color)
        ' The picture replaces the grid's table style with a plain one: the grid gets its own back.
        ApplyOptions()
        PrintRow = 0
    End Sub

    ''' <summary>
    ''' Each page has the caption, the headers and as many rows as fit; columns keep the grid's widths.
    ''' </summary>
    Private Sub GridDocument_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim gr As Grid = PrintGrid, j As Integer
        Dim x0 As Single = e.MarginBounds.Left, y As Single = e.MarginBounds.Top
        Dim left0 As Single = gr(0, 0).X
        Dim lastCell As Cell = gr(0, gr.Columns - 1)
        Using pen As New Pen(gr.LineColor)
            If gr.CaptionText <> "" Then
                Dim h As Single = gr.CaptionFont.GetHeight(e.Graphics) + 6
                PrintBox(e.Graphics, gr.CaptionText, gr.CaptionFont, HorizontalAlignment.Left, _
                    New RectangleF(x0, y, lastCell.X + lastCell.Width - left0, h), gr.CaptionBackColor, gr.CaptionForeColor, pen)
                y += h
            End If
            For j = 0 To gr.Columns - 1
                PrintBox(e.Graphics, gr(j).Text, gr(j).Font, gr(j).Alignment, New RectangleF(x0 + gr(0, j).X - left0, y, _
                    gr(0, j).Width, gr(j).Height), gr.HeaderBackColor, gr.HeaderForeColor, pen)
            Next
            y += gr(0).Height
            Do While PrintRow < gr.Rows AndAlso y + gr(PrintRow, 0).Height <= e.MarginBounds.Bottom
                For j = 0 To gr.Columns - 1
                    Dim c As Cell = gr(PrintRow, j)
                    PrintBox(e.Graphics, c.Text, c.Font, c.Alignment, New RectangleF(x0 + c.X - left0, y, c.Width, c.Height), _
                        IIf(PrintRow Mod 2 = 1, gr.AlternatingBackColor, gr.BackColor), gr.ForeColor, pen)
                Next
                y += gr(PrintRow, 0).Height
                PrintRow += 1
            Loop
        End Using
        e.HasMorePages = PrintRow < gr.Rows
    End Sub

    Private Sub PrintBox(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal align As HorizontalAlignment, _
        ByVal r As RectangleF, ByVal back As Color, ByVal fore As Color, ByVal pen As Pen)
        Dim sf As New StringFormat(StringFormatFlags.NoWrap)
        sf.Alignment = New StringAlignment() {StringAlignment.Near, StringAlignment.Far, StringAlignment.Center}(align)
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        Using b As New SolidBrush(back), f As New SolidBrush(fore)
            g.FillRectangle(b, r)
            g.DrawString(text, font, f, r, sf)
        End Using
        g.DrawRectangle(pen, r.X, r.Y, r.Width, r.Height)
    End Sub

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
