Partial Class NumericBox
Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        ' 
        ' box
        ' 
        Me.box = New Dranelix.NumericTextBox
        Me.box.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.box})
        Me.SuspendLayout()
        Me.box.Dock = System.Windows.Forms.DockStyle.Fill
        Me.box.Visible = True
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents box As Dranelix.NumericTextBox
End Class
