''' <summary>
''' Loads saved connection entries from a stored settings section into a list box. Double-clicking
''' an entry splits it into a connection string, a user name and a password, then closes, and the
''' caller reads them from the public fields.
''' </summary>
Public Class frmConnections
    Inherits System.Windows.Forms.Form

    Public UserName As String
    Public Password As String
    Public ConnStr As String
    Private I As Integer

    Private sConns As String(,)
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Private Sub frmConnections_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sConns = GetAllSettings("Dranelix", "Connections")
            ' Both an empty result and any exception hide the list, leaving nothing to
            ' double-click.
            If sConns.Length = 0 Then
                Me.ListBox1.Visible = False
                Exit Sub
            Else
                ' Items go in array order, so a list index later matches the same row of sConns.
                For I = LBound(sConns, 1) To UBound(sConns, 1)
                    Me.ListBox1.Items.Add(sConns(I, 0))
                Next
            End If
        Catch ex As Exception
            Me.ListBox1.Visible = False
        End Try
    End Sub
    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        If Me.ListBox1.SelectedIndex < 0 Then Exit Sub
        ' The key is split at " : ". For "Srv : bob", InStr gives 4, so the user name is taken
        ' from position 7, giving "bob".
        Me.UserName = Mid(sConns(Me.ListBox1.SelectedIndex, 0), InStr(sConns(Me.ListBox1.SelectedIndex, 0), " : ") + 3).Trim()
        Me.Password = sConns(Me.ListBox1.SelectedIndex, 1)
        ' For the same "Srv : bob", Mid(…, 1, 4) gives "Srv ", which trims to "Srv".
        Me.ConnStr = Mid(sConns(Me.ListBox1.SelectedIndex, 0), 1, InStr(sConns(Me.ListBox1.SelectedIndex, 0), " : ")).Trim()
        Me.Close()
    End Sub
End Class
