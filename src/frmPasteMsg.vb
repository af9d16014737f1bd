Public Class frmPasteMsg
    ''' <summary>1 for Button1, 2 for Button2, 3 for Cancel (also when closed otherwise).</summary>
    Public Result As Integer = 3

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, btnCancel.Click
        Result = IIf(sender Is Button1, 1, IIf(sender Is Button2, 2, 3))
        Me.Close()
    End Sub
End Class
