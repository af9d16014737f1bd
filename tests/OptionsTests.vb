''' <summary>
''' Checks that the options dialog stores its choices with SaveSetting and that the main window
''' applies them to its grid: background and alternating colours, font, read-only editing and the
''' date column format, plus the open-database dialog's save box and ODBC write-back. Modal dialogs
''' are answered by a callback registered through OnDialog before the menu click that opens them,
''' since that click does not return until the dialog closes. Settings under the
''' "Dranelix"/"Options" section are shared by all tests, so the field snapshots them when the
''' instance is built and Dispose deletes the section, writes the snapshot back and calls
''' ReadOptions.
''' </summary>
Public Class OptionsTests
    Implements IDisposable

    ' The settings that the tests change are put back afterwards.
    Private ReadOnly saved As String(,) = GetAllSettings("Dranelix", "Options")

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so this runs after
    ''' every test; deleting the whole section first also drops keys a test added that were not in
    ''' the snapshot.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' DeleteSetting can throw when the section does not exist, for example when no option
            ' was ever saved; the empty Catch lets the restore go on.
            DeleteSetting("Dranelix", "Options")
        Catch
        End Try
        ' GetAllSettings returns Nothing when the section held no keys; then nothing is written
        ' back and the section stays deleted.
        If saved IsNot Nothing Then
            ' Each row of the two-column array is one setting: column 0 is the key and column 1
            ' its value.
            For i As Integer = 0 To saved.GetUpperBound(0)
                SaveSetting("Dranelix", "Options", saved(i, 0), saved(i, 1))
            Next
        End If
        ' Reloads the option values from the restored settings, so values loaded during a test do
        ' not carry over into the next test.
        ReadOptions()
    End Sub

    ''' <summary>Runs act on the modal dialog of type T once it shows.</summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
        ' The filter admits only forms of type T, so the cast in the action cannot fail.
        DatabaseTests.WhenOpen(Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T)))
    End Sub

    ''' <summary>
    ''' A one-row table with string, double and date columns, so the grid gets a date column that
    ''' the date-format option can act on.
    ''' </summary>
    Private Shared Function ShownTable() As DataTable
        Dim dt As New DataTable("items")
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("price", GetType(Double))
        dt.Columns.Add("sold", GetType(Date))
        dt.Rows.Add("tea", 2.5, #3/4/2024#)
        ' The DataSet is built only so the table gets a parent; the DataSet object itself is not
        ' kept.
        Call New DataSet(dt.TableName).Tables.Add(dt) ' as frmMain.LoadTable does
        Return dt
    End Function

    <Fact>
    Public Sub OptionsSavedWithOkAreReadBackAndAppliedToTheGrid()
        Dim main As New frmMain
        main.DataGrid1.DataSource = ShownTable()
        OnDialog(Of frmOptions)(Sub(f)
                                    f.btnBackColor.BackColor = Color.Red
                                    f.chbAlter.Checked = False
                                    ' What the font dialog leaves behind.
                                    CurrentDGFontName = "DejaVu Serif" : CurrentDGFontStyle = "Bold" : CurrentDGFontSize = "12"
                                    ' Cancel in the font dialog opened again keeps that choice.
                                    DatabaseTests.WhenOpen(Function(g) g.Text = "Font", Sub(g) g.Close())
                                    ' This click reopens the font dialog, which the handler above
                                    ' closes at once, so the font values set just before are what
                                    ' Ok saves.
                                    f.btnFont.PerformClick()
                                    f.btnOk.PerformClick()
                                End Sub)
        ' The click returns only after the callback above has confirmed the dialog, so the asserts
        ' below see options already applied.
        main.MenuToolsOptions.PerformClick()
        Dim ts As DataGridTableStyle = main.DataGrid1.TableStyles(0)
        Assert.Equal(Color.Red.ToArgb, ts.BackColor.ToArgb)
        ' With alternating rows turned off, the alternating colour is the same as the background,
        ' so all rows look alike.
        Assert.Equal(ts.BackColor, ts.AlternatingBackColor)
        Assert.Equal("DejaVu Serif", main.DataGrid1.Font.Name)
        Assert.True(main.DataGrid1.Font.Bold)
        Assert.Equal(12, main.DataGrid1.Font.Size)

        ' A new options form fills its controls from what Ok saved; the unchecked alternate box
        ' also disables the alternate colour button.
        Dim again As New frmOptions
        again.Show()
        Assert.Equal(Color.Red.ToArgb, again.btnBackColor.BackColor.ToArgb)
        Assert.False(again.chbAlter.Checked)
        Assert.False(again.btnAltBackColor.Enabled)
        again.Close()
    End Sub

    <Fact>
    Public Sub EditingOffMakesTheGridReadOnly()
        SaveSetting("Dranelix", "Options", "AllowEdit", "True")
        ReadOptions()
        Dim main As New frmMain
        main.DataGrid1.DataSource = ShownTable()
        ' Editing is checked as on before the dialog, so the read-only result below comes from the
        ' dialog and not from a leftover setting.
        Assert.False(main.DataGrid1.TableStyles(0).ReadOnly)
        OnDialog(Of frmOptions)(Sub(f)
                                    f.chbEdit.Checked = False
                                    f.btnOk.PerformClick()
                                End Sub)
        main.MenuToolsOptions.PerformClick()
        Assert.True(main.DataGrid1.ReadOnly)
        Assert.True(main.DataGrid1.TableStyles(0).ReadOnly)
    End Sub

    <Fact>
    Public Sub ApplyingOptionsLeavesNoCellEditorOnScreen()
        SaveSetting("Dranelix", "Options", "AllowEdit", "True")
        ReadOptions()
        Dim main As New frmMain
        ' Showing frmMain brings up a frmFront dialog; it is closed as soon as it shows, so Show
        ' can return.
        OnDialog(Of frmFront)(Sub(f) f.Close())
        main.Show()
        main.DataGrid1.DataSource = ShownTable()
        main.DataGrid1.CurrentCell = New DataGridCell(0, 1)
        ' Moving the current cell from column 1 back to column 0 makes the grid show its text
        ' editor on the name cell; Single requires exactly one visible TextEdit.
        main.DataGrid1.CurrentCell = New DataGridCell(0, 0)
        Dim editor As TextEdit = main.DataGrid1.Controls.OfType(Of TextEdit).Single(Function(c) c.Visible)
        ' Called directly, without the dialog, to check that applying options hides the editor
        ' that is open.
        main.ApplyOptions()
        Assert.False(editor.Visible)
        main.Close()
    End Sub

    <Fact>
    Public Sub DateFormatOptionSetsTheDateColumnStencil()
        Dim main As New frmMain
        main.DataGrid1.DataSource = ShownTable()
        OnDialog(Of frmOptions)(Sub(f)
                                    ' Validation, which hosts the date box, needs editing on.
                                    f.chbEdit.Checked = True
                                    f.chbFormat.Checked = True
                                    ' "YYYY MM DD" is expected to become the YYYYMMDD stencil and
                                    ' "-" the delimiter, as the asserts below check.
                                    f.lstbDateTime.SelectedItem = "YYYY MM DD"
                                    f.txbxDTDlmt.Text = "-"
                                    f.btnOk.PerformClick()
                                End Sub)
        main.MenuToolsOptions.PerformClick()
        Dim box As DateTimeTextBox = CType(main.DataGrid1.TableStyles(0).GridColumnStyles("sold"), DataGridDateTimeColumn).Editor
        Assert.Equal(DateTimeTextBox.Stencils.YYYYMMDD, box.Stencil)
        Assert.Equal("-", box.DelimiterChar)
    End Sub

    <Fact>
    Public Sub NeverSaveConnectionInfoHidesTheSaveBox()
        ' Shown without ShowDialog, so the Ok click runs at once and no dialog callback is needed.
        Dim opt As New frmOptions
        opt.Show()
        opt.chbConnNever.Checked = True
        opt.btnOk.PerformClick()
        Dim dlg As New frmOpenDB
        ' Checked before Show, so the asserts prove that showing the dialog also clears the box
        ' and not only hides it.
        dlg.chbSaveInfo.Checked = True
        dlg.Show()
        Assert.False(dlg.chbSaveInfo.Visible)
        Assert.False(dlg.chbSaveInfo.Checked)
        ' Never saving also drops the stored connections list.
        Assert.False(dlg.btnConnections.Visible)
        dlg.Close()
    End Sub

    <Fact>
    Public Sub EditedOdbcRowsAreWrittenBackToTheTable()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "dranelix-grid-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "odbc.ini"), "[GridTest]" & vbLf & "Driver=SQLite3" & vbLf & "Database=" & IO.Path.Combine(dir, "t.db") & vbLf)
        ' The ODBCINI variable makes unixODBC read this file, so the DSN GridTest names the SQLite
        ' database in the temporary folder.
        Environment.SetEnvironmentVariable("ODBCINI", IO.Path.Combine(dir, "odbc.ini"))
        Dim cn As New Odbc.OdbcConnection("DSN=GridTest")
        cn.Open()
        For Each sql As String In {"CREATE TABLE items (id INTEGER PRIMARY KEY, name TEXT, price REAL)", _
                                   "INSERT INTO items VALUES (1, 'tea', 2.5)", "INSERT INTO items VALUES (2, 'jam', 4)"}
            Call New Odbc.OdbcCommand(sql, cn).ExecuteNonQuery()
        Next
        SaveSetting("Dranelix", "Options", "AllowEdit", "True")
        ReadOptions()
        ' The connection kind and string make LoadTable read the table through ODBC from the same
        ' database the test writes to.
        strConnKind = "ODBC"
        strConnect = "DSN=GridTest"
        Dim main As New frmMain
        main.LoadTable("items")
        Dim dt As DataTable = main.DataGrid1.DataSource
        ' The current row of the binding is the first one (id 1); its price goes from 2.5 to 3.25.
        Dim drv As DataRowView = main.BindingContext(dt).Current
        drv.BeginEdit()
        drv("price") = 3.25
        drv.EndEdit()
        dt.Rows.Add(3, "figs", 6)
        ' Row index 1 is "jam" (id 2); with the new "figs" row (id 3), the table should end with
        ' ids 1 and 3.
        dt.Rows(1).Delete()
        ' A separate adapter reads the table back, so the asserts see only what reached the
        ' database.
        Dim da As New Odbc.OdbcDataAdapter("SELECT id, name, price FROM items ORDER BY id", cn)
        Dim saved As New DataTable
        da.Fill(saved)
        cn.Close()
        Assert.Equal(2, saved.Rows.Count)
        Assert.Equal(3.25, saved.Rows(0)("price"))
        Assert.Equal("figs", saved.Rows(1)("name"))
    End Sub
End Class
