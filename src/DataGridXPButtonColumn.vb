''' <summary>
''' A column with a button in each cell, captioned with the cell's text. A click raises
''' ButtonClick with the column, its MappingName and the caption.
''' </summary>
Public Class DataGridXPButtonColumn
    Inherits DataGridControlColumn

    Public Event ButtonClick(ByVal sender As DataGridXPButtonColumn, ByVal ColumnName As String, ByVal strCaption As String)

    Private WithEvents Button As New XPButton

    Public Sub New()
        MyBase.New()
        Hosts(Button)
    End Sub

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button.Click
        RaiseEvent ButtonClick(Me, MappingName, Button.Text)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        ControlPaint.DrawButton(g, bounds, ButtonState.Normal)
        g.DrawString(CellText(source, rowNum), DataGridTableStyle.DataGrid.Font, foreBrush, bounds, New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
    End Sub
End Class
