''' <summary>
''' Splash form that shows either the demo elements or the registration picture, depending on
''' GlobModl.restricted. It closes itself on the first Timer1 tick, on Enter, on Button1, or once
''' the purchase link has opened.
''' </summary>
Public Class frmFront

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        AddHandler MyBase.Load, AddressOf frmFront_Load
    End Sub

    Private Sub frmFront_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The demo picture and the buy link show while the program is restricted.
        PictureBoxDemo.Visible = GlobModl.restricted
        Label5.Visible = GlobModl.restricted
        Label6.Visible = GlobModl.restricted
        lnkLabel.Visible = GlobModl.restricted
        PictureBoxReg.Visible = Not GlobModl.restricted
        ' The timer starts only after visibility is set, and its first Tick closes the form, so it
        ' acts as an automatic dismissal.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Private Sub frmFront_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked
        Try
            System.Diagnostics.Process.Start("https://usd.swreg.org/cgi-bin/s.cgi?s=STORE_ID&p=PRODUCT_ID")
            ' The form closes only if Process.Start returns; if it throws, the catch shows a
            ' warning and the form stays open.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", "Dranelix", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
