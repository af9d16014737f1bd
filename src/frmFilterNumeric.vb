''' <summary>
''' Lets the user edit a numeric filter held in the public Xpresn string, which the caller sets
''' before the form opens and reads after it closes. On load, an existing expression is parsed into
''' up to two operator/value pairs; the Filter button rebuilds the string from the fields. The
''' format is operator, "^|^", value, optionally followed by "^and^" and a second pair. Clear only
''' empties the fields, and Close leaves Xpresn as it was.
''' </summary>
Public Class frmFilterNumeric
    Public Xpresn As String

    Sub LoadItems(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBox1.Items.Add("=")
        ComboBox1.Items.Add("<")
        ComboBox1.Items.Add("<=")
        ComboBox1.Items.Add(">")
        ComboBox1.Items.Add(">=")
        ComboBox1.Items.Add("!=")
        ComboBox2.Items.Add("=")
        ComboBox2.Items.Add("<")
        ComboBox2.Items.Add("<=")
        ComboBox2.Items.Add(">")
        ComboBox2.Items.Add(">=")
        ComboBox2.Items.Add("!=")
        If Xpresn <> "" Then
            Dim X1pr As String
            If InStr(Xpresn, "^and^") > 0 Then
                ' Example: "<^|^10^and^>=^|^2" gives X1pr "<^|^10"; the +5 below skips the
                ' five-character "^and^" to reach ">=^|^2".
                X1pr = Mid(Xpresn, 1, InStr(Xpresn, "^and^") - 1)
            Else
                X1pr = Xpresn
            End If
            ' The +3 skips the three-character "^|^" separator, so "<^|^10" splits into "<" and
            ' "10".
            ComboBox1.Text = Mid(X1pr, 1, InStr(X1pr, "^|^") - 1)
            TextBox1.Text = Mid(X1pr, InStr(X1pr, "^|^") + 3)
            If InStr(Xpresn, "^and^") > 0 Then
                X1pr = Mid(Xpresn, InStr(Xpresn, "^and^") + 5)
                ComboBox2.Text = Mid(X1pr, 1, InStr(X1pr, "^|^") - 1)
                TextBox2.Text = Mid(X1pr, InStr(X1pr, "^|^") + 3)
            End If
        End If

    End Sub

    Private Sub ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click, btnClear.Click, btnClose.Click

        Try
            Dim btnButton As XPButton
            btnButton = CType(sender, XPButton)

            Select Case btnButton.Name
                Case "btnClose"
                    Me.Close()
                Case "btnClear"
                    ComboBox1.Text = ""
                    TextBox1.Text = ""
                    ComboBox2.Text = ""
                    TextBox2.Text = ""
                Case "btnFilter"
                    ' An incomplete first pair leaves Xpresn empty, and a second pair is kept only
                    ' when the first is complete.
                    Xpresn = ""
                    If ComboBox1.Text <> "" And TextBox1.Text <> "" Then
                        Xpresn = ComboBox1.Text & "^|^" & TextBox1.Text
                        If ComboBox2.Text <> "" And TextBox2.Text <> "" Then
                            Me.Xpresn = Xpresn & "^and^" & ComboBox2.Text & "^|^" & TextBox2.Text
                        End If
                    End If
                    Me.Close()
            End Select
        Catch ex As Exception

        End Try

    End Sub
End Class
