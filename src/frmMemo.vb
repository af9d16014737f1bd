''' <summary>
''' A long text field of the main grid, edited in a window of its own (Options: Memo window).
''' </summary>
Public Class frmMemo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
End Class
