''' <summary>
''' A check box column for fields that hold 1 (checked) or 0.
''' </summary>
Public Class DataGridCheckColumn
    Inherits DataGridBoolColumn

    Public Sub New()
        MyBase.New()
        TrueValue = 1
        FalseValue = 0
        AllowNull = False
    End Sub
End Class
