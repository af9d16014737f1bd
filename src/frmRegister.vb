''' <summary>
''' Shown in place of a feature that is for registered users only.
''' </summary>
Public Class frmRegister
    ''' <summary>
    ''' curAppName is read only at Load, so it must be set before the form is shown; if it is unset,
    ''' the title, label and link show no name.
    ''' </summary>
    Public curAppName, frmNumber As String, frmHeight As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Load is wired here rather than with Handles; frmRegister_Load fills the texts after the
        ' designer has built Label1 and lnkLabel.
        AddHandler MyBase.Load, AddressOf frmRegister_Load
    End Sub

    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Text = curAppName
        Label1.Text = "This feature is available to registered users of " & curAppName & " only."
        lnkLabel.Text = "Buy " & curAppName
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        Try
            ' Any failure to start the link's handler, not only a network one, ends in the same
            ' warning.
            System.Diagnostics.Process.Start("https://usd.swreg.org/cgi-bin/s.cgi?s=STORE_ID&p=PRODUCT_ID")
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", curAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A temporary main form is built only to run its ShowInstall, then disposed before this
        ' dialog closes.
        Dim frm As New frmMain
        frm.ShowInstall()
        frm.Dispose()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
