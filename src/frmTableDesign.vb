' Lets the user design a database table in a grid, either to create it or to change an existing
' one through Alter Table statements sent over an OLE DB connection. On load the form reads the
' table's columns from user_tab_columns into dtDesHeader, copies that table into dtDesBody and
' binds the copy to the grid, so the header stays as loaded while the user edits the body.
' CheckTable validates and normalizes the body rows. The OK and Update handler then runs Create
' Table text, either built by GetSQLCreate or typed into the script box. In alter mode it instead
' diffs body against header by FieldInitName to add, drop, modify or rename columns. TableName,
' strConnect and bCreateTable must be set before the form loads, since Load reads all three.
#Region " Imports "

Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.ComponentModel
#End Region

Public Class frmTableDesign

#Region " Declarations "

    ''' <summary>
    ''' Name of the table being designed; it goes into the title and into every statement text, and
    ''' is bound as the parameter of the user_tab_columns query.
    ''' </summary>
    Public TableName As String
    Public vData As New System.Windows.Forms.TreeView
    ''' <summary>
    ''' OLE DB connection string; each load and each OK or Update click opens its own connection
    ''' from it and closes it when done.
    ''' </summary>
    Public strConnect As String
    ''' <summary>
    ''' Chooses between creating a new table and altering an existing one; Load reads it to pick the
    ''' title, the buttons, the tabs and whether a PrimaryKey column exists.
    ''' </summary>
    Public bCreateTable As Boolean = False
    ''' <summary>
    ''' Becomes True after a committed statement and is never reset here, so once set it also makes
    ''' each later Update click reload the design.
    ''' </summary>
    Public Updated As Boolean = False

    ''' <summary>
    ''' Column design as last read from the database; it is not bound to the grid, so it serves as
    ''' the before image the OK and Update handler compares against.
    ''' </summary>
    Dim dtDesHeader As New DataTable
    ''' <summary>
    ''' Editable copy of dtDesHeader bound to the grid; CheckTable rewrites its rows in place, and
    ''' rows with an empty FieldInitName are columns the user added.
    ''' </summary>
    Dim dtDesBody As New DataTable
    ''' <summary>
    ''' Choices for the Data Type combo column: a fixed list built on load, plus any type met while
    ''' loading that the list lacks.
    ''' </summary>
    Dim dtColType As New DataTable

    ''' <summary>
    ''' Private instance used here only for its XlsColDataType and RightFieldNameOracle calls; an
    ''' XlsColDataType result of 3 is treated throughout as a numeric type, which takes precision
    ''' and scale and an unquoted default.
    ''' </summary>
    Dim frmMain As New frmMain
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Form Behavior "

    ''' <summary>
    ''' Sets up the window for the mode, builds the three tables, loads the existing design and
    ''' binds the grid; any exception shows a message and closes the form.
    ''' </summary>
    Private Sub frmTableDesign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = IIf(bCreateTable = True, "Create Table " & TableName, TableName & " Table Design")

        If bCreateTable Then
            ' In create mode only OK applies the design, so Update is hidden and the form width is
            ' adjusted by the distance between the two buttons.
            btnUpdate.Visible = False
            Me.Width += btnOk.Left - btnUpdate.Left
        Else
            ' In alter mode the second tab page is dropped, and the first gets an empty caption
            ' and a 1 by 1 item size, so the tab strip barely shows.
            Me.TabControl1.TabPages.Remove(TabPage2)
            TabPage1.Text = "" : TabControl1.ItemSize = New Size(1, 1)
        End If

        Try
            Dim ColumnName1 As DataColumn
            Dim aRow As DataRow
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.String")
            ColumnName1.ColumnName = "Type"
            dtColType.Columns.Add(ColumnName1)

            ' Fixed type list for the combo; LoadOracleTableDesign appends any other type found in
            ' the table, so existing columns of other types still display.
            aRow = dtColType.NewRow()
            aRow(0) = "INT"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "NUMBER"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "SMALLINT"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "DECIMAL"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "DOUBLE PRECISION"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "REAL"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "FLOAT"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "CHAR"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "VARCHAR"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "VARCHAR2"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "LONG"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "DATE"
            dtColType.Rows.Add(aRow)
            aRow = dtColType.NewRow()
            aRow(0) = "RAW"
            dtColType.Rows.Add(aRow)
            dtColType.AcceptChanges()

            ' The order these columns are added fixes their ordinals: FieldInitName 0, FieldName
            ' 1, FieldType 2, FieldLength 3, FieldPrecision 4, FieldScale 5, FieldNullable 6,
            ' FieldDefault 7, Code 8 and, when creating, PrimaryKey 9. LoadOracleTableDesign
            ' writes by these numbers and the update handler compares by them, so reordering
            ' breaks both.
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.String")
            ColumnName1.ColumnName = "FieldInitName"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.String")
            ColumnName1.ColumnName = "FieldName"
            ' These defaults fill each row the user adds in the grid: NEWFIELD, VARCHAR2, length
            ' 10 and nullable 1, with the string values converted to the Int32 column types.
            ColumnName1.DefaultValue = "NEWFIELD"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.String")
            ColumnName1.ColumnName = "FieldType"
            ColumnName1.DefaultValue = "VARCHAR2"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.Int32")
            ColumnName1.ColumnName = "FieldLength"
            ColumnName1.DefaultValue = "10"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.Int32")
            ColumnName1.ColumnName = "FieldPrecision"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.Int32")
            ColumnName1.ColumnName = "FieldScale"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.Int32")
            ColumnName1.ColumnName = "FieldNullable"
            ColumnName1.DefaultValue = "1"
            dtDesHeader.Columns.Add(ColumnName1)
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.String")
            ColumnName1.ColumnName = "FieldDefault"
            dtDesHeader.Columns.Add(ColumnName1)
            ' Code numbers each row automatically; CheckTable uses it to tell a row from itself
            ' when looking for duplicate names.
            ColumnName1 = New DataColumn
            ColumnName1.DataType = System.Type.GetType("System.Int32")
            ColumnName1.ColumnName = "Code"
            ColumnName1.AutoIncrement = True
            dtDesHeader.Columns.Add(ColumnName1)
            ' PrimaryKey exists only when creating; GetSQLCreate reads it, and the grid gets its
            ' check column under the same condition.
            If bCreateTable Then
                ColumnName1 = New DataColumn
                ColumnName1.DataType = System.Type.GetType("System.Int32")
                ColumnName1.ColumnName = "PrimaryKey"
                dtDesHeader.Columns.Add(ColumnName1)
            End If
            ' Fills dtDesHeader from the database; when creating, a table that does not exist yet
            ' yields no rows and the grid starts empty.
            LoadOracleTableDesign()

            ' The body is a full copy, so edits never touch the header, and FieldInitName in each
            ' copied row still names the column as loaded.
            dtDesBody = dtDesHeader.Copy
            With DataGrid1
                .DataSource = dtDesBody
                .BackgroundColor = Color.Lavender
                .CaptionBackColor = Color.SlateBlue
                .CaptionForeColor = Color.LemonChiffon
                .ParentRowsBackColor = Color.Lavender
                .ParentRowsForeColor = Color.SlateBlue
                .CaptionVisible = False
                .TableStyles.Clear()
            End With

            'Add a DataGridTableStyle instance to the GridTableStylesCollection collection
            Dim myGridTableStyle As New DataGridTableStyle
            With myGridTableStyle
                .BackColor = Color.White
                .ForeColor = Color.DarkSlateBlue
                .GridLineColor = Color.MediumSlateBlue
                .HeaderBackColor = Color.Lavender
                .HeaderForeColor = Color.MediumSlateBlue
                .AlternatingBackColor = Color.LightGray
                .RowHeaderWidth = 10

                ' Styles are configured through .Item with the index of the Add just made, so the
                ' indexes 0 to 7 must follow the order of the Add calls.
                With .GridColumnStyles
                    .Add(New DataGridTextEditColumn)
                    With .Item(0)
                        .MappingName = "FieldName"
                        .HeaderText = "Field Name"
                        .Width = 125
                        .NullText = String.Empty
                    End With

                    ' The combo lists dtColType, which must already be filled at this point.
                    .Add(New DataGridComboBoxColumn(dtColType, 0, 0, True, False, False, DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, False))
                    With .Item(1)
                        .MappingName = "FieldType"
                        .HeaderText = "Data Type"
                        .Width = 90
                        .NullText = String.Empty
                    End With

                    .Add(New DataGridNumericColumn(True, True, Nothing, Nothing, Nothing, Nothing, Nothing))
                    With .Item(2)
                        .MappingName = "FieldLength"
                        .HeaderText = "Length"
                        .Width = 42
                        .NullText = String.Empty
                    End With

                    .Add(New DataGridNumericColumn(True, True, Nothing, Nothing, 126, 3, Nothing))
                    With .Item(3)
                        .MappingName = "FieldPrecision"
                        .HeaderText = "Precision"
                        .Width = 53
                        .NullText = String.Empty
                    End With

                    .Add(New DataGridNumericColumn(True, False, Nothing, Nothing, 126, 4, Nothing))
                    With .Item(4)
                        .MappingName = "FieldScale"
                        .HeaderText = "Scale"
                        .Width = 35
                        .NullText = String.Empty
                    End With

                    .Add(New DataGridCheckColumn)
                    With .Item(5)
                        .MappingName = "FieldNullable"
                        .HeaderText = "Nullable"
                        .Width = 45
                        .NullText = String.Empty
                    End With

                    .Add(New DataGridTextEditColumn)
                    With .Item(6)
                        .MappingName = "FieldDefault"
                        .HeaderText = "Default"
                        .Width = 95
                        .NullText = String.Empty
                    End With

                    ' Only in create mode does the table have a PrimaryKey column to map.
                    If bCreateTable Then
                        .Add(New DataGridCheckColumn)
                        With .Item(7)
                            .MappingName = "PrimaryKey"
                            .HeaderText = "Primary Key"
                            .Width = 70
                            .NullText = String.Empty
                        End With
                    End If

                End With
            End With

            DataGrid1.TableStyles.Add(myGridTableStyle)

            Me.Refresh()
        Catch ex As Exception
            ' A failure anywhere in setup closes the form rather than leaving a half-built grid.
            MessageBox.Show("Cannot open " & TableName & " Table Design interface" & ControlChars.Lf & ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try

    End Sub

#End Region

#Region " Table Design "

    ''' <summary>
    ''' Shared by OK and Update: validates, then either creates the table or applies the differences
    ''' between dtDesBody and dtDesHeader, committing each statement on its own. OK closes the form
    ''' after success, while Update keeps it open and reloads the design when something changed. On
    ''' any exception a message is shown and the form stays open, and statements committed before
    ''' the failure remain in effect.
    ''' </summary>
    Private Sub CmdOk_Upd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click, btnOk.Click

        If bCreateTable Then
            ' In create mode the grid is checked only when its page is shown; text typed in the
            ' Script page is sent as it stands.
            If TabControl1.SelectedTab.Text = "Grid" Then
                If Not CheckTable(True) Then Exit Sub
            End If
        Else
            ' Alter mode always validates with the duplicate check, which also normalizes names
            ' and sizes in dtDesBody before they are compared with the header.
            If Not CheckTable() Then Exit Sub
        End If

        Dim oraCn As New System.Data.OleDb.OleDbConnection(strConnect)
        Dim sSQL As String
        Try
            oraCn.Open()
            If bCreateTable Then
                If TabControl1.SelectedTab.Text = "Grid" Then
                    sSQL = GetSQLCreate()
                Else
                    sSQL = rchBox.Text
                End If
                ' Rejects the bare prefix, the placeholder GetSQLCreate returns for an empty or
                ' failed build, and anything shorter than the prefix. The prefix is 13 characters
                ' plus the name plus 2, so for TableName EMP any text under 18 characters fails.
                If sSQL = "Create Table " & TableName & " (" Or sSQL = "Create Table " & TableName & " ..." Or Len(sSQL) < Len(TableName) + 15 Then
                    MessageBox.Show("Cannot create " & TableName & " Table" & ControlChars.Lf & "Please insert some field definitions.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    oraCn.Close()
                    Exit Sub
                End If

                ' The statement and a separate COMMIT run on the same open connection.
                Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                oraCmdCreate.ExecuteNonQuery()
                oraCmdCreate.Cancel()
                oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                oraCmdCreate.ExecuteNonQuery()
                oraCmdCreate.Cancel()

                Updated = True
            Else
                ' First pass: a body row with an empty FieldInitName was added in the grid, so it
                ' becomes an Add. For example NAME, VARCHAR2, length 20, not nullable, default O'K
                ' gives Alter Table T Add (NAME VARCHAR2(20) Not Null Default 'O''K').
                For Each Row As DataRow In dtDesBody.Rows
                    If Row("FieldInitName").ToString = String.Empty Then

                        Dim bNum As Boolean = frmMain.XlsColDataType(Row("FieldType").ToString) = 3
                        sSQL = "Alter Table " & TableName & " Add (" & Row("FieldName").ToString & " " & Row("FieldType").ToString
                        If Not (Row("FieldLength").ToString = String.Empty) Or Not (Row("FieldPrecision").ToString = String.Empty) Then
                            ' A numeric type takes precision and an optional scale, and any other
                            ' type takes the length; NUMBER with precision 8 and scale 2 gives
                            ' (8,2), and without a scale (8).
                            sSQL += "(" & IIf(bNum, Row("FieldPrecision").ToString & IIf(Not (Row("FieldScale").ToString = String.Empty), "," & Row("FieldScale").ToString, ""), Row("FieldLength").ToString) & ")"
                        End If
                        sSQL += IIf(Row("FieldNullable") = 0, " Not Null", "") & IIf(Row("FieldDefault").ToString = String.Empty, "", " Default " & IIf(bNum, "", "'") & Row("FieldDefault").ToString.Replace("'", "''") & IIf(bNum, "", "'")) & ")"

                        Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                        oraCmdCreate.ExecuteNonQuery()
                        oraCmdCreate.Cancel()
                        oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                        oraCmdCreate.ExecuteNonQuery()
                        oraCmdCreate.Cancel()

                        Updated = True
                    End If
                Next

                ' Second pass: each loaded column is matched to its body row by FieldInitName,
                ' which grid edits leave unchanged. No match means the row was deleted, so the
                ' column is dropped under its loaded name.
                For Each Row As DataRow In dtDesHeader.Rows
                    Dim bodyFieldArray As DataRow() = dtDesBody.Select("FieldInitName='" & Row("FieldInitName").ToString & "'")
                    If bodyFieldArray.Length = 0 Then
                        sSQL = "Alter Table " & TableName & " drop column " & Row("FieldInitName").ToString
                        Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                        oraCmdCreate.ExecuteNonQuery()
                        oraCmdCreate.Cancel()
                        oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                        oraCmdCreate.ExecuteNonQuery()
                        oraCmdCreate.Cancel()

                        Updated = True
                    Else
                        ' Header columns 1 to 7 are compared as strings with the named body
                        ' columns; any difference leads to one or more Modify statements and, for
                        ' a name change, the rename steps below.
                        If Not (Row(1).ToString = bodyFieldArray(0).Item("FieldName").ToString) Or _
                           Not (Row(2).ToString = bodyFieldArray(0).Item("FieldType").ToString) Or _
                           Not (Row(3).ToString = bodyFieldArray(0).Item("FieldLength").ToString) Or _
                           Not (Row(4).ToString = bodyFieldArray(0).Item("FieldPrecision").ToString) Or _
                           Not (Row(5).ToString = bodyFieldArray(0).Item("FieldScale").ToString) Or _
                           Not (Row(6).ToString = bodyFieldArray(0).Item("FieldNullable").ToString) Or _
                           Not (Row(7).ToString = bodyFieldArray(0).Item("FieldDefault").ToString) Then
                            ' Each changed attribute is sent as its own Modify statement, and each
                            ' is committed before the next one is tried. They name the column as
                            ' loaded, since a rename is carried out only after them.
                            Dim modifySQL As String = "Alter Table " & TableName & " Modify (" & Row("FieldName").ToString & " "
                            If Not (Row(7).ToString = bodyFieldArray(0).Item("FieldDefault").ToString) Then
                                ' An emptied default is sent as Default Null, which
                                ' LoadOracleTableDesign later reads back as no default.
                                sSQL = modifySQL & " Default " & IIf(bodyFieldArray(0).Item("FieldDefault").ToString = String.Empty, "Null", IIf(frmMain.XlsColDataType(bodyFieldArray(0).Item("FieldType").ToString) = 3, "", "'") & bodyFieldArray(0).Item("FieldDefault").ToString.Replace("'", "''") & IIf(frmMain.XlsColDataType(bodyFieldArray(0).Item("FieldType").ToString) = 3, "", "'")) & ")"

                                Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()
                                oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                Updated = True
                            End If

                            If Not (Row(6).ToString = bodyFieldArray(0).Item("FieldNullable").ToString) Then
                                ' For column NAME, FieldNullable 0 gives Alter Table T Modify
                                ' (NAME  Not Null) and 1 gives the same text without Not, ending
                                ' in Null).
                                sSQL = modifySQL & IIf(bodyFieldArray(0).Item("FieldNullable") = 0, " Not", "") & " Null)"

                                Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()
                                oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                Updated = True
                            End If

                            ' A change in type, length, precision or scale resends the full type
                            ' with its size, built the same way as for an added column.
                            If Not (Row(2).ToString = bodyFieldArray(0).Item("FieldType").ToString) Or _
                             Not (Row(3).ToString = bodyFieldArray(0).Item("FieldLength").ToString) Or _
                             Not (Row(4).ToString = bodyFieldArray(0).Item("FieldPrecision").ToString) Or _
                             Not (Row(5).ToString = bodyFieldArray(0).Item("FieldScale").ToString) Then
                                sSQL = modifySQL & bodyFieldArray(0).Item("FieldType").ToString

                                Dim bNum As Boolean = frmMain.XlsColDataType(bodyFieldArray(0).Item("FieldType").ToString) = 3
                                If Not (bodyFieldArray(0).Item("FieldLength").ToString = String.Empty) Or Not (bodyFieldArray(0).Item("FieldPrecision").ToString = String.Empty) Then
                                    sSQL += "(" & IIf(bNum, bodyFieldArray(0).Item("FieldPrecision").ToString & IIf(Not (bodyFieldArray(0).Item("FieldScale").ToString = String.Empty), "," & bodyFieldArray(0).Item("FieldScale").ToString, ""), bodyFieldArray(0).Item("FieldLength").ToString) & ")"
                                End If
                                sSQL += ")"

                                Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()
                                oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                Updated = True
                            End If

                            ' A name change is carried out as add, copy and drop. The column is
                            ' added under the new name with the new type and default, filled from
                            ' the old column by an Update, made Not Null if so, and the old column
                            ' is then dropped.
                            ' Row("FieldName") here is still the loaded name, because dtDesHeader
                            ' is not bound to the grid and CheckTable only rewrites dtDesBody.
                            If Not (Row(1).ToString = bodyFieldArray(0).Item("FieldName").ToString) Then

                                ' The new column is added without Not Null, which is applied only
                                ' after the copy.
                                sSQL = "Alter Table " & TableName & " Add " & bodyFieldArray(0).Item("FieldName").ToString & " " & bodyFieldArray(0).Item("FieldType").ToString
                                Dim bNum As Boolean = frmMain.XlsColDataType(bodyFieldArray(0).Item("FieldType").ToString) = 3
                                If Not (bodyFieldArray(0).Item("FieldLength").ToString = String.Empty) Or Not (bodyFieldArray(0).Item("FieldPrecision").ToString = String.Empty) Then
                                    sSQL += "(" & IIf(bNum, bodyFieldArray(0).Item("FieldPrecision").ToString & IIf(Not (bodyFieldArray(0).Item("FieldScale").ToString = String.Empty), "," & bodyFieldArray(0).Item("FieldScale").ToString, ""), bodyFieldArray(0).Item("FieldLength").ToString) & ")"
                                End If
                                sSQL += IIf(bodyFieldArray(0).Item("FieldDefault").ToString = String.Empty, "", " Default " & IIf(bNum, "", "'") & bodyFieldArray(0).Item("FieldDefault").ToString.Replace("'", "''") & IIf(bNum, "", "'"))

                                Dim oraCmdCreate As New OleDbCommand(sSQL, oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                ' Copies every row's value from the old column to the new one,
                                ' since this Update has no Where clause.
                                sSQL = "Update " & TableName & " Set " & bodyFieldArray(0).Item("FieldName").ToString & "=" & Row("FieldName").ToString
                                oraCmdCreate = New OleDbCommand(sSQL, oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                ' Not Null is set once the values are in, as a table with rows
                                ' refuses a new Not Null column that has no default.
                                If bodyFieldArray(0).Item("FieldNullable") = 0 Then
                                    oraCmdCreate = New OleDbCommand("Alter Table " & TableName & " Modify (" & bodyFieldArray(0).Item("FieldName").ToString & " Not Null)", oraCn)
                                    oraCmdCreate.ExecuteNonQuery()
                                    oraCmdCreate.Cancel()
                                End If

                                ' The add, the copy and the optional Not Null are committed
                                ' together before the old column is dropped.
                                oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                sSQL = "Alter Table " & TableName & " Drop Column " & Row("FieldName").ToString
                                oraCmdCreate = New OleDbCommand(sSQL, oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                oraCmdCreate = New OleDbCommand("COMMIT", oraCn)
                                oraCmdCreate.ExecuteNonQuery()
                                oraCmdCreate.Cancel()

                                Updated = True
                            End If
                        End If
                    End If
                Next

            End If
        Catch ex As Exception
            MessageBox.Show("Cannot " & IIf(bCreateTable, "create ", "update ") & TableName & " Table" & ControlChars.Lf & ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            oraCn.Close()
            Exit Sub
        End Try

        ' Both buttons reach here only after success; the sender's Name decides between closing
        ' and reloading.
        Dim cmdSender As XPButton = CType(sender, XPButton)
        oraCn.Close()
        If cmdSender.Name = "btnOk" Then
            Me.Close()
        Else
            If Updated Then
                ' LoadOracleTableDesign appends rows, so the header is cleared first; the body is
                ' then recopied and rebound so the grid shows the design as the database now has
                ' it.
                dtDesHeader.Rows.Clear()
                LoadOracleTableDesign()
                dtDesBody = dtDesHeader.Copy
                DataGrid1.DataSource = dtDesBody
                DataGrid1.TableStyles(0).RowHeaderWidth = 10
                DataGrid1.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes without applying anything; statements committed by earlier Update clicks stay in
    ''' effect.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the table's columns from user_tab_columns and appends one dtDesHeader row per column,
    ''' in column order. Empty or DBNull values are skipped, so those fields keep the row's column
    ''' defaults; for example a VARCHAR2 column has no DATA_PRECISION, and its FieldPrecision stays
    ''' null. An error shows a message and keeps whatever rows were already added.
    ''' </summary>
    Private Sub LoadOracleTableDesign()

        Dim oraCnBase As New System.Data.OleDb.OleDbConnection(strConnect)

        Try
            oraCnBase.Open()
            Dim oraDataAdapter As OleDbDataAdapter
            Dim dtGenericOraBase As New DataTable
            Dim RowGeneric, aRowS As DataRow
            Dim aRowH As DataRow()

            oraDataAdapter = New OleDbDataAdapter
            Dim oraCmdBase As New OleDbCommand("select * from user_tab_columns where table_name=? order by column_id", oraCnBase)
            ' The positional ? parameter carries the name; a null TableName is sent as an empty
            ' string, which matches no table.
            oraCmdBase.Parameters.AddWithValue("?", If(TableName, String.Empty))
            oraCmdBase.CommandType = CommandType.Text
            oraDataAdapter.SelectCommand = oraCmdBase
            oraDataAdapter.Fill(dtGenericOraBase)
            oraDataAdapter.Dispose()
            oraCmdBase.Cancel()

            For Each RowGenericBase As DataRow In dtGenericOraBase.Rows
                RowGeneric = dtDesHeader.NewRow

                For Each ColBase As DataColumn In dtGenericOraBase.Columns
                    If Not (RowGenericBase(ColBase).ToString = String.Empty Or RowGenericBase(ColBase) Is Convert.DBNull) Then
                        Select Case ColBase.ColumnName
                            Case "COLUMN_NAME"
                                ' The loaded name goes into both FieldInitName and FieldName;
                                ' FieldInitName has no grid column and keys the later comparison.
                                RowGeneric(0) = RowGenericBase(ColBase).ToString
                                RowGeneric(1) = RowGenericBase(ColBase).ToString
                            Case "DATA_TYPE"
                                RowGeneric(2) = RowGenericBase(ColBase).ToString
                                ' A type not in the combo list is added so the cell can still show
                                ' it.
                                aRowH = dtColType.Select("Type='" & RowGenericBase(ColBase).ToString & "'")
                                If aRowH.Length = 0 Then
                                    aRowS = dtColType.NewRow()
                                    aRowS(0) = RowGenericBase(ColBase).ToString
                                    dtColType.Rows.Add(aRowS)
                                End If
                            Case "DATA_LENGTH"
                                ' This test reads FieldType as already set from DATA_TYPE, so it
                                ' relies on DATA_TYPE coming earlier than DATA_LENGTH among the
                                ' result's columns. Only character and RAW types keep a length;
                                ' all others get DBNull, the same rule CheckTable applies.
                                If UCase(RowGeneric("FieldType")) = "VARCHAR" Or UCase(RowGeneric("FieldType")) = "VARCHAR2" Or UCase(RowGeneric("FieldType")) = "CHAR" Or UCase(RowGeneric("FieldType")) = "CHARACTER" Or UCase(RowGeneric("FieldType")) = "RAW" Then
                                    RowGeneric(3) = RowGenericBase(ColBase).ToString
                                Else
                                    RowGeneric(3) = Convert.DBNull
                                End If
                            Case "DATA_PRECISION"
                                RowGeneric(4) = RowGenericBase(ColBase).ToString
                            Case "DATA_SCALE"
                                RowGeneric(5) = RowGenericBase(ColBase).ToString
                            Case "NULLABLE"
                                ' NULLABLE Y maps to 1 and any other value to 0, the values the
                                ' check column and the Not Null tests use.
                                RowGeneric(6) = IIf(RowGenericBase(ColBase).ToString = "Y", 1, 0)
                            Case "DATA_DEFAULT"
                                If RowGenericBase(ColBase).ToString <> String.Empty Then
                                    ' A quoted default loses its quotes, so "'ABC'" becomes "ABC"
                                    ' and "'O''K'" becomes "O'K"; a number is kept as stored, and
                                    ' NULL, left by a cleared default, means none.
                                    Dim sDefault As String = RowGenericBase(ColBase).ToString.Trim
                                    If sDefault.Length > 1 And sDefault.StartsWith("'") And sDefault.EndsWith("'") Then
                                        RowGeneric(7) = Mid(sDefault, 2, sDefault.Length - 2).Replace("''", "'")
                                    ElseIf UCase(sDefault) <> "NULL" Then
                                        RowGeneric(7) = sDefault
                                    End If
                                End If
                        End Select
                    End If
                Next
                dtDesHeader.Rows.Add(RowGeneric)
            Next

        Catch ex As Exception
            MessageBox.Show("Cannot load " & TableName & " Table Design" & ControlChars.Lf & ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Reached after success or after the error message, so the connection is closed either
        ' way.
        oraCnBase.Close()

    End Sub

    ''' <summary>
    ''' Runs the normalizing checks without the duplicate check. With False, a missing type or an
    ''' empty VARCHAR length fails without a message, while an empty name, a non-numeric default or
    ''' a second LONG still shows one.
    ''' </summary>
    Private Sub TableOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckTable(False)
    End Sub

    ''' <summary>
    ''' Walks dtDesBody and returns False at the first problem, in most cases after a message. Rows
    ''' before the problem have already been rewritten in place, and so has the failing row up to
    ''' the test it fails: the name is normalized and upper-cased, and sizes that do not apply to
    ''' the type are cleared. bCheckDupes also gates the missing-type and zero-length messages.
    ''' </summary>
    Private Function CheckTable(Optional ByVal bCheckDupes As Boolean = True) As Boolean

        Try
            Dim lcounter As Integer = 0
            Dim Row, Row1 As DataRow

            For Each Row In dtDesBody.Rows
                If Row("FieldName").ToString = String.Empty Then
                    MessageBox.Show("You have to insert a field name!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                ElseIf Row("FieldType").ToString = String.Empty Then
                    If bCheckDupes Then MessageBox.Show(Row("FieldName").ToString & " field must to have a Data Type!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

                ' The normalized name is written back into dtDesBody, so it is what the update
                ' handler compares against the header and sends in statements.
                Row("FieldName") = UCase(frmMain.RightFieldNameOracle(Row("FieldName").ToString))
                ' Precision is kept only for NUMBER, DECIMAL and FLOAT, scale only for NUMBER and
                ' DECIMAL, and length only for character types and RAW. For example, switching a
                ' row from VARCHAR2(20) to DATE clears its length, so no size is generated.
                If Not (UCase(Row("FieldType")) = "NUMBER" Or UCase(Row("FieldType")) = "DECIMAL" Or UCase(Row("FieldType")) = "FLOAT") Then
                    Row("FieldPrecision") = Convert.DBNull
                End If
                If Not (UCase(Row("FieldType")) = "NUMBER" Or UCase(Row("FieldType")) = "DECIMAL") Then
                    Row("FieldScale") = Convert.DBNull
                End If
                If Not (UCase(Row("FieldType")) = "VARCHAR" Or UCase(Row("FieldType")) = "VARCHAR2" Or UCase(Row("FieldType")) = "CHAR" Or UCase(Row("FieldType")) = "CHARACTER" Or UCase(Row("FieldType")) = "RAW") Then
                    Row("FieldLength") = Convert.DBNull
                End If

                If UCase(Row("FieldType")) = "VARCHAR" Or UCase(Row("FieldType")) = "VARCHAR2" Then
                    ' A VARCHAR or VARCHAR2 needs a length above zero; this check is skipped when
                    ' bCheckDupes is False.
                    If (Row("FieldLength") Is Convert.DBNull Or Row("FieldLength").ToString = "0") And bCheckDupes Then
                        MessageBox.Show(Row("FieldName").ToString & " field's length cannot be empty or zero!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
                ' A numeric type's default must pass IsNumeric, since it is sent unquoted.
                If frmMain.XlsColDataType(Row("FieldType").ToString) = 3 And Not (Row("FieldDefault").ToString = String.Empty) Then
                    If Not IsNumeric(Row("FieldDefault").ToString) Then
                        MessageBox.Show(Row("FieldName").ToString & " field's default value must be Numeric!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If

                ' lcounter counts LONG rows across the loop, so the second one fails the check.
                If UCase(Row("FieldType")) = "LONG" Then
                    lcounter += 1
                    If lcounter > 1 Then
                        MessageBox.Show(Row("FieldName").ToString & " field cannot be LONG type!" & ControlChars.Lf & "You already have a column with Data type LONG in this table!" & ControlChars.CrLf & "A table may contain only one column of type LONG!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
                If bCheckDupes Then
                    ' Each row is compared with every row, and Code tells a row from itself. A
                    ' later row may not be normalized yet, but the pair is still caught when that
                    ' later row's turn comes, because the earlier row has already been rewritten.
                    For Each Row1 In dtDesBody.Rows
                        If Row("FieldName") = Row1("FieldName") And Not Row("Code") = Row1("Code") Then
                            MessageBox.Show("You have at least two fields named '" & Row("FieldName").ToString & "' in the Table!" & ControlChars.Lf & "Each field has to have a unique name!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Return False
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            ' Any exception is shown and counts as a failed check.
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Builds a Create Table statement from dtDesBody, one column per line, followed by a primary
    ''' key clause for rows whose PrimaryKey is 1. With no rows, or on any exception, it returns the
    ''' placeholder ending in three dots, which the OK handler rejects. For example, ID NUMBER(10),
    ''' not nullable and key, with NAME VARCHAR2(30) gives Create Table T (ID NUMBER(10) Not Null, a
    ''' line feed, then NAME VARCHAR2(30), primary key (ID)).
    ''' </summary>
    Private Function GetSQLCreate() As String

        Try
            Dim sSQL, sPK As String
            sPK = "" : sSQL = "Create Table " & TableName & " ("

            If dtDesBody.Rows.Count > 0 Then

                For Each Row As DataRow In dtDesBody.Rows
                    Dim bNum As Boolean = frmMain.XlsColDataType(Row("FieldType").ToString) = 3
                    sSQL += Row("FieldName").ToString & " " & Row("FieldType").ToString
                    If Not (Row("FieldLength").ToString = String.Empty) Or Not (Row("FieldPrecision").ToString = String.Empty) Then
                        sSQL += "(" & IIf(bNum, Row("FieldPrecision").ToString & IIf(Not (Row("FieldScale").ToString = String.Empty), "," & Row("FieldScale").ToString, ""), Row("FieldLength").ToString) & ")"
                    End If
                    sSQL += IIf(Row("FieldNullable") = 0, " Not Null", "") & IIf(Row("FieldDefault").ToString = String.Empty, "", " Default " & IIf(bNum, "", "'") & Row("FieldDefault").ToString.Replace("'", "''") & IIf(bNum, "", "'")) & ", " & ControlChars.Lf
                    If Row("PrimaryKey").ToString = "1" And Not (Row("FieldName").ToString = String.Empty) Then
                        sPK += Row("FieldName").ToString & ","
                    End If
                Next

                ' Each column ends with a comma, a space and a line feed; the last three
                ' characters are cut so the list ends on the final column.
                sSQL = Mid(sSQL, 1, Len(sSQL) - 3)
                ' sPK keeps a comma after each key name and the last one is cut, so ID,CODE,
                ' becomes ID,CODE.
                If Not (sPK = String.Empty) Then sSQL += ", primary key (" & Mid(sPK, 1, Len(sPK) - 1) & ")"

                sSQL += ")"
            Else
                Return ("Create Table " & TableName & " ...")
            End If
            Return sSQL
        Catch ex As Exception
            Return ("Create Table " & TableName & " ...")
        End Try

    End Function

    ''' <summary>
    ''' Moving to the Script page normalizes the grid and regenerates the script, replacing any text
    ''' typed there before. The check result is ignored, so the script is built even when validation
    ''' failed.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab.Text = "Script" Then
            CheckTable()
            rchBox.Text = GetSQLCreate()
        End If
    End Sub
#End Region

#Region " Help "

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim hs As New HelpSystem
        hs.Activate(5)
    End Sub

#End Region

End Class
