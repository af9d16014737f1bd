' Registration form that the caller prepares by filling curAppName, CellV, CellT, CellN and Demo
' before showing it. Button2, or Enter in TextBox1, checks the typed name against CellN with
' FuzzyMatch. On success it writes the name and NumToBull(CellV) under HKCU\Software\curAppName
' and sets GlobModl.restricted to Demo. Registered reads those two values back and applies the
' same two tests, so both need the same key path and encoding.
Imports Microsoft.Win32
Partial Public Class frmInstall
    Public curAppName, CellV, CellT, CellN As String, Demo As Boolean, formFront As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        AddHandler MyBase.Load, AddressOf frmInstall_Load
    End Sub

    Private Sub frmInstall_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Text = curAppName & " Legalization"
        Label1.Text = CellT & curAppName & "  and has become a possessor  of  the  software."
        Me.TextBox1.Select()
    End Sub
    ''' <summary>
    ''' The difference count is the length gap plus the mismatched positions within the shorter
    ''' string. It allows one difference per full five characters of the longer string, up to five:
    ''' abcdefg vs abcdefx gives 1 with length 7 &gt; 5, so True, while abc vs abx is False. Two
    ''' empty strings give 0 and match.
    ''' </summary>
    Private Function FuzzyMatch(ByVal Str1 As String, ByVal Str2 As String) As Boolean
        Dim LenStr, Rast, i As Integer
        Try
            LenStr = Len(Str1)
            If Not Len(Str1) = Len(Str2) Then
                If Len(Str1) - Len(Str2) > 0 Then
                    Rast = Len(Str1) - Len(Str2)
                Else
                    Rast = Len(Str2) - Len(Str1)
                    LenStr = Len(Str2)
                End If
            End If
            For i = 1 To IIf(Len(Str1) >= Len(Str2), Len(Str2), Len(Str1))
                If Mid(Str1, i, 1) <> Mid(Str2, i, 1) Then Rast += 1
            Next
            If Rast = 0 Then Return True
            If Rast = 1 And LenStr > 5 Then Return True
            If Rast = 2 And LenStr > 10 Then Return True
            If Rast = 3 And LenStr > 15 Then Return True
            If Rast = 4 And LenStr > 20 Then Return True
            If Rast = 5 And LenStr > 25 Then Return True
        Catch ex As Exception
        End Try
        ' Reached on any exception, on six or more differences, or when the count exceeds the
        ' length allowance.
        Return False
    End Function

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Registers only when the typed name matches the licensee name given (CellN); the name and the
    ''' version code are then stored under HKCU\Software\curAppName.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        If CellN = "" OrElse Not FuzzyMatch(Trim(TextBox1.Text), CellN) Then
            MessageBox.Show("The name does not match the licence of " & curAppName & ". The program stays unregistered.", _
                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' CreateSubKey also opens an existing key, so registering again overwrites both values.
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & curAppName)
        key.SetValue("Name", Trim(TextBox1.Text))
        key.SetValue("Code", NumToBull(CellV))
        key.Close()
        ' After a successful registration the restricted flag takes the caller's Demo value, which
        ' frmFront reads to choose what it shows.
        GlobModl.restricted = Demo
        Me.Close()
    End Sub

    ''' <summary>
    ''' True when the stored registration matches the licensee name given (CellN) and the version
    ''' code; with no licensee name given nothing is verified.
    ''' </summary>
    Public Function Registered() As Boolean
        If CellN = "" Then Return False
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\" & curAppName)
        If key Is Nothing Then Return False
        ' And evaluates both sides. A missing value defaults to an empty string, which never
        ' equals the code because NumToBull always returns text starting with 0x.
        Registered = FuzzyMatch(CStr(key.GetValue("Name", "")), CellN) And CStr(key.GetValue("Code", "")) = NumToBull(CellV)
        key.Close()
    End Function

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then Button2.PerformClick()
    End Sub
    Public Function NumToBull(ByVal str As String) As String
        ' Dots are stripped first, so version 1.0 encodes as "10", giving 0x010111 (0); any other
        ' non-digit character is skipped.
        str = Replace(str, ".", "")
        Dim num As Integer, bull As String = "", sim As String
        For num = 1 To Len(str)
            sim = Mid(str, num, 1)
            If sim = "0" Then
                bull = bull & "111"
            ElseIf sim = "1" Then
                bull = bull & "010"
            ElseIf sim = "2" Then
                bull = bull & "001"
            ElseIf sim = "3" Then
                bull = bull & "011"
            ElseIf sim = "4" Then
                bull = bull & "000"
            ElseIf sim = "5" Then
                bull = bull & "110"
            ElseIf sim = "6" Then
                bull = bull & "0l0"
            ElseIf sim = "7" Then
                bull = bull & "101"
            ElseIf sim = "8" Then
                bull = bull & "l00"
            ElseIf sim = "9" Then
                bull = bull & "100"
            End If
        Next
        Return "0x" & bull & " (0)"
    End Function

End Class
