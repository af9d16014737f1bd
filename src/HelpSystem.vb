''' <summary>
''' Shows a topic of the help file that ships with the program (Help.txt in the program folder),
''' one section per topic, headed "[topic] title".
''' </summary>
Public Class HelpSystem
    Public Sub Activate(ByVal topic As Integer)
        Dim title As String = "Dranelix Help", text As String = ""
        Try
            Dim inTopic As Boolean = False
            For Each line As String In IO.File.ReadAllLines(GlobModl.strInstallDir & "Help.txt")
                If line.StartsWith("[") Then
                    inTopic = line.StartsWith("[" & topic & "]")
                    If inTopic Then title = Trim(Mid(line, InStr(line, "]") + 1))
                ElseIf inTopic Then
                    text &= line & vbCrLf
                End If
            Next
        Catch ex As Exception
            text = ex.Message
        End Try
        If text = "" Then text = "No help for topic " & topic & "."
        MessageBox.Show(text.Trim, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
