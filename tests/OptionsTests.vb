' Mono's Windows Forms and its font lookup are not safe across threads: test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class OptionsTests
    Implements IDisposable

    ' The settings that the tests change are put back afterwards.
    Private ReadOnly saved As String(,) = GetAllSettings("Dranelix", "Options")

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            DeleteSetting("Dranelix", "Options")
        Catch
        End Try
        If saved IsNot Nothing Then
            For i As Integer = 0 To saved.GetUpperBound(0)
                SaveSetting("Dranelix", "Options", saved(i, 0), saved(i, 1))
            Next
        End If
        ReadOptions()
    End Sub

    ''' <summary>Runs act on the modal dialog of type T once it shows.</summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal act As Action(Of T))
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                tm.Stop()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function ShownTable() As DataTable
        Dim dt As New DataTable("items")
        dt.Columns.Add("name", GetType(String))
        dt.Columns.Add("price", GetType(Double))
        dt.Columns.Add("sold", GetType(Date))
        dt.Rows.Add("tea", 2.5, #3/4/2024#)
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
                                    f.btnOk.PerformClick()
                                End Sub)
        main.MenuToolsOptions.PerformClick()
        Dim ts As DataGridTableStyle = main.DataGrid1.TableStyles(0)
        Assert.Equal(Color.Red.ToArgb, ts.BackColor.ToArgb)
        Assert.Equal(ts.BackColor, ts.AlternatingBackColor)
        Assert.Equal("DejaVu Serif", main.DataGrid1.Font.Name)
        Assert.True(main.DataGrid1.Font.Bold)
        Assert.Equal(12, main.DataGrid1.Font.Size)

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
        Assert.False(main.DataGrid1.TableStyles(0).ReadOnly)
        OnDialog(Of frmOptions)(Sub(f)
                                    f.chbEdit.Checked = False
                                    f.btnOk.PerformClick()
                                End Sub)
        main.MenuToolsOptions.PerformClick()
        Assert.True(main.DataGrid1.ReadOnly)
        Assert.True(main.DataGrid1.TableStyles(0).ReadOnly)
    End Sub
End Class
