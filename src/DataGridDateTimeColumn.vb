''' <summary>
''' A date or time column edited with a DateTimeBox in the given stencil. A time stencil keeps
''' the date of the cell's value; a TimeSpan field takes the time only.
''' </summary>
Public Class DataGridDateTimeColumn
    Inherits DataGridControlColumn

    Private Shared ReadOnly Formats() As String = {"MM/dd/yyyy", "MM/dd/yy", "dd/MM/yyyy", "dd/MM/yy", "yyyy/MM/dd", "HH:mm:ss", "hh:mm:ss tt", "HH:mm", "hh:mm tt"}
    Private DTBox As New DateTimeBox
    Private Fmt As String
    Private IsTime As Boolean

    Public Sub New(Optional ByVal stencil As DateTimeTextBox.Stencils = DateTimeTextBox.Stencils.MMDDYYYY)
        MyBase.New()
        Fmt = Formats(stencil)
        IsTime = stencil >= DateTimeTextBox.Stencils.HHMMSS24
        DTBox.box.Stencil = stencil
        If IsTime Then DTBox.box.DelimiterChar = ":"
        Hosts(DTBox, DTBox.box)
        AddHandler DTBox.AMPM.TextChanged, AddressOf Entry_TextChanged
    End Sub

    ''' <summary>The format with the box's delimiter between the parts of a date.</summary>
    Private Function Pattern() As String
        Return Fmt.Replace("/", "\" & DTBox.box.DelimiterChar)
    End Function

    Protected Overrides Function FormatValue(ByVal value As Object) As String
        If TypeOf value Is TimeSpan Then value = Date.MinValue.Add(value)
        If Not TypeOf value Is Date Then Return MyBase.FormatValue(value)
        Return CDate(value).ToString(Pattern(), Globalization.CultureInfo.InvariantCulture)
    End Function

    Protected Overrides Sub ShowValue(ByVal value As Object)
        Dim text As String = FormatValue(value)
        If Fmt.EndsWith(" tt") And text <> "" Then
            DTBox.AMPM.Text = text.Substring(text.Length - 2)
            text = text.Substring(0, text.Length - 3)
        End If
        DTBox.box.Text = text
    End Sub

    Protected Overrides Function ParseText(ByVal text As String, ByVal oldValue As Object) As Object
        If text = "" Then Return DBNull.Value
        If Fmt.EndsWith(" tt") Then text &= " " & DTBox.AMPM.Text
        Dim d As Date = Date.ParseExact(text, Pattern(), Globalization.CultureInfo.InvariantCulture)
        If IsTime And PropertyDescriptor.PropertyType Is GetType(TimeSpan) Then Return d.TimeOfDay
        If IsTime And TypeOf oldValue Is Date Then Return CDate(oldValue).Date.Add(d.TimeOfDay)
        Return d
    End Function
End Class
