''' <summary>
''' The MDI child behind the table windows of frmRelations; it draws each link whose ends are set
''' (not -10) as a line between the two windows.
''' </summary>
Public Class BackGroundForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New Point(0, 0)
        Me.Size = New Size(SystemInformation.WorkingArea.Width * 2, SystemInformation.WorkingArea.Height * 2)
        ' Disabled, so a click on it never brings it in front of the table windows.
        Me.Enabled = False
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim rel As frmRelations = TryCast(Me.MdiParent, frmRelations)
        If rel Is Nothing Then Return
        For n As Integer = 1 To rel.arrRelChild.Length - 1
            If rel.arrRelXLeft(n) <> -10 And rel.arrRelYLeft(n) <> -10 And rel.arrRelXRight(n) <> -10 And rel.arrRelYRight(n) <> -10 Then
                ' From the middle of one table window (at its first size) to the middle of the other.
                e.Graphics.DrawLine(Pens.Black, rel.arrRelXLeft(n) + 80, rel.arrRelYLeft(n) + 85, rel.arrRelXRight(n) + 80, rel.arrRelYRight(n) + 85)
            End If
        Next
    End Sub
End Class
