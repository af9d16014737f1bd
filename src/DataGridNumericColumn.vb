''' <summary>
''' A number column edited with a NumericBox. The arguments are the NumericTextBox rules; 0 (or
''' Nothing) sets no minimum, maximum, number of characters (digits) or decimals.
''' </summary>
Public Class DataGridNumericColumn
    Inherits DataGridControlColumn

    Public Sub New(ByVal integerOnly As Boolean, ByVal positiveOnly As Boolean, ByVal notEmptyOnly As Boolean, ByVal minValue As Double, ByVal maxValue As Double, ByVal digits As Integer, ByVal decimalLength As Integer)
        MyBase.New()
        Dim nb As New NumericBox
        With nb.box
            .IntegerOnly = integerOnly
            .PositiveOnly = positiveOnly
            .notEmptyOnly = notEmptyOnly
            .MinValue = minValue
            .MaxValue = maxValue
            If digits > 0 Then .MaxLength = digits
            .DecimalLength = decimalLength
        End With
        Hosts(nb, nb.box)
    End Sub
End Class
