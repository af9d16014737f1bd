''' <summary>
''' A text column edited with a TextEdit.
''' </summary>
Public Class DataGridTextEditColumn
    Inherits DataGridControlColumn

    Public Sub New()
        MyBase.New()
        Hosts(New TextEdit With {.Multiline = False, .BorderStyle = BorderStyle.None})
    End Sub
End Class
