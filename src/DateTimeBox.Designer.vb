Imports System.ComponentModel
Imports System.Windows.Forms

Partial Class DateTimeBox
    Inherits System.Windows.Forms.UserControl

    ''#######################################################################
    '' ### Windows IDE supporting code ###

    Private components As IContainer

    Public WithEvents box As DateTimeTextBox

    Public WithEvents AMPM As Label

    Protected Overrides Sub Dispose( _
       ByVal disposing As Boolean)

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

    '' initialize component: joins a DateTimeTextBox and a Label together
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.box = New DateTimeTextBox
        Me.AMPM = New Label

        Me.Controls.AddRange(New Control() {Me.box, Me.AMPM})

        Me.SuspendLayout()

        '' initialize DateTimeTextBox control
        Me.box.Dock = DockStyle.Fill
        Me.box.Visible = True

        '' initialize AM/PM label - width and text hardcoded for now
        Me.AMPM.Dock = DockStyle.Right
        Me.AMPM.Width = 22
        Me.AMPM.Text = "AM"
        Me.AMPM.Visible = False

        Me.ResumeLayout(False)

    End Sub

End Class
