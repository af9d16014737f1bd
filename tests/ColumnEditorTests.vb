Imports System.Reflection

' Forms on parallel test threads take the focus from each other under Mono, and the date box
' sets its stencil length only on Enter: the UI tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test builds its own form and grid, drives a column's editor with raw window messages,
''' checks the editor's text and the committed row, and closes the form at the end.
''' </summary>
Public Class ColumnEditorTests
    ''' <summary>
    ''' Control.WndProc is protected; calling it through reflection hands a message straight to the
    ''' control's handler without the message queue, so each message takes effect before the next
    ''' line runs.
    ''' </summary>
    Private Shared ReadOnly WndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    ''' <summary>Sends key down, char and key up for each character, as the keyboard would.</summary>
    Private Shared Sub TypeKeys(ByVal c As Control, ByVal s As String)
        For Each ch As Char In s
            ' The virtual-key code is the uppercase character code, which equals the key code only
            ' for letters and digits: 'a' gives 65, the A key.
            Dim vk As New IntPtr(AscW(Char.ToUpper(ch)))
            ' &H100, &H102 and &H101 are WM_KEYDOWN, WM_CHAR and WM_KEYUP, sent in the keyboard's
            ' order so that handlers of KeyDown, KeyPress and KeyUp each see the key.
            For Each m As Message In {Message.Create(c.Handle, &H100, vk, IntPtr.Zero), Message.Create(c.Handle, &H102, New IntPtr(AscW(ch)), IntPtr.Zero), Message.Create(c.Handle, &H101, vk, IntPtr.Zero)}
                WndProc.Invoke(c, New Object() {m})
            Next
        Next
    End Sub

    ''' <summary>Shows table t in a DataGrid on a Form with the given column in front of a plain one.</summary>
    Private Shared Function ShowGrid(ByVal t As DataTable, ByVal col As DataGridColumnStyle) As DataGrid
        Dim frm As New Form
        Dim grid As New DataGrid With {.Dock = DockStyle.Fill}
        frm.Controls.Add(grid)
        ' The grid uses a table style only when its MappingName equals the table's name ("T" from
        ' Table); otherwise it builds default columns and col is never shown.
        Dim ts As New DataGridTableStyle With {.MappingName = t.TableName}
        ts.GridColumnStyles.Add(col)
        ' Column B is the plain neighbour that tests move to in order to make the grid commit the
        ' edited cell.
        ts.GridColumnStyles.Add(New DataGridTextBoxColumn With {.MappingName = t.Columns(1).ColumnName})
        grid.TableStyles.Add(ts)
        grid.DataSource = t
        frm.Show()
        ' Setting cell (0,0) while the grid is already there raises no change; passing through
        ' column 1 first makes the grid enter column 0 and place its editor in grid.Controls.
        grid.CurrentCell = New DataGridCell(0, 1)
        grid.CurrentCell = New DataGridCell(0, 0)
        Return grid
    End Function

    ''' <summary>
    ''' One row: column A of the given type holds value, and column B holds "x".
    ''' </summary>
    Private Shared Function Table(ByVal type As Type, ByVal value As Object) As DataTable
        Dim t As New DataTable("T")
        t.Columns.Add("A", type)
        t.Columns.Add("B", GetType(String))
        t.Rows.Add(value, "x")
        Return t
    End Function

    <Fact>
    Public Sub NumericColumnRefusesLetterAndValueOverMaximum()
        Dim t As DataTable = Table(GetType(Integer), 5)
        ' The precision column of frmTableDesign: integers 0..126, three digits.
        Dim grid As DataGrid = ShowGrid(t, New DataGridNumericColumn(True, True, Nothing, Nothing, 126, 3, Nothing) With {.MappingName = "A"})
        Dim nb As NumericBox = grid.Controls.OfType(Of NumericBox).Single
        ' The letter between the digits is refused, leaving 12.
        TypeKeys(nb.box, "1a2")
        Assert.Equal("12", nb.box.Text)
        ' A third digit would make 127, above the maximum of 126, so the 7 is refused even though
        ' three digits are allowed.
        TypeKeys(nb.box, "7")
        Assert.Equal("12", nb.box.Text)
        ' Leaving the cell commits the box's text to the row as the integer 12.
        grid.CurrentCell = New DataGridCell(0, 1)
        Assert.Equal(12, t.Rows(0)("A"))
        grid.FindForm.Close()
    End Sub

    <Fact>
    Public Sub ComboColumnShowsDisplayMemberOfChosenRow()
        Dim fruit As New DataTable("Fruit")
        fruit.Columns.Add("Id", GetType(Integer))
        fruit.Columns.Add("Name", GetType(String))
        fruit.Rows.Add(1, "apple")
        fruit.Rows.Add(2, "pear")
        Dim t As DataTable = Table(GetType(Integer), 1)
        Dim grid As DataGrid = ShowGrid(t, New DataGridComboBoxColumn(fruit, 1, 0, True, False, True, DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, False) With {.MappingName = "A"})
        Dim combo As DataGridComboBox = grid.Controls.OfType(Of DataGridComboBox).Single
        ' The stored value 1 is shown as its display name, apple.
        Assert.Equal("apple", combo.Text)
        ' Index 1 is pear; its Id 2 is written to the row once the cell is left.
        combo.SelectedIndex = 1
        grid.CurrentCell = New DataGridCell(0, 1)
        Assert.Equal(2, t.Rows(0)("A"))
        grid.CurrentCell = New DataGridCell(0, 0)
        Assert.Equal("pear", combo.Text)

        ' The lookup (HotKey) starts at the shown row; Enter chooses the row moved to.
        Dim start As Integer = -1
        ' The handler records where the lookup's list started, moves to the first row and sends
        ' Enter to the lookup grid.
        DatabaseTests.WhenOpen(Function(f) TypeOf f Is frmDG, Sub(f)
                                                                 Dim dlg As frmDG = DirectCast(f, frmDG)
                                                                 start = dlg.BindingContext(dlg.Tbl).Position
                                                                 dlg.BindingContext(dlg.Tbl).Position = 0
                                                                 Dim m As Message = Message.Create(dlg.DataGrid1.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                                                                 dlg.DataGrid1.PreProcessMessage(m)
                                                             End Sub)
        ' F2 opens the lookup dialog; the call returns only after the WhenOpen action has chosen a
        ' row and the dialog has closed.
        WndProc.Invoke(combo, New Object() {Message.Create(combo.Handle, &H100, New IntPtr(Keys.F2), IntPtr.Zero)})
        ' Position 1 is pear, the row chosen before; Enter at position 0 brings back apple and Id
        ' 1.
        Assert.Equal(1, start)
        Assert.Equal("apple", combo.Text)
        grid.CurrentCell = New DataGridCell(0, 1)
        Assert.Equal(1, t.Rows(0)("A"))
        grid.FindForm.Close()
    End Sub

    <Fact>
    Public Sub DateTypedInDateTimeColumnLandsInRow()
        ' #1/2/2020# is January 2, which the box shows as 01/02/2020 in its month/day/year
        ' stencil.
        Dim t As DataTable = Table(GetType(Date), #1/2/2020#)
        Dim grid As DataGrid = ShowGrid(t, New DataGridDateTimeColumn() With {.MappingName = "A"})
        Dim dtb As DateTimeBox = grid.Controls.OfType(Of DateTimeBox).Single
        Assert.Equal("01/02/2020", dtb.box.Text)
        ' The eight digits fill the stencil's slots in order; the box supplies the separators
        ' itself.
        TypeKeys(dtb.box, "03152024")
        Assert.Equal("03/15/2024", dtb.box.Text)
        grid.CurrentCell = New DataGridCell(0, 1)
        Assert.Equal(#3/15/2024#, t.Rows(0)("A"))
        grid.FindForm.Close()
    End Sub

    <Fact>
    Public Sub DateTimeBoxRefusedKeysKeepTextAndCell()
        Dim t As DataTable = Table(GetType(Date), #1/2/2020#)
        Dim grid As DataGrid = ShowGrid(t, New DataGridDateTimeColumn() With {.MappingName = "A"})
        Dim dtb As DateTimeBox = grid.Controls.OfType(Of DateTimeBox).Single
        ' The whole date is selected: a letter is refused and the date stays.
        TypeKeys(dtb.box, "a")
        Assert.Equal("01/02/2020", dtb.box.Text)
        ' "(" is Shift+9; its character code, 40, is the key code of Down: leaving moves to no other row.
        For Each m As Message In {Message.Create(dtb.box.Handle, &H100, New IntPtr(Keys.D9), IntPtr.Zero), Message.Create(dtb.box.Handle, &H102, New IntPtr(AscW("("c)), IntPtr.Zero), Message.Create(dtb.box.Handle, &H101, New IntPtr(Keys.D9), IntPtr.Zero)}
            WndProc.Invoke(dtb.box, New Object() {m})
        Next
        ' Moving the focus away makes the editor leave; CurrentRowIndex 0 shows that the stray
        ' code 40 moved the grid to no other row.
        Dim other As New TextBox
        grid.FindForm.Controls.Add(other)
        other.Focus()
        Assert.Equal(0, grid.CurrentRowIndex)
        ' The same for a time: a space is refused and the time stays.
        Dim tb As New DateTimeTextBox With {.Stencil = DateTimeTextBox.Stencils.HHMM24, .Text = "12:34"}
        grid.FindForm.Controls.Add(tb)
        ' With all the text selected, an accepted key would replace it; the space is refused, so
        ' the text stays.
        tb.SelectAll()
        TypeKeys(tb, " ")
        Assert.Equal("12:34", tb.Text)
        grid.FindForm.Close()
    End Sub

    <Fact>
    Public Sub TextEditColumnDownKeyMovesToNextRow()
        Dim t As DataTable = Table(GetType(String), "abc")
        t.Rows.Add("def", "y")
        ' col is kept so the test can reach its Editor directly instead of searching
        ' grid.Controls.
        Dim col As New DataGridTextEditColumn With {.MappingName = "A"}
        Dim grid As DataGrid = ShowGrid(t, col)
        TypeKeys(col.Editor, "z")
        ' Down in the editor commits "z" to row 0 and moves the current row to 1.
        WndProc.Invoke(col.Editor, New Object() {Message.Create(col.Editor.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)})
        Assert.Equal(1, grid.CurrentRowIndex)
        Assert.Equal("z", t.Rows(0)("A"))
        grid.FindForm.Close()
    End Sub

    <Fact>
    Public Sub ComboLeftBeforeItsListIsBound()
        Dim frm As New Form
        ' The combo has no list and no grid; entering and then leaving it must still let the focus
        ' go to other.
        Dim combo As New DataGridComboBox
        Dim other As New TextBox
        frm.Controls.AddRange(New Control() {combo, other})
        frm.Show()
        combo.Focus()
        other.Focus()
        Assert.True(other.Focused)
        frm.Close()
    End Sub
End Class
