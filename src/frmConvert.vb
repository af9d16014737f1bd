' Exports DBView's rows, or every root table of DBDataSet together with its nested child rows, to
' a text, CSV, HTML, Access mdb or Excel xls file. Picking an item in ListView1 stores a
' three-letter extension plus a description in lbl.Tag. OK or a double-click calls Save, which
' sets up dlgSave from that tag, and the dialog's FileOk handler runs the export that matches the
' extension. Text formats are built as one string and written in Binary mode; mdb output goes
' through Jet OLE DB in XML2Mdb, and xls output goes through XLS_Create in XML2Xls. The
' whole-DataSet helpers read header captions that FillArray stores in strArr and intArr, so
' FillArray has to run before them. btnOk.Enabled is shared state: FileOk clears it, the handlers
' that report a failure set it back, and Save reads it after the dialog returns.
Imports System.ComponentModel
Imports System.IO

Public Class frmConvert

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Public vars"
    ''' <summary>
    ''' DBDataSet gives the DataSetName used for the default file name and all the tables for the
    ''' whole-DataSet exports. DBView is the view exported otherwise. Both must be set before OK is
    ''' pressed.
    ''' </summary>
    Public DBDataSet As DataSet, DBView As DataView
#End Region

#Region "Private vars"
    ''' <summary>
    ''' strArr(k, n) holds the n-th header caption of the k-th root table, and intArr(k) holds how
    ''' many captions that table has. FillArray fills both.
    ''' </summary>
    Private strArr(,) As String, intArr() As Object
    ''' <summary>
    ''' objFrm supplies XlsColDataType, whose result picks the Access column types and the kind
    ''' passed to InsertValue, so it must be set before an mdb export.
    ''' </summary>
    Friend objFrm As frmMain
#End Region

#Region "Private methods"
    ''' <summary>
    ''' Stores the chosen target in lbl.Tag as a three-letter extension followed by a description,
    ''' e.g. "csvCSV File"; Save and dlgSave_FileOk split it at position 3. The ElseIf chain takes
    ''' the first selected item among indexes 0 to 4. Item(n) throws when the list has fewer items,
    ''' and the empty Catch then leaves lbl as it was.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            If ListView1.Items.Item(0).Selected Then
                lbl.Text = "Convert into a text file"
                lbl.Tag = "txtText file"
            ElseIf ListView1.Items.Item(1).Selected Then
                lbl.Text = "Convert into CSV (Comma Separated Value) file"
                lbl.Tag = "csvCSV File"
            ElseIf ListView1.Items.Item(2).Selected Then
                lbl.Text = "Convert into HTML page"
                lbl.Tag = "htmHTML Page"
            ElseIf ListView1.Items.Item(3).Selected Then
                lbl.Text = "Create MS Access mdb database"
                lbl.Tag = "mdbMS Access database"
            ElseIf ListView1.Items.Item(4).Selected Then
                lbl.Text = "Create MS Excel xls workbook"
                lbl.Tag = "xlsMS Excel workbook"
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim obj As New HelpSystem
        obj.Activate(11)
    End Sub
    ''' <summary>
    ''' Enter and Escape go through PerformClick, so the keyboard follows the same handlers as the
    ''' two buttons.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnOk.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            btnCancel.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Runs for both the OK button and a double-click on ListView1. The scan only checks that some
    ''' item is selected; the target itself is read later from lbl.Tag, which SelectedIndexChanged
    ''' has already set.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click, ListView1.DoubleClick
        Dim i, index As Integer
        Try
            index = -1
            For i = 0 To ListView1.Items.Count - 1
                If ListView1.Items.Item(i).Selected = True Then
                    index = i
                    Exit For
                End If
            Next i

            If index = -1 Then
                MessageBox.Show("Please select some Target File Type!", "Convert to", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Save()

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Procedures"
    ''' <summary>
    ''' Builds dlgSave from lbl.Tag and shows it; the export itself runs in dlgSave_FileOk, which
    ''' fires before ShowDialog returns. For tag "csvCSV File" and DataSetName "my.data" this gives
    ''' the title "Save CSV File", the file name "my_data.csv" and the filter "CSV File
    ''' (*.csv)|*.csv". Dots in the DataSet name become underscores, so the only dot left is the one
    ''' before the extension.
    ''' </summary>
    Function Save()
        Try
            dlgSave.Title = "Save " & Mid(lbl.Tag, 4)
            dlgSave.FileName = Replace(DBDataSet.DataSetName, ".", "_") & "." & Mid(lbl.Tag, 1, 3)
            dlgSave.Filter = Mid(lbl.Tag, 4) & " (*." & Mid(lbl.Tag, 1, 3) & ")|*." & Mid(lbl.Tag, 1, 3)
            dlgSave.ShowDialog()
            ' Mono ignores FileOk's Me.Close while the save dialog keeps this form disabled.
            If Not btnOk.Enabled Then Me.Close()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Disables Ok while exporting. Failures show their error and enable it again, and success
    ''' closes the form.
    ''' </summary>
    Private Sub dlgSave_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        ' Save reads this flag after ShowDialog returns: if it is still False, the export ran
        ' without a reported failure and the form is closed there.
        btnOk.Enabled = False
        Try
            ' The selector is the constant 1, so the Case 1 branch runs. It exports only DBView
            ' for txt, csv and htm, and it calls XML2Mdb and XML2Xls with their default of False.
            Select Case 1
                Case 1
                    Select Case lbl.Tag.ToString().Substring(0, 3)
                        Case "txt", "csv", "htm"
                            Dim i As Integer
                            Dim rowData As DataRowView
                            Dim oStr As String
                            oStr = ""
                            ' The HTML output starts with an XML declaration and a fixed head,
                            ' followed by one borderless, full-width table in which every header
                            ' and data row becomes a TR of TD cells.
                            If lbl.Tag.ToString().Substring(0, 3) = "htm" Then
                                oStr = "<?xml version=""1.0""?>" & vbCrLf
                                oStr = oStr & "<HTML><HEAD>" & vbCrLf
                                oStr = oStr & "<!-- Created with Dranelix -->" & vbCrLf
                                oStr = oStr & "<META http-equiv=Content-Type content=""text/html; charset=windows-1252"">" & vbCrLf
                                oStr = oStr & "<META content=""MSHTML 6.00.2800.1479"" name=GENERATOR></HEAD>" & vbCrLf
                                oStr = oStr & "<BODY bgColor=#ffffff>" & vbCrLf
                                oStr = oStr & "<TABLE cellSpacing=0 cellPadding=0 width=""100%"" align=BLEEDLEFT border=0>" & vbCrLf
                            End If
                            If lbl.Tag.ToString().Substring(0, 3) = "htm" Then oStr = oStr & "<TR>" & vbCrLf
                            ' The header line lists column names in table order and skips any
                            ' column named ROWID in any letter case. The separator is left off
                            ' only after the table's last column index, so columns A, B and C give
                            ' "A<tab>B<tab>C" in txt and "A,B,C" in csv.
                            For i = 0 To DBView.Table.Columns.Count - 1
                                If UCase(DBView.Table.Columns.Item(i).ColumnName) <> "ROWID" Then
                                    Select Case lbl.Tag.ToString().Substring(0, 3)
                                        Case "txt"
                                            oStr = oStr + DBView.Table.Columns.Item(i).ColumnName + IIf(i = DBView.Table.Columns.Count - 1, "", vbTab)
                                        Case "csv"
                                            oStr = oStr + DBView.Table.Columns.Item(i).ColumnName + IIf(i = DBView.Table.Columns.Count - 1, "", ",")
                                        Case "htm"
                                            oStr = oStr & "<TD><B>" & DBView.Table.Columns.Item(i).ColumnName & "</B></TD>"
                                    End Select
                                End If
                            Next i
                            If lbl.Tag.ToString().Substring(0, 3) = "htm" Then oStr = oStr & "</TR>"
                            oStr = oStr & vbCrLf
                            ' Iterating DBView rather than DBView.Table keeps the view's filter
                            ' and sort. rowData(i) uses the same column positions as the header
                            ' loop, so each cell lines up under its header name.
                            For Each rowData In DBView
                                If lbl.Tag.ToString().Substring(0, 3) = "htm" Then oStr = oStr & "<TR>" & vbCrLf
                                For i = 0 To DBView.Table.Columns.Count - 1
                                    If UCase(DBView.Table.Columns.Item(i).ColumnName) <> "ROWID" Then
                                        Select Case lbl.Tag.ToString().Substring(0, 3)
                                            Case "txt"
                                                oStr = oStr + rowData(i).ToString() + IIf(i = DBView.Table.Columns.Count - 1, "", vbTab)
                                            Case "csv"
                                                ' A comma inside a value becomes a period so that it
                                                ' cannot split the CSV field; the value "1,5" is
                                                ' written as 1.5. Fields are not quoted.
                                                oStr = oStr + Replace(rowData(i).ToString(), ",", ".") + IIf(i = DBView.Table.Columns.Count - 1, "", ",")
                                            Case "htm"
                                                ' Angle brackets become "|" and double quotes become
                                                ' &quot;, so cell text cannot open or close tags.
                                                oStr = oStr & "<TD>" & Replace(Replace(Replace(rowData(i).ToString(), ">", "|"), "<", "|"), """", "&quot;") & "</TD>"
                                        End Select
                                    End If
                                Next i
                                If lbl.Tag.ToString().Substring(0, 3) = "htm" Then oStr = oStr & "</TR>"
                                oStr = oStr & vbCrLf
                            Next rowData
                            If lbl.Tag.ToString().Substring(0, 3) = "htm" Then oStr = oStr & "</TABLE></BODY></HTML>"
                            Try
                                ' Deleting first matters because a Binary-mode FileOpen does not
                                ' truncate an existing file, so a longer old file would keep its
                                ' tail after the new text. When there is no file, Kill throws and
                                ' the empty Catch ignores it.
                                Kill(dlgSave.FileName)
                            Catch ex As Exception

                            End Try
                            ' FreeFile returns an unused file number for the FileOpen, FilePut and
                            ' FileClose calls, and the whole text is written with a single
                            ' FilePut.
                            i = FreeFile()
                            FileOpen(i, dlgSave.FileName, OpenMode.Binary)
                            FilePut(i, oStr)
                            FileClose(i)
                        Case "mdb"
                            XML2Mdb()
                        Case "xls"
                            XML2Xls()
                    End Select
                ' Whole-DataSet path: XMLTableTransfer walks every root table of DBDataSet with
                ' its nested child rows, and passing True makes XML2Xls and XML2Mdb do the same.
                ' All of them read strArr and intArr, so FillArray must have run first.
                Case Else
                    Select Case lbl.Tag.ToString().Substring(0, 3)
                        Case "txt", "csv", "htm"
                            Dim i As Integer
                            Dim oStr As String
                            oStr = XMLTableTransfer(lbl.Tag.ToString().Substring(0, 3))
                            Try
                                Kill(dlgSave.FileName)
                            Catch ex As Exception

                            End Try
                            i = FreeFile()
                            FileOpen(i, dlgSave.FileName, OpenMode.Binary)
                            FilePut(i, oStr)
                            FileClose(i)
                        Case "xls"
                            XML2Xls(True)
                        Case "mdb"
                            XML2Mdb(True)
                    End Select
            End Select
            ' An exception thrown anywhere above skips this Close and lands in the Catch below.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnOk.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Creates an Access database at dlgSave.FileName and fills it. The user picks a format in
    ''' frmAccessFormats; the matching segment of AccessXML.dll is cut out, written to db1.mdb in
    ''' the install directory and copied over the target. Tables are then created and rows inserted
    ''' through the Jet OLE DB provider: the whole DataSet goes through RelationTableTransfer when
    ''' wholeXML is True, otherwise only DBView's table and rows are exported.
    ''' </summary>
    Public Sub XML2Mdb(Optional ByVal wholeXML As Boolean = False)
        Dim i As Integer
        Dim s As String, iStr As String
        Dim col As DataColumn
        Dim rowData As DataRowView
        Try
            Try
                Kill(dlgSave.FileName)
            Catch ex As Exception
            End Try
            ' strInstallDir is joined directly to the file name, so it has to end with a path
            ' separator.
            Dim fInfo As New IO.FileInfo(GlobModl.strInstallDir + "AccessXML.dll")
            If fInfo.Exists = False Then
                MessageBox.Show("The 'AccessXML.dll' library does not exist!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                btnOk.Enabled = True
                Exit Sub
            End If
            'copy template mdb database to the saving path
            Dim frm As New frmAccessFormats
            frm.ShowDialog()
            ' A False Result ends the export before the database is written, with btnOk enabled
            ' again.
            If Not frm.Result Then
                btnOk.Enabled = True
                Exit Sub
            End If

            Dim p As Integer = FreeFile()
            FileOpen(p, GlobModl.strInstallDir + "AccessXML.dll", OpenMode.Binary)
            ' StrDup makes a string exactly as long as the file, so FileGet fills it with the
            ' file's whole contents.
            Dim strTmp As String = StrDup(CInt(FileLen(GlobModl.strInstallDir + "AccessXML.dll")), " "c)
            FileGet(p, strTmp)
            FileClose(p)
            ' Each choice's data lies between 10-character marker strings in strTmp, so i + 10 is
            ' the first character after a marker, and the length is the next marker's position
            ' minus that start. For a marker at 5000 and the next at 9000, "97" takes Mid(strTmp,
            ' 5010, 3990), which is characters 5010 through 8999. "95" takes everything before the
            ' first marker, and "03" takes everything after the last one.
            Select Case frm.format
                Case "95"
                    i = InStr(strTmp, "^9^" & Chr(0) & Chr(2) & "^7^" & Chr(0) & Chr(3))
                    s = Mid(strTmp, 1, i - 1)
                Case "97"
                    i = InStr(strTmp, "^9^" & Chr(0) & Chr(2) & "^7^" & Chr(0) & Chr(3))
                    s = Mid(strTmp, i + 10, InStr(strTmp, "^0^" & Chr(0) & Chr(2) & "^0^" & Chr(0) & Chr(3)) - i - 10)
                Case "00"
                    i = InStr(strTmp, "^0^" & Chr(0) & Chr(2) & "^0^" & Chr(0) & Chr(3))
                    s = Mid(strTmp, i + 10, InStr(strTmp, "^0^" & Chr(0) & Chr(2) & "^3^" & Chr(0) & Chr(3)) - i - 10)
                Case "03"
                    i = InStr(strTmp, "^0^" & Chr(0) & Chr(2) & "^3^" & Chr(0) & Chr(3))
                    s = Mid(strTmp, i + 10)
            End Select
            ' Reuses file number p, which the FileClose above released.
            FileOpen(p, GlobModl.strInstallDir + "db1.mdb", OpenMode.Binary)
            FilePut(p, s)
            FileClose(p)
            Dim DB As New FileInfo(GlobModl.strInstallDir + "db1.mdb")
            ' Passing True to CopyTo replaces whatever is already at the chosen path.
            DB.CopyTo(dlgSave.FileName, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnOk.Enabled = True
            Exit Sub
        End Try

        ' From here on, dlgSave.FileName is opened as a Jet database. conn.Open sits outside any
        ' Try, so a failure to open propagates to dlgSave_FileOk's handler, which shows it.
        Dim ConnStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dlgSave.FileName
        Dim conn As New OleDb.OleDbConnection(ConnStr)

        conn.Open()
        Try
            If wholeXML Then
                RelationTableTransfer(conn)
            Else
                ' Builds matching CREATE TABLE and INSERT prefixes in one pass over the columns,
                ' skipping ROWID. Mid(DataType.ToString, 8) drops the 7-character "System."
                ' prefix, so "System.String" becomes "String" before it goes to XlsColDataType.
                ' The result picks the Access type: below 2 gives Memo, 2 gives DateTime, 5 gives
                ' Logical and anything else gives Double.
                Dim InsSql, CreatSql, colType, colName As String
                InsSql = "Insert into " & CreateFieldName(DBView.Table.TableName, True) & " ("
                CreatSql = "Create table " & CreateFieldName(DBView.Table.TableName, True) & " ("
                For Each col In DBView.Table.Columns
                    If UCase(col.ColumnName) <> "ROWID" Then
                        colName = CreateFieldName(col.ColumnName)
                        Select Case objFrm.XlsColDataType(Mid(col.DataType.ToString, 8))
                            Case Is < 2
                                colType = "Memo"
                            Case 2
                                colType = "DateTime"
                            Case 5
                                colType = "Logical"
                            Case Else
                                colType = "Double"
                        End Select
                        CreatSql = CreatSql & colName & " " + colType + ", "
                        InsSql = InsSql & colName & ", "
                    End If
                Next col
                ' After the loop, both strings end with ", ", and cutting two characters closes
                ' the list. For table Emp with columns ID and NAME this gives "Create table
                ' Table_Emp (ID Double, NAME Memo)", with the types depending on XlsColDataType,
                ' and "Insert into Table_Emp (ID, NAME) values (".
                CreatSql = Mid(CreatSql, 1, Len(CreatSql) - 2) & ")"
                InsSql = Mid(InsSql, 1, Len(InsSql) - 2) & ") values ("

                Try
                    Dim cmd As New OleDb.OleDbCommand(CreatSql, conn)
                    cmd.ExecuteNonQuery()
                    cmd.Cancel()
                Catch sqlError As OleDb.OleDbException
                    Try
                        InsSql = "Insert into " & CreateFieldName(DBView.Table.TableName, True) & "_ ("
                        CreatSql = "Create table " & CreateFieldName(DBView.Table.TableName, True) & "_ ("
                        For Each col In DBView.Table.Columns
                            If UCase(col.ColumnName) <> "ROWID" Then
                                colName = CreateFieldName(col.ColumnName) & "_"
                                Select Case objFrm.XlsColDataType(Mid(col.DataType.ToString, 8))
                                    Case Is < 2
                                        colType = "Memo"
                                    Case 2
                                        colType = "DateTime"
                                    Case 5
                                        colType = "Logical"
                                    Case Else
                                        colType = "Double"
                                End Select
                                CreatSql = CreatSql & colName & " " + colType + ", "
                                InsSql = InsSql & colName & ", "
                            End If
                        Next col
                        CreatSql = Mid(CreatSql, 1, Len(CreatSql) - 2) & ")"
                        InsSql = Mid(InsSql, 1, Len(InsSql) - 2) & ") values ("
                        Dim cmd As New OleDb.OleDbCommand(CreatSql, conn)
                        cmd.ExecuteNonQuery()
                        cmd.Cancel()
                    Catch ex As Exception
                        MessageBox.Show("Cannot create a table in the mdb database. It is possibly not correct Table/Column name. Please check your Oracle table field names.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        conn.Close()
                        btnOk.Enabled = True
                        Exit Sub
                    End Try
                End Try
                ' Runs one INSERT per row of DBView, in view order. OLE DB "?" placeholders are
                ' positional, so the Parameters.Add calls must follow the same column order and
                ' the same ROWID skip as the column list in InsSql. InsertValue converts each cell
                ' first.
                For Each rowData In DBView
                    iStr = InsSql
                    Dim insCmd As New OleDb.OleDbCommand(String.Empty, conn)
                    For i = 0 To DBView.Table.Columns.Count - 1
                        If UCase(DBView.Table.Columns.Item(i).ColumnName) <> "ROWID" Then
                            iStr = iStr & "?"
                            insCmd.Parameters.Add(New OleDb.OleDbParameter("?", InsertValue(rowData(i), objFrm.XlsColDataType(Mid(DBView.Table.Columns.Item(i).DataType.ToString, 8)))))
                            iStr = iStr & ","
                        End If
                    Next i
                    ' Drops the comma after the last "?", so "...values (?,?," becomes "...values
                    ' (?,?)".
                    iStr = Mid(iStr, 1, Len(iStr) - 1) & ")"
                    Try
                        insCmd.CommandText = iStr
                        insCmd.ExecuteNonQuery()
                        insCmd.Cancel()
                    Catch Ee As Exception
                        ' The first failed insert stops the export, and the rows inserted before
                        ' it stay in the database.
                        MessageBox.Show(Ee.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        conn.Close()
                        btnOk.Enabled = True
                        Exit Sub
                    End Try
                Next rowData
            End If
        Catch e As Exception
        End Try
        conn.Close()
    End Sub
    ''' <summary>
    ''' Creates and fills one Access table for each root table of DBDataSet, meaning a table with no
    ''' parent relation, then goes down into its children through AccessChildRelationTableTransfer.
    ''' This way a parent table exists and holds its rows before any child table refers to it.
    ''' Columns here are not filtered for ROWID, and every column mapped as Hidden gets a PRIMARY
    ''' KEY constraint named from the table and the column, e.g. Table_Emp_ID.
    ''' </summary>
    Private Sub RelationTableTransfer(ByVal connc As OleDb.OleDbConnection)
        Try
            Dim InsSql, CreatSql, colType, colName, iStr As String, mdbtbl As DataTable, rw As DataRow, myCommand As OleDb.OleDbCommand, col As DataColumn
            For Each mdbtbl In DBDataSet.Tables 'create relation tables in mdb
                If mdbtbl.ParentRelations.Count = 0 Then
                    InsSql = "Insert into " & CreateFieldName(mdbtbl.TableName, True) & " ("
                    CreatSql = "Create table " & CreateFieldName(mdbtbl.TableName, True) & " ("
                    For Each col In mdbtbl.Columns
                        colName = CreateFieldName(col.ColumnName)
                        Select Case objFrm.XlsColDataType(Mid(col.DataType.ToString, 8))
                            Case Is < 2
                                colType = "Memo"
                            Case 2
                                colType = "DateTime"
                            Case 5
                                colType = "Logical"
                            Case Else
                                colType = "Double"
                        End Select
                        CreatSql = CreatSql & colName & " " + colType + IIf(col.ColumnMapping = MappingType.Hidden, " CONSTRAINT " & CreateFieldName(mdbtbl.TableName, True) & "_" & colName & " PRIMARY KEY", "") + ", "
                        InsSql = InsSql & colName & ", "
                    Next col
                    CreatSql = Mid(CreatSql, 1, Len(CreatSql) - 2) & ")"
                    InsSql = Mid(InsSql, 1, Len(InsSql) - 2) & ") values ("

                    Try
                        myCommand = New OleDb.OleDbCommand(CreatSql, connc)
                        myCommand.ExecuteNonQuery()
                        myCommand.Cancel()
                    Catch sqlError As OleDb.OleDbException
                        Try
                            InsSql = "Insert into " & CreateFieldName(mdbtbl.TableName, True) & "_ ("
                            CreatSql = "Create table " & CreateFieldName(mdbtbl.TableName, True) & "_ ("
                            For Each col In mdbtbl.Columns
                                colName = CreateFieldName(col.ColumnName) & "_"
                                Select Case objFrm.XlsColDataType(Mid(col.DataType.ToString, 8))
                                    Case Is < 2
                                        colType = "Memo"
                                    Case 2
                                        colType = "DateTime"
                                    Case 5
                                        colType = "Logical"
                                    Case Else
                                        colType = "Double"
                                End Select
                                CreatSql = CreatSql & colName & " " + colType + IIf(col.ColumnMapping = MappingType.Hidden, " CONSTRAINT " & CreateFieldName(mdbtbl.TableName, True) & "_" & colName & " PRIMARY KEY", "") + ", "
                                InsSql = InsSql & colName & ", "
                            Next col
                            CreatSql = Mid(CreatSql, 1, Len(CreatSql) - 2) & ")"
                            InsSql = Mid(InsSql, 1, Len(InsSql) - 2) & ") values ("
                            myCommand = New OleDb.OleDbCommand(CreatSql, connc)
                            myCommand.ExecuteNonQuery()
                            myCommand.Cancel()
                        Catch ex As Exception
                            MessageBox.Show("Cannot create a table in the mdb database. It is possibly not correct Table/Column name. Please check your Oracle table field names.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            connc.Close()
                            btnOk.Enabled = True
                            Exit Sub
                        End Try
                    End Try


                    ' Every column is inserted, hidden key columns included, so the key values are
                    ' carried over and the child rows can match them.
                    For Each rw In mdbtbl.Rows
                        iStr = InsSql
                        myCommand = New OleDb.OleDbCommand(String.Empty, connc)
                        For Each col In mdbtbl.Columns
                            iStr = iStr & "?"
                            myCommand.Parameters.Add(New OleDb.OleDbParameter("?", InsertValue(rw.Item(col), objFrm.XlsColDataType(Mid(col.DataType.ToString, 8)))))
                            iStr = iStr & ","
                        Next col
                        iStr = Mid(iStr, 1, Len(iStr) - 1) & ")"
                        Try
                            myCommand.CommandText = iStr
                            myCommand.ExecuteNonQuery()
                            myCommand.Cancel()
                        Catch Ee As Exception
                            MessageBox.Show(Ee.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            connc.Close()
                            btnOk.Enabled = True
                            Exit Sub
                        End Try
                    Next rw
                    ' Called after the parent's rows have been inserted, which the child's FOREIGN
                    ' KEY needs when the child rows go in.
                    AccessChildRelationTableTransfer(mdbtbl, connc)
                End If
            Next mdbtbl
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Recursively creates a table for each child relation of mdbtbl, links it to its parent with a
    ''' FOREIGN KEY on the relation's first column pair, fills it, and then handles that table's own
    ''' children. Only the first entry of ChildColumns and of ParentColumns is used.
    ''' </summary>
    Private Sub AccessChildRelationTableTransfer(ByVal mdbtbl As DataTable, ByVal con As OleDb.OleDbConnection)
        Try
            Dim InsSql, CreatSql, colType, colName, iStr As String, mdbtbl2 As DataTable, rw As DataRow, myCommand As OleDb.OleDbCommand, col As DataColumn, rel2 As DataRelation
            For Each rel2 In mdbtbl.ChildRelations 'create relation tables in mdb
                mdbtbl2 = rel2.ChildTable
                InsSql = "Insert into " & CreateFieldName(mdbtbl2.TableName, True) & " ("
                CreatSql = "Create table " & CreateFieldName(mdbtbl2.TableName, True) & " ("
                For Each col In mdbtbl2.Columns
                    colName = CreateFieldName(col.ColumnName)
                    Select Case objFrm.XlsColDataType(Mid(col.DataType.ToString, 8))
                        Case Is < 2
                            colType = "Memo"
                        Case 2
                            colType = "DateTime"
                        Case 5
                            colType = "Logical"
                        Case Else
                            colType = "Double"
                    End Select
                    ' A hidden column gets PRIMARY KEY only when it is not the relation's first
                    ' child column, because that column holds the parent's key and can repeat
                    ' across child rows.
                    CreatSql = CreatSql & colName & " " + colType + IIf(col.ColumnMapping = MappingType.Hidden And col.ColumnName <> rel2.ChildColumns(0).ColumnName, " CONSTRAINT " & CreateFieldName(mdbtbl2.TableName, True) & "_" & colName & " PRIMARY KEY", "") + ", "
                    InsSql = InsSql & colName & ", "
                Next col
                CreatSql = Mid(CreatSql, 1, Len(CreatSql) - 2) & ")"
                InsSql = Mid(InsSql, 1, Len(InsSql) - 2) & ") values ("

                Try
                    myCommand = New OleDb.OleDbCommand(CreatSql, con)
                    myCommand.ExecuteNonQuery()
                    myCommand.Cancel()
                Catch sqlError As OleDb.OleDbException
                    Try
                        InsSql = "Insert into " & CreateFieldName(mdbtbl2.TableName, True) & "_ ("
                        CreatSql = "Create table " & CreateFieldName(mdbtbl2.TableName, True) & "_ ("
                        For Each col In mdbtbl2.Columns
                            colName = CreateFieldName(col.ColumnName) & "_"
                            Select Case objFrm.XlsColDataType(Mid(col.DataType.ToString, 8))
                                Case Is < 2
                                    colType = "Memo"
                                Case 2
                                    colType = "DateTime"
                                Case 5
                                    colType = "Logical"
                                Case Else
                                    colType = "Double"
                            End Select
                            CreatSql = CreatSql & colName & " " + colType + IIf(col.ColumnMapping = MappingType.Hidden And col.ColumnName <> rel2.ChildColumns(0).ColumnName, " CONSTRAINT " & CreateFieldName(mdbtbl2.TableName, True) & "_" & colName & " PRIMARY KEY", "") + ", "
                            InsSql = InsSql & colName & ", "
                        Next col
                        CreatSql = Mid(CreatSql, 1, Len(CreatSql) - 2) & ")"
                        InsSql = Mid(InsSql, 1, Len(InsSql) - 2) & ") values ("
                        myCommand = New OleDb.OleDbCommand(CreatSql, con)
                        myCommand.ExecuteNonQuery()
                        myCommand.Cancel()
                    Catch ex As Exception
                        MessageBox.Show("Cannot create a table in the mdb database. It is possibly not correct Table/Column name. Please check your Oracle table field names.", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        con.Close()
                        btnOk.Enabled = True
                        Exit Sub
                    End Try
                End Try
                ' The link is added after CREATE TABLE and before the inserts, so each inserted
                ' child row is checked against the parent rows already stored. For relation
                ' Emp_Addr from Emp.Emp_Id to Addr.Emp_Id this gives "ALTER TABLE Table_Addr ADD
                ' CONSTRAINT Emp_Addr FOREIGN KEY (Emp_Id) REFERENCES Table_Emp (Emp_Id)".
                CreatSql = "ALTER TABLE " & CreateFieldName(mdbtbl2.TableName, True) & " ADD CONSTRAINT " & rel2.RelationName & " FOREIGN KEY (" & rel2.ChildColumns(0).ColumnName & ") REFERENCES " & CreateFieldName(rel2.ParentTable.TableName, True) & " (" & rel2.ParentColumns(0).ColumnName & ")"
                Try
                    myCommand = New OleDb.OleDbCommand(CreatSql, con)
                    myCommand.ExecuteNonQuery()
                    myCommand.Cancel()
                Catch ex As Exception
                    ' A failed ALTER closes the connection and ends this level without a message.
                    con.Close()
                    btnOk.Enabled = True
                    Exit Sub
                End Try

                ' Inserts all rows of the child table at once, not only the children of one parent
                ' row.
                For Each rw In mdbtbl2.Rows
                    iStr = InsSql
                    myCommand = New OleDb.OleDbCommand(String.Empty, con)
                    For Each col In mdbtbl2.Columns
                        iStr = iStr & "?"
                        myCommand.Parameters.Add(New OleDb.OleDbParameter("?", InsertValue(rw.Item(col), objFrm.XlsColDataType(Mid(col.DataType.ToString, 8)))))
                        iStr = iStr & ","
                    Next col
                    iStr = Mid(iStr, 1, Len(iStr) - 1) & ")"
                    Try
                        myCommand.CommandText = iStr
                        myCommand.ExecuteNonQuery()
                        myCommand.Cancel()
                    Catch Ee As Exception
                        MessageBox.Show(Ee.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        con.Close()
                        btnOk.Enabled = True
                        Exit Sub
                    End Try
                Next rw
                ' The recursion goes one level deeper for each link in the relation chain.
                AccessChildRelationTableTransfer(mdbtbl2, con)
            Next rel2
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes an Excel file through XLS_Create. With wholeXML, every root table and its nested child
    ''' rows are written through XLS2Xls. Otherwise only DBView's rows are written. Rows and columns
    ''' are 1-based, with the header in row 1 and data from row 2.
    ''' </summary>
    Private Sub XML2Xls(Optional ByVal wholeXML As Boolean = False)
        Dim lastCount As Integer, ColCount As Integer = 1, col As DataColumn
        Dim row As DataRow, mdbtbl As DataTable = DBView.Table, ValType As Dranelix.XLSCreate.XLS_Create.ValueTypes
        Dim tafter As Integer, fiInfo As IO.FileInfo, xlsfl As Dranelix.XLSCreate.XLS_Create
        Try
            'create Xls and start transferring
            xlsfl = New XLSCreate.XLS_Create
            With xlsfl
                ' lastCount is the 1-based worksheet row being written; it starts at 1 for the
                ' header row.
                lastCount = 1
                Try
                    Kill(dlgSave.FileName)
                Catch ex As Exception
                    ' No file to delete is fine; a file that stays (read-only, open elsewhere) is an error.
                    If IO.File.Exists(dlgSave.FileName) Then Throw
                End Try
                ' A FileInfo caches Exists, so each pass makes a new one; the loop waits until the
                ' path no longer exists, and tafter counts the passes.
                fiInfo = New IO.FileInfo(dlgSave.FileName)
                If fiInfo.Exists Then
                    tafter = 1
                    While fiInfo.Exists
                        fiInfo = New IO.FileInfo(dlgSave.FileName)
                        tafter = tafter + 1
                    End While
                End If
                ' The file is created and the page setup applied before any value is written.
                .CreateFile(dlgSave.FileName)
                .PrintGridLines = False
                .SetMargin(XLSCreate.XLS_Create.MarginTypes.MarginBottom, 1.5)
                .SetMargin(XLSCreate.XLS_Create.MarginTypes.MarginLeft, 1.5)
                .SetMargin(XLSCreate.XLS_Create.MarginTypes.MarginRight, 1.5)
                .SetMargin(XLSCreate.XLS_Create.MarginTypes.MarginTop, 1.5)
                .InsertHorizPageBreak(10)
                .SetDefaultRowHeight(14)
                .SetColumnWidth(1, 5, 18)
                .SetHeader("This file is created with Dranelix")
                .SetFooter("DrareRen (C) Copyright 2005")
                .SetFont("Arial", 10, XLSCreate.XLS_Create.FontFormatting.Regular)
                .SetFont("Arial", 10, XLSCreate.XLS_Create.FontFormatting.Bold)
                If wholeXML Then
                    XLS2Xls(xlsfl)
                Else
                    ColCount = 1
                    ' The header row goes into row 1 in bold, centred, with one column per
                    ' non-ROWID field, so ColCount ends one past the last header column.
                    For Each col In mdbtbl.Columns
                        If UCase(col.ColumnName) <> "ROWID" Then
                            ValType = XLSCreate.XLS_Create.ValueTypes.String
                            .WriteValue(ValType, XLSCreate.XLS_Create.CellFont.Bold, XLSCreate.XLS_Create.CellAlignment.Center, XLSCreate.XLS_Create.CellHiddenLocked.NeitherUseProtection, lastCount, ColCount, col.ColumnName, 0)
                            ColCount = ColCount + 1
                        End If
                    Next
                    lastCount = lastCount + 1
                    ' DataTable.Select with the view's RowFilter and Sort gives the same filter
                    ' and order over the table's rows that DBView shows.
                    For Each row In mdbtbl.Select(DBView.RowFilter, DBView.Sort)
                        ColCount = 1
                        For Each col In mdbtbl.Columns
                            If UCase(col.ColumnName) <> "ROWID" Then
                                ' The trimmed text decides the cell type, e.g. " 42 " is written
                                ' as Double and "A1" as String. The text form of the value is what
                                ' gets passed in either case.
                                ValType = IIf(IsNumeric(Trim(row.Item(col).ToString())), XLSCreate.XLS_Create.ValueTypes.Double, XLSCreate.XLS_Create.ValueTypes.String)
                                .WriteValue(ValType, XLSCreate.XLS_Create.CellFont.Regular, XLSCreate.XLS_Create.CellAlignment.Right, XLSCreate.XLS_Create.CellHiddenLocked.NeitherUseProtection, lastCount, ColCount, row.Item(col).ToString, 0)
                                ColCount = ColCount + 1
                            End If
                        Next col
                        lastCount = lastCount + 1
                    Next row
                End If
                .CloseFile()
            End With
        Catch ex As Exception
            xlsfl.CloseFile()
            MessageBox.Show(ex.Message, "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Error)
            btnOk.Enabled = True
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes the rows of every root table to the worksheet for the whole-DataSet export. The k-th
    ''' root table in DBDataSet.Tables order takes its header from strArr row k, with intArr(k)
    ''' captions, which FillArray fills in that same order. Each root table's header goes to row 1
    ''' and its data starts again at row 2. Any error ends the writing without a message and keeps
    ''' what was already written.
    ''' </summary>
    Private Sub XLS2Xls(ByVal Worksheet As XLSCreate.XLS_Create)
        Try
            Dim lastCount As Integer, tafter As Integer, col As DataColumn, mdbtbl As DataTable, ValType As XLSCreate.XLS_Create.ValueTypes
            Dim row As DataRow, i As Integer, colCount As Integer
            With Worksheet
                lastCount = 0
                For Each mdbtbl In DBDataSet.Tables
                    If mdbtbl.ParentRelations.Count = 0 Then 'if it is parent table
                        For i = 0 To intArr(lastCount) - 1 'create header of xls file
                            .WriteValue(XLSCreate.XLS_Create.ValueTypes.String, XLSCreate.XLS_Create.CellFont.Bold, XLSCreate.XLS_Create.CellAlignment.Right, XLSCreate.XLS_Create.CellHiddenLocked.NeitherUseProtection, 1, i + 1, strArr(lastCount, i), 0)
                        Next 'contruct of header of xls file
                        tafter = 2
                        For Each row In mdbtbl.Rows
                            colCount = 1
                            For Each col In mdbtbl.Columns
                                If UCase(col.ColumnName) <> "ROWID" Then
                                    ValType = IIf(IsNumeric(Trim(row.Item(col).ToString())), XLSCreate.XLS_Create.ValueTypes.Double, XLSCreate.XLS_Create.ValueTypes.String)
                                    .WriteValue(ValType, XLSCreate.XLS_Create.CellFont.Regular, XLSCreate.XLS_Create.CellAlignment.Right, XLSCreate.XLS_Create.CellHiddenLocked.NeitherUseProtection, tafter, colCount, row.Item(col).ToString, 0)
                                    colCount = colCount + 1
                                End If
                            Next col
                            tafter = tafter + 1
                            ' ReportXlsTableRows writes this row's descendants directly below it
                            ' and returns the next free row, which the next root row then uses.
                            tafter = ReportXlsTableRows(mdbtbl, row, Worksheet, tafter, 1)  'add data to xls file
                        Next row
                        lastCount = lastCount + 1
                    End If
                Next mdbtbl
            End With
            Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Writes the descendants of row below it, depth-first, starting at row tafter, and returns the
    ''' next free row. A child row starts in column TabCount, which grows by one per level, and only
    ''' columns not mapped as Hidden are written. Trace: parent at row 2 with tafter 3; child 1 goes
    ''' to row 3 from column 1, its grandchild to row 4 from column 2, child 2 to row 5, and 6 is
    ''' returned. On any error it returns 0.
    ''' </summary>
    Private Function ReportXlsTableRows(ByVal mdbtbl As DataTable, ByVal row As DataRow, ByVal Worksheet As XLSCreate.XLS_Create, ByVal tafter As Integer, ByVal TabCount As Integer) As Integer
        Try
            Dim rtf2 As DataRelation
            With Worksheet
                Dim rowx() As DataRow, row2 As DataRow, i, j As Integer, ValType As XLSCreate.XLS_Create.ValueTypes, dt As DataTable = Nothing
                For Each rtf2 In mdbtbl.ChildRelations
                    rowx = row.GetChildRows(rtf2)
                    For Each row2 In rowx
                        j = TabCount
                        For i = 0 To row2.ItemArray.Length - 1
                            If row2.Table.Columns(i).ColumnMapping <> MappingType.Hidden Then
                                ValType = IIf(IsNumeric(Trim(row2.Item(i).ToString())), XLSCreate.XLS_Create.ValueTypes.Double, XLSCreate.XLS_Create.ValueTypes.String)
                                .WriteValue(ValType, XLSCreate.XLS_Create.CellFont.Regular, XLSCreate.XLS_Create.CellAlignment.Right, XLSCreate.XLS_Create.CellHiddenLocked.NeitherUseProtection, tafter, j, row2.Item(i).ToString, 0)
                                j = j + 1
                            End If
                        Next i
                        tafter = tafter + 1
                        tafter = ReportXlsTableRows(rtf2.ChildTable, row2, Worksheet, tafter, TabCount + 1)
                    Next row2
                Next rtf2
                ReportXlsTableRows = tafter
            End With
        Catch ex As Exception
            ReportXlsTableRows = 0
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Builds the whole-DataSet text for txt, csv or htm. For each root table it writes a header
    ''' line from strArr and intArr, then each row's non-ROWID cells followed by that row's nested
    ''' child rows from ReportRows. The j-th root table uses strArr row j, matching the order
    ''' FillArray used. On any error the result is an empty string.
    ''' </summary>
    Private Function XMLTableTransfer(ByVal FileType As String) As String
        Try
            Dim oStr As String = "", mdbtbl As DataTable, i, j As Integer, col As DataColumn, row As DataRow, found As Boolean
            'The Start:
            If FileType = "htm" Then
                oStr = "<?xml version=""1.0""?>" & vbCrLf
                oStr = oStr & "<HTML><HEAD>" & vbCrLf
                oStr = oStr & "<!-- Created with Dranelix -->" & vbCrLf
                oStr = oStr & "<META http-equiv=Content-Type content=""text/html; charset=windows-1252"">" & vbCrLf
                oStr = oStr & "<META content=""MSHTML 6.00.2800.1479"" name=GENERATOR></HEAD>" & vbCrLf
                oStr = oStr & "<BODY bgColor=#ffffff>" & vbCrLf
                oStr = oStr & "<TABLE cellSpacing=0 cellPadding=0 width=""100%"" align=BLEEDLEFT border=0>" & vbCrLf
            End If
            j = 0
            For Each mdbtbl In DBDataSet.Tables
                If mdbtbl.ParentRelations.Count = 0 Then 'if it is parent table
                    If FileType = "htm" Then oStr = oStr & "<TR>" & vbCrLf
                    ' The header captions include the descendant columns, because FillArray
                    ' appended them after the root table's own columns.
                    For i = 0 To intArr(j) - 1
                        Select Case FileType
                            Case "txt"
                                oStr = oStr & strArr(j, i) + IIf(i = DBView.Table.Columns.Count - 1, "", vbTab)
                            Case "csv"
                                oStr = oStr & strArr(j, i) + IIf(i = DBView.Table.Columns.Count - 1, "", ",")
                            Case "htm"
                                oStr = oStr & "<TD><B>" & strArr(j, i) & "</B></TD>"
                        End Select
                    Next
                    If FileType = "htm" Then oStr = oStr & "</TR>"
                    oStr = oStr & vbCrLf
                    ' found is reset once per table, not per row, so once a non-ROWID column
                    ' exists, every row of that table ends with a line break.
                    found = False
                    If FileType = "htm" Then oStr = oStr & "<TR>" & vbCrLf
                    For Each row In mdbtbl.Rows
                        For Each col In mdbtbl.Columns
                            If UCase(col.ColumnName) <> "ROWID" Then
                                found = True
                                Select Case FileType
                                    Case "txt"
                                        oStr = oStr & row.Item(col).ToString() + IIf(col.Ordinal = mdbtbl.Columns.Count - 1, "", vbTab)
                                    Case "csv"
                                        oStr = oStr & Replace(row.Item(col).ToString(), ",", ".") + IIf(col.Ordinal = mdbtbl.Columns.Count - 1, "", ",")
                                    Case "htm"
                                        oStr = oStr & "<TD>" & Replace(Replace(Replace(row.Item(col).ToString(), ">", "|"), "<", "|"), """", "&quot;") & "</TD>"
                                End Select
                            End If
                        Next col
                        If found Then oStr = oStr & vbCrLf
                        ' ReportRows returns the text with this row's descendants appended, and
                        ' that becomes oStr.
                        oStr = ReportRows(mdbtbl, row, oStr, 1, FileType)
                    Next row
                    If FileType = "htm" Then oStr = oStr & "</TR>" & vbCrLf
                    j = j + 1
                End If
            Next mdbtbl
            'The End:
            If FileType = "htm" Then oStr = oStr & "</TABLE></BODY></HTML>"
            XMLTableTransfer = oStr
        Catch ex As Exception
            XMLTableTransfer = ""
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Appends the descendants of row to pstStream, depth-first, and returns the longer text. Each
    ''' level's rows start with TabCount empty fields, so children sit under their parent one column
    ''' further in. For TabCount 2 the prefix is two tabs in txt, ",," in csv or two empty TD cells
    ''' in htm.
    ''' </summary>
    Private Function ReportRows(ByVal mdbtbl As DataTable, ByVal row As DataRow, ByVal pstStream As String, ByVal TabCount As Integer, ByVal FileType As String) As String
        Try
            Dim rtf As DataRelation, rowx() As DataRow, rowz As DataRow, i As Integer, strIndent As String
            For i = 1 To TabCount
                Select Case FileType
                    Case "txt"
                        strIndent = strIndent + vbTab
                    Case "csv"
                        strIndent = strIndent + ","
                    Case "htm"
                        strIndent = strIndent + "<TD></TD>"
                End Select
            Next 'for i 
            For Each rtf In mdbtbl.ChildRelations
                rowx = row.GetChildRows(rtf)
                For Each rowz In rowx
                    Dim firstTime1 As Boolean = True
                    For i = 0 To rowz.ItemArray.Length - 1
                        ' Columns mapped as Hidden are skipped. The prefix and the opening TR are
                        ' written only before the first visible cell, so a row with no visible
                        ' column adds nothing, not even a line break.
                        If rowz.Table.Columns(i).ColumnMapping <> MappingType.Hidden Then
                            If firstTime1 Then
                                If FileType = "htm" Then pstStream = pstStream & "<TR>"
                                pstStream = pstStream & strIndent
                                firstTime1 = False
                            End If
                            Select Case FileType
                                Case "txt"
                                    pstStream = pstStream & rowz(i).ToString() + IIf(i = rowz.ItemArray.Length - 1, "", vbTab)
                                Case "csv"
                                    pstStream = pstStream & Replace(rowz(i).ToString(), ",", ".") + IIf(i = rowz.ItemArray.Length - 1, "", ",")
                                Case "htm"
                                    pstStream = pstStream & "<TD>" & Replace(Replace(Replace(rowz(i).ToString(), ">", "|"), "<", "|"), """", "&quot;") & "</TD>"
                            End Select
                        End If
                    Next i
                    If Not firstTime1 Then
                        If FileType = "htm" Then pstStream = pstStream & "</TR>"
                        pstStream = pstStream & vbCrLf
                    End If
                    ' This row's child rows follow straight after it, one level deeper.
                    pstStream = ReportRows(rtf.ChildTable, rowz, pstStream, TabCount + 1, FileType)
                Next rowz
            Next rtf
            ReportRows = pstStream
        Catch ex As Exception
            ' On error it returns an empty string, which the caller assigns to its text.
            ReportRows = ""
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Turns a DataSet name into an Access name. It trims, keeps at most 63 characters, drops $, #,
    ''' periods and commas, and replaces every other character outside 0-9, A-Z and a-z with an
    ''' underscore. Tables get the prefix Table_ after the final 63-character cut, so a table name
    ''' can reach 69 characters. Example: " Order Date$ " gives "Order_Date", and table "hr.emp#1"
    ''' gives "Table_hremp1".
    ''' </summary>
    Private Function CreateFieldName(ByVal _strField As String, Optional ByVal IsTable As Boolean = False) As String
        Dim strOutputStr As String = ""
        Dim i, ascCode As Integer, lettr As String
        _strField = Mid(Trim(_strField), 1, 63)
        For i = 1 To Len(_strField)
            lettr = Mid(_strField, i, 1)
            If lettr = "$" Or lettr = "#" Or lettr = "." Or lettr = "," Then
                lettr = ""
            Else
                ascCode = Asc(lettr)
                If (ascCode < 48 Or ascCode > 57) And (ascCode < 65 Or ascCode > 90) And (ascCode < 97 Or ascCode > 122) Then lettr = "_"
            End If
            strOutputStr = strOutputStr & lettr
        Next i
        Return IIf(IsTable, "Table_", "") & Mid(strOutputStr, 1, 63)
    End Function

    ''' <summary>
    ''' Prepares a cell for an OLE DB parameter. Anything whose text is empty, DBNull included,
    ''' becomes DBNull.Value; a kind of 2 or less from XlsColDataType is sent as its text; any other
    ''' kind is sent unchanged. For example, kind 2 with a date sends the date's ToString text,
    ''' while kind 5 sends the value itself.
    ''' </summary>
    Private Function InsertValue(ByVal value As Object, ByVal colKind As Integer) As Object
        If value.ToString = String.Empty Then Return DBNull.Value
        If colKind <= 2 Then Return value.ToString
        Return value
    End Function
#End Region


    ''' <summary>
    ''' Fills the caption table used by the whole-DataSet exports. For the k-th root table in
    ''' DBDataSet.Tables order, strArr row k gets its non-ROWID column names followed by those of
    ''' all descendant tables, and intArr(k) gets their count. XLS2Xls and XMLTableTransfer walk the
    ''' root tables in the same order with the same counter, and that is what pairs each table with
    ''' its row. Both arrays must already have room for every root table and caption, and any error
    ''' stops the fill without a message.
    ''' </summary>
    Private Sub FillArray()
        Try
            Dim col As DataColumn, colCount, lastCount As Integer

            lastCount = 0
            For Each mdbtbl As DataTable In DBDataSet.Tables
                If mdbtbl.ParentRelations.Count = 0 Then 'if it is parent table
                    colCount = 0
                    For Each col In mdbtbl.Columns
                        If UCase(col.ColumnName) <> "ROWID" Then
                            strArr(lastCount, colCount) = col.ColumnName
                            colCount = colCount + 1
                        End If
                    Next
                    ' FillChildCaptions continues from the root's own column count and returns the
                    ' total, which becomes this table's caption count.
                    intArr(lastCount) = FillChildCaptions(mdbtbl, colCount, lastCount)
                    lastCount = lastCount + 1
                End If
            Next mdbtbl
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends descendant column names to row rootRow of strArr, starting at index tblCol,
    ''' depth-first in relation order. Returns the next free index, or 0 if an error occurs.
    ''' </summary>
    Private Function FillChildCaptions(ByVal mdbtbl As DataTable, ByVal tblCol As Integer, ByVal rootRow As Integer) As Integer
        Try
            Dim col As DataColumn, tmpCount As Integer
            ' Example: root Emp with columns A and B passes tblCol 2; a child Addr with X and Y,
            ' plus a grandchild Zip with Z, give strArr row A, B, X, Y, Z and a return value of 5.
            ' Each child's own columns come before those of its descendants.
            tmpCount = tblCol
            For Each rtf As DataRelation In mdbtbl.ChildRelations
                For Each col In rtf.ChildTable.Columns
                    If UCase(col.ColumnName) <> "ROWID" Then
                        strArr(rootRow, tmpCount) = col.ColumnName
                        tmpCount = tmpCount + 1
                    End If
                Next col
                tmpCount = FillChildCaptions(rtf.ChildTable, tmpCount, rootRow)
            Next rtf
            Return tmpCount
        Catch ex As Exception
        End Try
    End Function

End Class
