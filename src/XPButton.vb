''' <summary>
''' A Button with a tooltip text and its own image alignment type.
''' </summary>
Public Class XPButton
    Inherits System.Windows.Forms.Button

    Public Enum ImageAligns
        Left
        Center
        Right
    End Enum

    Private _ButtonTipText As String = ""
    Private _ImageAlign As ImageAligns = ImageAligns.Left
    Private tip As New ToolTip

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' A caption taller than the button's inside is left out by the base drawing: it is drawn here.
        If TextRenderer.MeasureText(Text, Font).Height > Height - 8 Then TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    Public Property ButtonTipText() As String
        Get
            Return _ButtonTipText
        End Get
        Set(ByVal Value As String)
            _ButtonTipText = Value
            tip.SetToolTip(Me, Value)
        End Set
    End Property

    Public Shadows Property ImageAlign() As ImageAligns
        Get
            Return _ImageAlign
        End Get
        Set(ByVal Value As ImageAligns)
            _ImageAlign = Value
            MyBase.ImageAlign = CType(Choose(Value + 1, ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight), ContentAlignment)
        End Set
    End Property
End Class
