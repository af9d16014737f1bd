''' <summary>
''' Shows a dialog with radio buttons for four format choices and hands the result back through
''' public fields once it closes. The caller reads Result to learn whether OK was pressed and Format
''' for a two-character code, "95", "97", "00" or "03".
''' </summary>
Public Class frmAccessFormats
    Inherits System.Windows.Forms.Form
    Public Result As Boolean
    Public format As String
#Region " Windows Form Designer generated code "


#End Region

    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click, btnCancel.Click
        ' Only OK sets Result to True, so Cancel leaves it False. Format keeps its earlier value
        ' if no button is checked.
        If sender.name = "btnOk" Then
            Me.Result = True
            If Me.r95.Checked Then
                Me.Format = "95"
            ElseIf Me.r97.Checked Then
                Me.Format = "97"
            ElseIf Me.r2000.Checked Then
                Me.Format = "00"
            ElseIf Me.r2003.Checked Then
                Me.Format = "03"
            End If
        End If

        Me.Close()
    End Sub

    Private Sub frmAccessFormats_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Preselecting r2000 means pressing OK at once yields Format "00".
        Me.r2000.Checked = True
    End Sub

End Class
