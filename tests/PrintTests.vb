''' <summary>
''' Checks that Grid, built from a DataGrid and its DataTable, captures header texts, cell texts
''' with their row and column numbers and positions, and the caption, header and row colours. With
''' True as the third argument the colours come out as fixed values (white background, black text,
''' light grey alternation) whatever the table style holds. The last case checks that only rows
''' passing the view's filter appear, in the view's sort order.
''' </summary>
Public Class PrintTests
    <Fact>
    Public Sub GridHoldsHeadersCellsAndColours()
        Dim frm As New Form, dg As New DataGrid
        dg.Dock = DockStyle.Fill
        frm.Controls.Add(dg)
        frm.Show()
        Dim dt As New DataTable("Fruit")
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Qty", GetType(Integer))
        dt.Rows.Add(New Object() {"apple", 1})
        dt.Rows.Add(New Object() {"pear", 2})
        Dim ts As New DataGridTableStyle With {.MappingName = "Fruit", .HeaderBackColor = Color.Lavender, .BackColor = Color.Beige, .AlternatingBackColor = Color.Silver}
        dg.TableStyles.Add(ts)
        dg.DataSource = dt
        dg.CaptionText = "Fruit"
        dg.CaptionBackColor = Color.Navy

        ' g(c) gives the header of column c and g(r, c) the cell at row r, column c.
        Dim g As New Grid(dg, dt, False)
        Assert.Equal(2, g.Rows)
        Assert.Equal(2, g.Columns)
        Assert.Equal("Name", g(0).Text)
        Assert.Equal("Qty", g(1).Text)
        Assert.Equal("apple", g(0, 0).Text)
        Assert.Equal("2", g(1, 1).Text)
        Assert.Equal(1, g(1, 0).RowNumber)
        Assert.Equal(1, g(0, 1).ColumnNumber)
        Assert.True(g(1, 0).Y > g(0, 0).Y)
        Assert.True(g(0, 1).X > g(0, 0).X)
        Assert.Equal("Fruit", g.CaptionText)
        Assert.Equal(Color.Navy, g.CaptionBackColor)
        Assert.Equal(Color.Lavender, g.HeaderBackColor)
        Assert.Equal(Color.Beige, g.BackColor)
        Assert.Equal(Color.Silver, g.AlternatingBackColor)

        dg.TableStyles.Clear()
        dg.TableStyles.Add(ts)
        g = New Grid(dg, dt, True)
        Assert.Equal("pear", g(1, 0).Text)
        Assert.Equal(Color.GhostWhite, g.CaptionBackColor)
        Assert.Equal(Color.FloralWhite, g.HeaderBackColor)
        Assert.Equal(Color.White, g.BackColor)
        Assert.Equal(Color.Black, g.ForeColor)
        Assert.Equal(Color.LightGray, g.AlternatingBackColor)

        ' Only the rows that the grid shows, in the order that it shows them.
        dt.Rows.Add(New Object() {"fig", 3})
        ' With "fig" (3) added, the filter drops "apple" (1) and the sort by Name puts "fig"
        ' before "pear", so row 0 is "fig" and row 1, column 1 is "2".
        dt.DefaultView.RowFilter = "Qty > 1"
        dt.DefaultView.Sort = "Name"
        dg.TableStyles.Clear()
        dg.TableStyles.Add(ts)
        g = New Grid(dg, dt, False)
        Assert.Equal(2, g.Rows)
        Assert.Equal("fig", g(0, 0).Text)
        Assert.Equal("2", g(1, 1).Text)
        frm.Close()
    End Sub
End Class
