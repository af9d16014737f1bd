Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Diagnostics

''' <summary>
''' Each test exports through the real File &gt; Convert menu and checks the written file or the
''' messages shown; dir is made fresh for each test instance, and the tests that write files delete
''' it at their end.
''' </summary>
Public Class ConvertTests
    ''' <summary>
    ''' A new GUID for each instance keeps tests and runs from sharing files.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "convtests" & Guid.NewGuid().ToString("N"))

    Private Function Table() As DataTable
        Dim tbl As New DataTable("Goods")
        tbl.Columns.Add("ROWID")
        tbl.Columns.Add("Name")
        tbl.Columns.Add("Price", GetType(Double))
        tbl.Columns.Add("Qty", GetType(Integer))
        ' The comma in "Pen, blue" and the brackets in "<Ink>" test each format's escaping; ROWID
        ' tests that the id column is left out.
        tbl.Rows.Add("AAA1", "Pen, blue", 1.5, 3)
        tbl.Rows.Add("AAA2", "<Ink>", 20, 10)
        Call New DataSet(tbl.TableName).Tables.Add(tbl) ' as frmMain.LoadTable does
        Return tbl
    End Function

    Private Function Export(ByVal tbl As DataTable, ByVal item As Integer, ByVal file As String) As String
        Dim main As New frmMain
        main.DataGrid1.DataSource = tbl
        ' Assigning to the function name sets the return value, so main can still be disposed
        ' after the export.
        Export = Export(main, item, file)
        main.Dispose()
    End Function

    ''' <summary>
    ''' File > Convert… on main: picks list item, accepts file as the save dialog does (FileOk),
    ''' closes message boxes. Returns the message boxes' texts.
    ''' </summary>
    Private Function Export(ByVal main As frmMain, ByVal item As Integer, ByVal file As String) As String
        ' Export creates dir itself, so the tests only need to delete it.
        Directory.CreateDirectory(dir)
        Dim shown As String = "", ticks As Integer
        ' The timer runs on the UI thread, so its ticks are handled while the convert dialog or a
        ' message box runs its modal loop inside PerformClick.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                ticks += 1
                For Each f As Form In Application.OpenForms
                    Dim c As frmConvert = TryCast(f, frmConvert)
                    ' Tag marks a dialog that is already filled, so later ticks leave it alone.
                    ' After 200 ticks of 100 ms, about 20 seconds, the dialog is closed so the
                    ' test cannot hang.
                    If c IsNot Nothing AndAlso (c.Tag Is Nothing Or ticks > 200) Then
                        If ticks > 200 Then c.Close() : Exit For
                        c.Tag = "picked"
                        c.ListView1.Items(item).Selected = True
                        c.dlgSave.FileName = file
                        ' FileOk is raised through the dialog's protected OnFileOk, as if the user
                        ' had accepted the file name; BeginInvoke queues it to run after this tick
                        ' returns.
                        c.BeginInvoke(Sub() GetType(FileDialog).GetMethod("OnFileOk", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c.dlgSave, {New CancelEventArgs}))
                        Exit For
                    ElseIf f.GetType().Name = "MessageBoxForm" Then
                        ' msgbox_text is a non-public field read by reflection; the texts of
                        ' successive boxes are joined without separators.
                        shown &= f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                        f.Close()
                        Exit For
                    End If
                Next
            End Sub
        t.Start()
        ' PerformClick returns only when the convert dialog has closed, so the timer is stopped
        ' after the whole export.
        main.MenuFileConvert.PerformClick()
        t.Stop()
        Return shown
    End Function

    <Fact>
    Public Sub TextCsvHtmlWriteHeaderAndRows()
        Dim txt As String = Path.Combine(dir, "a.txt"), csv As String = Path.Combine(dir, "a.csv"), htm As String = Path.Combine(dir, "a.htm")
        Dim tbl As DataTable = Table()
        ' List items 0, 1 and 2 give the text, CSV and HTML files asserted below; the later tests
        ' use item 3 for the Access case and item 4 for the Excel workbook.
        Export(tbl, 0, txt)
        Export(tbl, 1, csv)
        Export(tbl, 2, htm)
        ' Tab separated with CRLF line ends, and without the ROWID column.
        Assert.Equal("Name" & vbTab & "Price" & vbTab & "Qty" & vbCrLf & "Pen, blue" & vbTab & "1.5" & vbTab & "3" & vbCrLf & "<Ink>" & vbTab & "20" & vbTab & "10" & vbCrLf, File.ReadAllText(txt))
        ' In CSV the comma inside a value becomes a period instead of being quoted.
        Assert.Equal("Name,Price,Qty" & vbCrLf & "Pen. blue,1.5,3" & vbCrLf & "<Ink>,20,10" & vbCrLf, File.ReadAllText(csv))
        Dim h As String = File.ReadAllText(htm)
        Assert.Contains("<TR>" & vbCrLf & "<TD><B>Name</B></TD><TD><B>Price</B></TD><TD><B>Qty</B></TD></TR>" & vbCrLf, h)
        ' In HTML the header cells are bold and the brackets of <Ink> become bars.
        Assert.Contains("<TR>" & vbCrLf & "<TD>Pen, blue</TD><TD>1.5</TD><TD>3</TD></TR>" & vbCrLf & "<TR>" & vbCrLf & "<TD>|Ink|</TD><TD>20</TD><TD>10</TD></TR>" & vbCrLf & "</TABLE>", h)
        Assert.DoesNotContain("ROWID", h)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FilteredOdbcTableExportsShownRowsAndCancelShowsAllAgain()
        Dim db As New DatabaseTests ' its constructor points ODBCINI at the test data source
        Dim main As New frmMain, csv As String = Path.Combine(dir, "emp.csv")
        DatabaseTests.ConnectFromMenu(main, "emp", "")
        ' The filter keeps only the row whose name is Bob.
        FilterTests.Filter(main, Sub(f)
                                     f.DataGrid1.CurrentCell = New DataGridCell(0, 1)
                                     f.DataGrid1.Controls.OfType(Of DataGridComboBox).Single(Function(x) x.Visible).Text = "Bob"
                                 End Sub)
        ' Only the row the filter left, id 2 and Bob, is written, below the column names.
        Export(main, 1, csv)
        Assert.Equal("id,name" & vbCrLf & "2,Bob" & vbCrLf, File.ReadAllText(csv))
        ' Opening the filter again and pressing its close button drops the filter, so all three
        ' rows return.
        DatabaseTests.WhenOpen(Function(f) TypeOf f Is frmFilter, Sub(f) DirectCast(f, frmFilter).btnClose.PerformClick())
        main.MenuDataFilter.PerformClick()
        Assert.Equal(3, main.BindingContext(main.DataGrid1.DataSource).Count)
        main.Dispose()
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ExcelWorkbookReadsBackInLibreOffice()
        Dim xls As String = Path.Combine(dir, "a.xls"), tbl As DataTable = Table()
        tbl.DefaultView.Sort = "Qty DESC" ' the rows go in the grid's order
        Export(tbl, 4, xls)
        ' Text cells come back quoted, numbers bare.
        Dim p As Process = Process.Start(New ProcessStartInfo("libreoffice", "--headless --convert-to ""csv:Text - txt - csv (StarCalc):44,34,76,1,,0,true"" --outdir """ & dir & """ """ & xls & """") With {.UseShellExecute = False})
        p.WaitForExit()
        ' Sorting by Qty DESC puts <Ink> (10) before Pen, blue (3), the reverse of the table's
        ' order.
        Assert.Equal({"""Name"",""Price"",""Qty""", """<Ink>"",20,10", """Pen, blue"",1.5,3"}, File.ReadAllLines(Path.Combine(dir, "a.csv")))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ExcelOverFileThatCannotBeDeletedShowsErrorAndKeepsIt()
        Dim xls As String = Path.Combine(dir, "a.xls")
        ' Sets or clears the immutable attribute of the file.
        Dim chattr = Sub(flag As String) Process.Start(New ProcessStartInfo("chattr", flag & " """ & xls & """") With {.UseShellExecute = False}).WaitForExit()
        Directory.CreateDirectory(dir)
        File.WriteAllText(xls, "old")
        chattr("+i") ' immutable: even root cannot delete it
        ' Should the export wait for the file to go, free it after a minute so the run ends.
        Dim free As New Threading.Timer(Sub()
                                            chattr("-i")
                                            File.Delete(xls)
                                        End Sub, Nothing, 60000, -1)
        Dim shown As String = Export(Table(), 4, xls)
        ' Disposing the timer before it fires keeps the file, so the later assert still reads old.
        free.Dispose()
        chattr("-i")
        ' The only message shown is the access-denied text for the path.
        Assert.Equal("Access to the path '" & xls & "' is denied.", shown)
        Assert.Equal("old", File.ReadAllText(xls))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub AccessWithoutTemplateShowsMessageAndWritesNothing()
        Dim mdb As String = Path.Combine(dir, "a.mdb")
        ' Precondition: the install folder has no AccessXML.dll, which is the case this test
        ' covers.
        Assert.False(File.Exists(GlobModl.strInstallDir & "AccessXML.dll"))
        Assert.Equal("The 'AccessXML.dll' library does not exist!", Export(Table(), 3, mdb))
        Assert.False(File.Exists(mdb))
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>The format dialog alone: the export goes on to OleDb, which no test may reach.</summary>
    <Fact>
    Public Sub AccessFormatOkWithoutPickingTakesAccess2000()
        Dim frm As New frmAccessFormats
        DatabaseTests.WhenOpen(Function(f) TypeOf f Is frmAccessFormats, Sub(f) DirectCast(f, frmAccessFormats).btnOk.PerformClick())
        frm.ShowDialog()
        ' btnOk is pressed without a format chosen; Result is True and format holds the code "00".
        Assert.True(frm.Result)
        Assert.Equal("00", frm.format)
    End Sub
End Class
