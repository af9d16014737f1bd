''' <summary>
''' Lets the user edit a single text filter in the public Xpresn string, stored as "# ", an
''' operator, "^|^" and the value in apostrophes. On load an existing expression is parsed back into
''' the fields; the Filter button rebuilds it, or leaves it empty when either field is blank.
''' </summary>
Public Class frmFilterString
    Public Xpresn As String

    Sub LoadItems(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBox1.Items.Add("=")
        ComboBox1.Items.Add("begins with")
        ComboBox1.Items.Add("ends with")
        ComboBox1.Items.Add("contains")
        If Xpresn <> "" Then
            ' Starting at 3 skips the "# " prefix, so "# contains^|^'ab'" yields "contains".
            ComboBox1.Text = Mid(Xpresn, 3, InStr(Xpresn, "^|^") - 3)
            ' Strips the quotes added on save and undoes the doubling of apostrophes inside.
            TextBox1.Text = Replace(Mid(Xpresn, InStr(Xpresn, "^|^") + 4, Len(Xpresn) - InStr(Xpresn, "^|^") - 4), "''", "'")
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
                Case "btnFilter"
                    Xpresn = ""
                    If ComboBox1.Text <> "" And TextBox1.Text <> "" Then
                        ' Example: O'Neil is stored as 'O''Neil', the form that load reverses.
                        Me.Xpresn = "# " & ComboBox1.Text & "^|^'" & Replace(TextBox1.Text, "'", "''") & "'"
                    End If
                    Me.Close()
            End Select
        Catch ex As Exception

        End Try

    End Sub
End Class
