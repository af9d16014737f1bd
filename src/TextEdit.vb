''' <summary>
''' A RichTextBox that stores the raw WParam of each key message it processes in PreProcessKey, and
''' holds notEmptyOnly and ProblemColor as plain settings.
''' </summary>
Public Class TextEdit
    Inherits System.Windows.Forms.RichTextBox
    Private _notEmptyOnly As Boolean
    Private _ProblemColor As System.Drawing.Color
    Public Property notEmptyOnly() As Boolean
        Get
            Return _notEmptyOnly
        End Get
        Set(ByVal Value As Boolean)
            _notEmptyOnly = Value
        End Set
    End Property
    Public Property ProblemColor() As System.Drawing.Color
        Get
            Return _ProblemColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _ProblemColor = Value
        End Set
    End Property
    Public PreProcessKey As Integer

    Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean
        ' This is set before the base call, so KeyDown, KeyPress and KeyUp handlers already see
        ' it. It holds a virtual-key code for key-down messages and a character code for character
        ' messages.
        PreProcessKey = m.WParam.ToInt32()

        ' The base raises KeyDown, KeyPress and KeyUp and lets the parent preview the key.
        Return MyBase.ProcessKeyMessage(m)
    End Function
End Class
