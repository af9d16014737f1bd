' Lets the user build a row filter for the table shown in dGrid. On load, tbl (typed like the
' source) and tblXtra (all strings) each get one row with the source's columns, and DataGrid1
' edits tbl: each field gets either a combo of its distinct values or a date button. The builder
' dialogs write expressions into tblXtra. LoadRangeExprssn then joins tbl's equality tests and
' tblXtra's expressions with " and " into strCondition. The caller must set dGrid before the form
' loads, and reads Filtered and strCondition after it closes.
Option Explicit On

Imports System.Windows
Imports System.Windows.Forms

Public Class frmFilter

    Public Title As String
    Public sConn As String
    Public tableName As String
    ''' <summary>
    ''' Set to True only by the Filter button, when any cell of tbl or tblXtra holds text.
    ''' </summary>
    Public Filtered As Boolean = False
    Public dGrid As DataGrid


    Public tbl As New DataTable
    ''' <summary>
    ''' One string cell per field, holding the expression returned by that field's builder dialog.
    ''' </summary>
    Public tblXtra As New DataTable
    ''' <summary>
    ''' Rebuilt from scratch on every LoadRangeExprssn call.
    ''' </summary>
    Public strCondition As String = ""

    Private Sub ShowNumericBuilder(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim col As DataGridComboBoxColumn
            col = CType(sender, DataGridComboBoxColumn)

            ' if a field to be filtered as a numeric field, show the Numeric Expression Builder
            Dim f As Dranelix.frmFilterNumeric = New Dranelix.frmFilterNumeric
            With f
                .Text = "Set " & col.MappingName & " field filter"
                ' Seeding the dialog with the stored expression lets the user edit a previous
                ' filter instead of starting again.
                .Xpresn = tblXtra.Rows(0).Item(col.MappingName).ToString
                .ShowDialog()

                ' The result is written back before the condition text is rebuilt, because
                ' LoadRangeExprssn reads tblXtra.
                tblXtra.Rows(0).Item(col.MappingName) = .Xpresn
                Me.LoadRangeExprssn()
                .Dispose()
            End With
        Catch excError As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ColumnName selects which tblXtra cell is read and written.
    ''' </summary>
    Private Sub ShowDateBuilder(ByVal sender As DataGridXPButtonColumn, ByVal ColumnName As String, ByVal strCaption As String)
        Try

            ' if a field to be filtered as a Date field, show the Date Expression Builder
            Dim f As Dranelix.frmFilterDate = New Dranelix.frmFilterDate
            With f
                .Text = "Set " & ColumnName & " field filter"
                .Xpresn = tblXtra.Rows(0).Item(ColumnName).ToString
                .ShowDialog()

                tblXtra.Rows(0).Item(ColumnName) = .Xpresn
                Me.LoadRangeExprssn()
                .Dispose()
            End With

        Catch excError As Exception

        End Try

    End Sub

    Private Sub ShowStringBuilder(ByVal sender As Object, ByVal e As EventArgs)
        Try

            Dim col As DataGridComboBoxColumn
            col = CType(sender, DataGridComboBoxColumn)


            ' if text field has to be filtered, show the String Expression Builder
            Dim f As Dranelix.frmFilterString = New Dranelix.frmFilterString
            With f
                .Text = "Set " & col.MappingName & " field filter"
                .Xpresn = tblXtra.Rows(0).Item(col.MappingName).ToString
                .ShowDialog()

                tblXtra.Rows(0).Item(col.MappingName) = .Xpresn
                Me.LoadRangeExprssn()
                .Dispose()
            End With
        Catch excError As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Help returns before Me.Close, so the form stays open. Filter and Close both reach Me.Close,
    ''' even when an exception is swallowed.
    ''' </summary>
    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFilter.Click, btnClose.Click, btnHelp.Click
        Try

            Dim btn As XPButton
            btn = CType(sender, XPButton)

            If btn.Name = "btnHelp" Then
                Dim hs As HelpSystem

                hs = New HelpSystem
                hs.Activate(7)
                Return
            ElseIf btn.Name = "btnFilter" Then
                Dim dr As DataRow = tbl.Rows(0)
                Dim dc As DataColumn
                For Each dc In tbl.Columns
                    If dr(dc).ToString <> "" Then
                        Filtered = True
                        Exit For
                    End If
                Next


                ' The tblXtra row is checked only if no cell in tbl had a value.
                If Not Filtered Then
                    dr = Me.tblXtra.Rows(0)
                    For Each dc In Me.tblXtra.Columns
                        If dr(dc).ToString <> "" Then
                            Filtered = True
                            Exit For
                        End If
                    Next
                End If
                LoadRangeExprssn()
            End If
        Catch exErr As Exception
        End Try
        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Load is wired here, so frmFilter_Load runs after the public fields have been set on the
        ' new instance.
        AddHandler Me.Load, AddressOf frmFilter_Load
    End Sub

    ''' <summary>
    ''' Gives tbl and tblXtra one row with the fields of dGrid's table; the grid lists each field's
    ''' values with a "..." builder button (text, number), or shows a button for the date builder.
    ''' </summary>
    Private Sub frmFilter_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim src As DataTable = CType(dGrid.DataSource, DataTable)
        Dim xlstyp As Dranelix.frmMain = New Dranelix.frmMain
        Dim ts As New DataGridTableStyle
        Dim col As DataGridColumnStyle
        tbl.TableName = "Filter"
        ts.MappingName = tbl.TableName
        For Each dc As DataColumn In src.Columns
            tbl.Columns.Add(dc.ColumnName, dc.DataType)
            tblXtra.Columns.Add(dc.ColumnName, GetType(String))
            ' Mid from position 8 removes the seven characters "System.", so "System.String"
            ' becomes "String" before the type index is looked up.
            Dim nndx As Integer = xlstyp.XlsColDataType(Mid(dc.DataType.ToString, 8))
            ' Index 2 gets a button that opens the date builder, and no value list.
            If nndx = 2 Then
                Dim btnCol As New DataGridXPButtonColumn
                AddHandler btnCol.ButtonClick, AddressOf ShowDateBuilder
                col = btnCol
            Else
                Dim cboCol As New DataGridComboBoxColumn(New DataTableDistinct().SelectDistinct(src, dc.ColumnName), 0, 0, True, False, False, DataGridComboBoxColumn.DisplayModes.ShowValueMember, 0, nndx <> 5)
                ' Indexes below 2 get the string builder, other indexes except 5 get the numeric
                ' builder, and 5 gets none, with the last constructor argument False.
                If nndx < 2 Then
                    AddHandler cboCol.ExtraButtonClick, AddressOf ShowStringBuilder
                ElseIf nndx <> 5 Then
                    AddHandler cboCol.ExtraButtonClick, AddressOf ShowNumericBuilder
                End If
                col = cboCol
            End If
            col.MappingName = dc.ColumnName
            col.HeaderText = dc.ColumnName
            col.NullText = String.Empty
            ts.GridColumnStyles.Add(col)
        Next
        ' Everything else reads Rows(0) of both tables, so each table must have exactly this one
        ' row.
        tbl.Rows.Add(tbl.NewRow)
        tblXtra.Rows.Add(tblXtra.NewRow)
        ' Turning off AllowNew stops the grid from offering a second row.
        tbl.DefaultView.AllowNew = False
        DataGrid1.CaptionVisible = False
        DataGrid1.TableStyles.Add(ts)
        DataGrid1.DataSource = tbl
        Me.Text = Title
    End Sub

    ''' <summary>
    ''' Running on every cell change, as well as on leaving the grid, keeps the condition text
    ''' current while the user edits.
    ''' </summary>
    Private Sub dg_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid1.Leave, DataGrid1.CurrentCellChanged
        Me.LoadRangeExprssn()
    End Sub

    Sub LoadRangeExprssn()
        Dim dc As DataColumn
        Dim condtn As String
        Dim xlstyp As Dranelix.frmMain = New Dranelix.frmMain
        Dim xprsn As String = ""
        Dim DT As DataTable


        DT = CType(Me.DataGrid1.DataSource, DataTable)
        strCondition = ""


        Try
            For Each dc In DT.Columns
                If DT.Rows(0).Item(dc).ToString <> "" Then
                    Dim nndx As Integer
                    condtn = dc.ColumnName & " = "
                    ' The type comes from the cell's value rather than the column. Empty and
                    ' DBNull cells are skipped above, because their text is "".
                    nndx = xlstyp.XlsColDataType(Mid(DT.Rows(0).Item(dc).GetType.ToString, 8))
                    If nndx < 2 Then
                        ' Single quotes in the value are doubled so they cannot end the quoted
                        ' literal early.
                        condtn &= "'" & Replace(DT.Rows(0).Item(dc), "'", "''") & "'"
                    ElseIf nndx = 2 Then
                        Dim dtValue As Date = DT.Rows(0).Item(dc)
                        ' Dates are written as quoted month/day/year with no leading zeros.
                        condtn &= "'" & dtValue.Month.ToString & "/" & dtValue.Day.ToString & "/" & dtValue.Year.ToString & "'"
                    ElseIf nndx = 3 Then
                        ' Indexes 3 and above 5 are appended without quotes.
                        condtn = condtn & DT.Rows(0).Item(dc).ToString
                    ElseIf nndx > 5 Then
                        condtn = condtn & DT.Rows(0).Item(dc).ToString
                    End If
                    strCondition &= condtn & " and "
                End If
            Next

            If strCondition = "" Then
                Me.RichTextBox1.Text = String.Empty
            Else
                ' This removes the trailing " and " (five characters), so "A = 1 and " becomes "A
                ' = 1".
                strCondition = Mid(strCondition, 1, Len(strCondition) - 5)
                Me.RichTextBox1.Text = strCondition
            End If

            Dim fieldXpresn As String
            Dim sFieldName As String
            For Each dc In tblXtra.Columns
                If (tblXtra.Rows(0).Item(dc)).ToString <> "" Then
                    ' A leading "#" is dropped before the builder markers are expanded.
                    If (tblXtra.Rows(0).Item(dc)).ToString.Substring(0, 1) = "#" Then
                        fieldXpresn = (tblXtra.Rows(0).Item(dc)).ToString.Substring(1)
                    Else
                        fieldXpresn = (tblXtra.Rows(0).Item(dc)).ToString
                    End If

                    sFieldName = dc.ColumnName
                    ' "^|^" becomes a space and "^and^" repeats the field name. For field Qty,
                    ' "^|^> 5^and^< 10" becomes "Qty > 5 and Qty < 10".
                    xprsn = xprsn & sFieldName & (Replace(Replace(fieldXpresn, "^|^", " "), "^and^", " and " & dc.ColumnName & " "))
                    xprsn = xprsn & " and "
                End If
            Next

            If xprsn <> "" Then
                ' Builder expressions follow the equality tests, joined with " and " only when
                ' both parts exist.
                strCondition = (IIf(strCondition = "", "", strCondition & " and ")) & Mid(xprsn, 1, Len(xprsn) - 5)
                Me.RichTextBox1.Text = strCondition
            End If

        Catch excError As Exception
        End Try
    End Sub

End Class
