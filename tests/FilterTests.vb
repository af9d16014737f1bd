''' <summary>
''' Opens Data &gt; Filter… on a main form that holds a five-row fruit table. Each test checks the
''' condition string the dialog builds and the number of rows left in the grid. Filter answers the
''' modal dialog through DatabaseTests.WhenOpen, runs setUp on it and presses Set Filter. Build does
''' the same one level deeper, for the per-column builder dialog opened from a cell's button. Rows
''' counts through the grid's binding, so it sees the filter. Within a test, each filter replaces
''' the previous one on the same main form.
''' </summary>
Public Class FilterTests
    Private Shared Function NewMain() As frmMain
        ' Five rows chosen so that each filter below keeps a known subset: two apples at different
        ' prices, two rows priced 2.25, and dates both inside and outside the first half of 2022.
        Dim t As New DataTable("fruit")
        t.Columns.Add("Name", GetType(String))
        t.Columns.Add("Price", GetType(Double))
        t.Columns.Add("Day", GetType(Date))
        t.Rows.Add("apple", 2.25, #1/5/2022#)
        t.Rows.Add("apple", 1.5, #3/1/2023#)
        t.Rows.Add("pear", 2.25, #6/30/2022#)
        t.Rows.Add("grape", 0.5, #12/31/2021#)
        t.Rows.Add("pineapple", 2.5, #7/4/2022#)
        Dim main As New frmMain
        ' CurTableName is set by hand; the dialog shows it in its caption as "Filter fruit".
        main.DataGrid1.DataSource = t
        main.CurTableName = "fruit"
        Return main
    End Function

    ''' <summary>Data > Filter… with setUp done in the dialog before Set Filter; gives the dialog.</summary>
    Friend Shared Function Filter(ByVal main As frmMain, ByVal setUp As Action(Of frmFilter)) As frmFilter
        Dim dlg As frmFilter = Nothing
        DatabaseTests.WhenOpen(Function(f) TypeOf f Is frmFilter, Sub(f)
                                                                      dlg = DirectCast(f, frmFilter)
                                                                      setUp(dlg)
                                                                      dlg.btnFilter.Focus() ' as a click on it does
                                                                      dlg.btnFilter.PerformClick()
                                                                  End Sub)
        ' PerformClick returns once the dialog closes; by then the timer has set dlg, which stays
        ' Nothing if the dialog never opened.
        main.MenuDataFilter.PerformClick()
        Return dlg
    End Function

    ''' <summary>Opens the builder of column col (its "..." or date button) and fills it.</summary>
    Private Shared Sub Build(Of T As Form)(ByVal dlg As frmFilter, ByVal col As Integer, ByVal fill As Action(Of T))
        ' Armed before the button click, which blocks in the builder dialog until fill presses
        ' that dialog's own button.
        DatabaseTests.WhenOpen(Function(f) TypeOf f Is T, Sub(f) fill(DirectCast(f, T)))
        dlg.DataGrid1.CurrentCell = New DataGridCell(0, col)
        ' The grid shows only the current column's button, so the single visible one belongs to
        ' col.
        dlg.DataGrid1.Controls.OfType(Of Button).Single(Function(b) b.Visible).PerformClick()
    End Sub

    Private Shared Function Rows(ByVal main As frmMain) As Integer
        ' Counts rows through the binding, which sees the filtered view; the DataTable's own
        ' Rows.Count would stay 5.
        Return main.BindingContext(main.DataGrid1.DataSource).Count
    End Function

    <Fact>
    Public Sub ValuesChosenForTextAndNumberKeepMatchingRows()
        Dim main As frmMain = NewMain()
        Dim dlg As frmFilter = Filter(main, Sub(f)
                                                Dim values() As String = {"apple", "2.25"}
                                                For i As Integer = 0 To 1
                                                    f.DataGrid1.CurrentCell = New DataGridCell(0, i)
                                                    Dim box As DataGridComboBox = f.DataGrid1.Controls.OfType(Of DataGridComboBox).Single(Function(x) x.Visible)
                                                    box.SelectedIndex = box.FindStringExact(values(i)) ' as a click on the list does; apple is its first value
                                                Next
                                            End Sub)
        ' Only apple priced 2.25 matches both conditions, giving 1 row; the text value is quoted
        ' and the number left bare.
        Assert.Equal("Name = 'apple' and Price = 2.25", dlg.strCondition)
        Assert.True(dlg.Filtered)
        Assert.Equal("Filter fruit", dlg.Text)
        Assert.Equal(1, Rows(main))
        ' A value with an apostrophe keeps it.
        DirectCast(main.DataGrid1.DataSource, DataTable).Rows.Add("cox's", 3.0, #1/1/2020#)
        dlg = Filter(main, Sub(f)
                               f.DataGrid1.CurrentCell = New DataGridCell(0, 0)
                               Dim box As DataGridComboBox = f.DataGrid1.Controls.OfType(Of DataGridComboBox).Single(Function(x) x.Visible)
                               box.SelectedIndex = box.FindStringExact("cox's")
                           End Sub)
        ' The apostrophe is doubled inside the quotes, as DataView filter syntax requires; only
        ' cox's matches.
        Assert.Equal("Name = 'cox''s'", dlg.strCondition)
        Assert.Equal(1, Rows(main))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub BuildersNarrowRowsAndEmptyFilterShowsAll()
        Dim main As frmMain = NewMain()
        ' 1 < Price < 3 drops grape at 0.5 and leaves 4 rows.
        Filter(main, Sub(f) Build(Of frmFilterNumeric)(f, 1, Sub(b)
                                                                 b.ComboBox1.Text = ">"
                                                                 b.TextBox1.Text = "1"
                                                                 b.ComboBox2.Text = "<"
                                                                 b.TextBox2.Text = "3"
                                                                 b.btnFilter.PerformClick()
                                                             End Sub))
        Assert.Equal(4, Rows(main))
        ' "contains pp" keeps apple, apple and pineapple.
        Filter(main, Sub(f) Build(Of frmFilterString)(f, 0, Sub(b)
                                                                b.ComboBox1.Text = "contains"
                                                                b.TextBox1.Text = "pp"
                                                                b.btnFilter.PerformClick()
                                                            End Sub))
        Assert.Equal(3, Rows(main))
        ' This condition replaces the earlier ones: strCondition holds only Day. Apple of 1/5/2022
        ' and pear of 6/30/2022 remain, while pineapple of 7/4/2022 falls past the upper bound.
        Dim dlg As frmFilter = Filter(main, Sub(f) Build(Of frmFilterDate)(f, 2, Sub(b)
                                                                                   b.ComboBox1.Text = ">="
                                                                                   b.TextBox1.Text = "01/01/2022"
                                                                                   b.ComboBox2.Text = "<"
                                                                                   b.TextBox2.Text = "07/01/2022"
                                                                                   b.btnFilter.PerformClick()
                                                                               End Sub))
        Assert.Equal("Day>= '01/01/2022' and Day < '07/01/2022'", dlg.strCondition)
        Assert.Equal(2, Rows(main))
        ' Set Filter with nothing chosen clears Filtered and brings back all 5 rows.
        dlg = Filter(main, Sub(f)
                           End Sub)
        Assert.False(dlg.Filtered)
        Assert.Equal(5, Rows(main))
        main.Dispose()
    End Sub
End Class
