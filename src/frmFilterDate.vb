''' <summary>
''' A dialog that edits a date filter held as text in Xpresn: one or two conditions, each an
''' operator, the "^|^" separator and a single-quoted value, joined by "^and^". On load an existing
''' Xpresn is split back into the operator combo boxes and value text boxes. The filter button
''' rebuilds Xpresn from them and closes, so the same field carries the filter in and out.
''' </summary>
Public Class frmFilterDate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For example "&lt;=^|^'a'^and^&gt;^|^'b'" fills both rows; an empty string leaves the boxes
    ''' blank.
    ''' </summary>
    Public Xpresn As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmFilterDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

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
            Dim lookIT As String
            If InStr(Xpresn, "^and^") > 0 Then
                lookIT = Mid(Xpresn, 1, InStr(Xpresn, "^and^") - 1)
            Else
                lookIT = Xpresn
            End If
            ' Each part must contain "^|^"; text before it is the operator, and text after its
            ' three characters, quotes removed, is the value.
            ComboBox1.Text = Mid(lookIT, 1, InStr(lookIT, "^|^") - 1)
            'this covers instances where the user re enters the value
            TextBox1.Text = Replace(Mid(lookIT, InStr(lookIT, "^|^") + 3), "'", "")
            If InStr(Xpresn, "^and^") > 0 Then
                ' Adding 5 skips the "^and^" separator.
                lookIT = Mid(Xpresn, InStr(Xpresn, "^and^") + 5)
                ComboBox2.Text = Mid(lookIT, 1, InStr(lookIT, "^|^") - 1)
                'this covers instances where the user re enters the value
                TextBox2.Text = Replace(Mid(lookIT, InStr(lookIT, "^|^") + 3), "'", "")
            End If
        End If
    End Sub

#End Region

    Private Sub ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click, btnClose.Click, btnFilter.Click
        Try
            ' Any exception in this handler is caught and ignored, leaving the form as it was.
            Dim btn As XPButton = sender
            Select Case btn.Name
                Case "btnClose"
                    Me.Close()
                Case "btnClear"
                    ComboBox1.Text = ""
                    TextBox1.Text = ""
                    ComboBox2.Text = ""
                    TextBox2.Text = ""
                Case "btnFilter"
                    ' Xpresn is cleared first, so an incomplete first row closes with no filter,
                    ' and the second row is kept only when the first is complete.
                    Xpresn = ""
                    If ComboBox1.Text <> "" AndAlso TextBox1.Text <> "" Then
                        Xpresn = ComboBox1.Text & "^|^" & "'" & TextBox1.Text & "'"
                        If ComboBox2.Text <> "" AndAlso TextBox2.Text <> "" Then
                            Xpresn = Xpresn & "^and^" & ComboBox2.Text & "^|^" & "'" & TextBox2.Text & "'"
                        End If
                    End If
                    Me.Close()
            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
