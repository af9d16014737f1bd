Partial Class DateTimeTextBox
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.Container = Nothing
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ResumeLayout()
    End Sub
    Private ToolTip1 As System.Windows.Forms.ToolTip
End Class
