Public Class RegistrationTests
    ''' <summary>
    ''' No licensee name is given (there is no licence), so every name is refused with a message.
    ''' </summary>
    <Fact>
    Public Sub OkRefusesEveryNameAndTheProgramStaysRestricted()
        Dim frm As New frmInstall
        frm.curAppName = "Dranelix"
        frm.CellV = "1.0"
        frm.Show()
        ' The refusal's message box carries the form's title (other tests' windows may be open too).
        Dim refused As Integer = 0
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f IsNot frm And f.Text = frm.Text Then
                                            refused += 1
                                            f.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        closer.Start()
        For Each name As String In New String() {"", "John Smith"}
            frm.TextBox1.Text = name
            frm.Button2.PerformClick()
        Next
        closer.Stop()
        Assert.Equal(2, refused)
        Assert.True(frm.Visible)
        Assert.True(GlobModl.restricted)
        Assert.False(frm.Registered())
        frm.Close()
    End Sub

    <Fact>
    Public Sub NumToBullGivesTheVersionCode()
        Assert.Equal("0x010111 (0)", New frmInstall().NumToBull("1.0"))
    End Sub
End Class
