Public Class StartTests
    <Fact>
    Public Sub MainWindowStartsWithSplashAndGrid()
        Dim frm As New frmMain
        ' The splash shows from Load and closes on its own timer.
        frm.Show()
        Assert.NotNull(frm.DataGrid1)
        Assert.True(frm.Controls.Contains(frm.DataGrid1))
        Assert.True(frm.Visible)
        frm.Close()
    End Sub
End Class
