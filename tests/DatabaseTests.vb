''' <summary>
''' Builds one SQLite ODBC data source for all tests in the class, then drives frmOpenDB, either
''' from the File menu or directly, and checks the grid it fills, the errors it reports and the
''' connections it saves. MakeDsn runs once, at the first use of the class. It writes odbc.ini with
''' the test source and a broken one, and fills table emp with three rows. Each instance points
''' ODBCINI back at that file. WhenOpen and ConnectFromMenu are shared with other test classes,
''' which use them to answer modal dialogs from a polling timer.
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' Section name in odbc.ini and the entry the tests pick in the dialog's DSN list.
    ''' </summary>
    Private Const Dsn As String = "DranelixTest"
    ''' <summary>
    ''' MakeDsn runs once, when the class is first initialized; only the path of the odbc.ini it
    ''' wrote is kept.
    ''' </summary>
    Private Shared ReadOnly OdbcIni As String = MakeDsn()

    ' unixODBC reads ODBCINI at each connect: other tests may have set their own.
    Public Sub New()
        Environment.SetEnvironmentVariable("ODBCINI", OdbcIni)
    End Sub

    ' A SQLite data source in a temp folder, named by ODBCINI before the first ODBC use; plus one
    ' whose driver does not exist.
    Private Shared Function MakeDsn() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "dranelix-db-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' Broken names a driver that is not installed, so any connect to it fails.
        IO.File.WriteAllText(IO.Path.Combine(dir, "odbc.ini"), "[" & Dsn & "]" & vbLf & "Driver=SQLite3" & vbLf & _
            "Database=" & IO.Path.Combine(dir, "test.db") & vbLf & "[Broken]" & vbLf & "Driver=NoSuchDriver" & vbLf)
        ' Set before the connection below opens, so the driver manager finds the new source.
        Environment.SetEnvironmentVariable("ODBCINI", IO.Path.Combine(dir, "odbc.ini"))
        Using cn As New Odbc.OdbcConnection("DSN=" & Dsn)
            cn.Open()
            For Each sql As String In {"CREATE TABLE emp (id INTEGER, name TEXT)", "INSERT INTO emp VALUES (1, 'Ann')", _
                                       "INSERT INTO emp VALUES (2, 'Bob')", "INSERT INTO emp VALUES (3, 'Cara')"}
                ' Three rows, ids 1 to 3 (Ann, Bob, Cara), which the assertions here and in other
                ' test classes count on.
                Call New Odbc.OdbcCommand(sql, cn).ExecuteNonQuery()
            Next
        End Using
        Return IO.Path.Combine(dir, "odbc.ini")
    End Function

    ' Once a form that matches is open (a modal dialog the code under test waits in), act on it.
    Friend Shared Sub WhenOpen(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' A Forms timer ticks on the UI thread, so it keeps firing while the code under test sits
        ' in a dialog's modal loop.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim found As Form = Nothing
                                For Each f As Form In Application.OpenForms
                                    ' Only visible forms match; if several match, the last one in
                                    ' OpenForms is taken.
                                    If f.Visible AndAlso match(f) Then found = f
                                Next
                                If found Is Nothing Then Exit Sub
                                ' Stopped before act, so act runs once even when it opens another
                                ' dialog that pumps messages and lets the timer tick again.
                                tm.Stop()
                                act(found)
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Friend Shared Sub ConnectFromMenu(ByVal main As frmMain, ByVal table As String, ByVal query As String)
        ' The handler is armed before the click, because the click blocks in the dialog until
        ' btnOk closes it.
        WhenOpen(Function(f) TypeOf f Is frmOpenDB, Sub(f)
                                                        Dim dlg As frmOpenDB = DirectCast(f, frmOpenDB)
                                                        dlg.rbODBC.Checked = True
                                                        dlg.ListBox1.SelectedItem = Dsn
                                                        ' The table name goes in txbxConnStr and the query
                                                        ' in RichTextBox1; each call fills one and leaves
                                                        ' the other empty.
                                                        dlg.txbxConnStr.Text = table
                                                        dlg.RichTextBox1.Text = query
                                                        dlg.btnOk.PerformClick()
                                                    End Sub)
        main.MenuFileConnect.PerformClick()
    End Sub

    <Fact>
    Public Sub OdbcQueryOrTableFillsTheGrid()
        Dim main As New frmMain
        ' Query path: ids 2 and 3 give two rows with Bob first, and no current table name is set.
        ConnectFromMenu(main, "", "SELECT name FROM emp WHERE id > 1 ORDER BY id")
        Dim dt As DataTable = DirectCast(main.DataGrid1.DataSource, DataTable)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Bob", dt.Rows(0)("name"))
        Assert.Equal("", main.CurTableName)
        Assert.Equal("ODBC", strConnKind)

        ' Table path: all three rows and both columns of emp, with CurTableName set to emp.
        ConnectFromMenu(main, "emp", "")
        dt = DirectCast(main.DataGrid1.DataSource, DataTable)
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal(2, dt.Columns.Count)
        Assert.Equal("emp", main.CurTableName)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub WrongDsnOrBadQueryIsReported()
        Dim dlg As New frmOpenDB
        dlg.Show()
        dlg.rbODBC.Checked = True
        ' Two failing cases: a DSN whose driver is missing, then a good DSN queried for a table
        ' that does not exist.
        For Each c As String() In {New String() {"Broken", "SELECT 1"}, New String() {Dsn, "SELECT * FROM nosuch"}}
            Dim reported As Boolean = False
            dlg.ListBox1.SelectedItem = c(0)
            dlg.RichTextBox1.Text = c(1)
            ' Re-armed for each case, because WhenOpen stops after its first match.
            WhenOpen(AddressOf IsMessageBox, Sub(f)
                                                 reported = True
                                                 f.Close()
                                             End Sub)
            dlg.btnOk.PerformClick()
            Assert.True(reported)
            ' A failure leaves ReturnCode False and keeps the dialog open for another try.
            Assert.False(dlg.ReturnCode)
            Assert.True(dlg.Visible)
        Next
        dlg.Dispose()
    End Sub

    <Fact>
    Public Sub SavedConnectionIsListedAndFillsTheFields()
        Dim dlg As New frmOpenDB
        dlg.Show()
        dlg.rbODBC.Checked = True
        dlg.ListBox1.SelectedItem = Dsn
        dlg.txbxUserName.Text = "tester"
        dlg.txbxPassword.Text = "secret"
        ' chbSaveInfo stores the connection, which frmConnections then lists as "DSN : user".
        dlg.chbSaveInfo.Checked = True
        dlg.btnOk.PerformClick()
        Assert.True(dlg.ReturnCode)
        dlg.Dispose()

        Dim listed As Boolean = False
        dlg = New frmOpenDB
        dlg.Show()
        dlg.rbODBC.Checked = True
        WhenOpen(Function(f) TypeOf f Is frmConnections, Sub(f)
                                                             Dim lb As ListBox = DirectCast(f, frmConnections).ListBox1
                                                             lb.SelectedItem = Dsn & " : tester"
                                                             listed = lb.SelectedIndex >= 0
                                                             ' OnDoubleClick is protected; invoking it acts as a
                                                             ' double click on the entry, which fills frmOpenDB's
                                                             ' fields and selects the DSN.
                                                             GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lb, {EventArgs.Empty})
                                                         End Sub)
        dlg.btnConnections.PerformClick()
        ' Deleted before the asserts run, so the saved entry is gone whether or not they pass.
        DeleteSetting("Dranelix", "Connections", Dsn & " : tester")
        Assert.True(listed)
        Assert.Equal("tester", dlg.txbxUserName.Text)
        Assert.Equal("secret", dlg.txbxPassword.Text)
        Assert.Equal(Dsn, dlg.ListBox1.SelectedItem)
        dlg.Dispose()
    End Sub
End Class
