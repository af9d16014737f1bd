''' <summary>
''' Restricts a text box to numeric input with a decimal delimiter and optional sign, decimal-place,
''' minimum and maximum rules. OnKeyPress filters each character before it reaches the text, the
''' TextChanged handler checks the value as it grows, and OnLostFocus cuts or reverts the value when
''' focus leaves. Rejections are shown in the TT tooltip through MsgInformation. Memory and
''' Memorytxt hold earlier text to fall back on.
''' </summary>
Public Class NumericTextBox

    Private pDelimiterChar As String = "."
    Private pIntegerOnly As Boolean = False
    Private pPositiveOnly As Boolean = False
    Private pNotEmptyOnly As Boolean = False
    Private pProblemColor As Color = Color.Empty
    Private pDefaultValue As Double = 0
    ''' <summary>
    ''' MinValue and MaxValue are tested as Booleans, so 0 turns each check off.
    ''' </summary>
    Private pMaxValue As Double = 0
    Private pMinValue As Double = 0
    ''' <summary>
    ''' Digits allowed after the delimiter; 0 means no limit.
    ''' </summary>
    Private pDecLen As Integer = 0
    Private pErrMessageVisible As Boolean = True
    Public ErrMessageNumericOnly As String = ""
    Public ErrMessageDigits As String = ""
    Public ErrMessageMinValue As String = ""
    Public ErrMessageMaxValue As String = ""
    Public ErrMessageIntegerOnly As String = ""
    Public ErrMessagePositiveOnly As String = ""
    ''' <summary>
    ''' Text just before a key press, saved only when a minimum or maximum is set; it is restored
    ''' when the value goes over MaxValue.
    ''' </summary>
    Dim Memory As String = ""
    ''' <summary>
    ''' Text when focus arrived; OnLostFocus restores it when a rule is broken.
    ''' </summary>
    Dim Memorytxt As String = ""

#Region " Control Description Proterties "
    Public Property DelimiterChar() As String
        Get
            Return Me.pDelimiterChar
        End Get
        Set(ByVal Value As String)
            Me.pDelimiterChar = Value
        End Set
    End Property
    Public Property IntegerOnly() As Boolean
        Get
            Return Me.pIntegerOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.pIntegerOnly = Value
        End Set
    End Property
    Public Property PositiveOnly() As Boolean
        Get
            Return Me.pPositiveOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.pPositiveOnly = Value
        End Set
    End Property
    Public Property notEmptyOnly() As Boolean
        Get
            Return Me.pNotEmptyOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.pNotEmptyOnly = Value
        End Set
    End Property
    Public Property ProblemColor() As Color
        Get
            Return Me.pProblemColor
        End Get
        Set(ByVal Value As Color)
            Me.pProblemColor = Value
        End Set
    End Property

    Public Property DefaultValue() As Double
        Get
            Return Me.pDefaultValue
        End Get
        Set(ByVal Value As Double)
            Me.pDefaultValue = Value
        End Set
    End Property
    Public Property MaxValue() As Double
        Get
            Return Me.pMaxValue
        End Get
        Set(ByVal Value As Double)
            Me.pMaxValue = Value
        End Set
    End Property
    Public Property MinValue() As Double
        Get
            Return Me.pMinValue
        End Get
        Set(ByVal Value As Double)
            Me.pMinValue = Value
        End Set
    End Property
    Public Property DecimalLength() As Integer
        Get
            Return Me.pDecLen
        End Get
        Set(ByVal Value As Integer)
            Me.pDecLen = Value
        End Set
    End Property
    Public Property ErrMessageVisible() As Boolean
        Get
            Return Me.pErrMessageVisible
        End Get
        Set(ByVal Value As Boolean)
            Me.pErrMessageVisible = Value
        End Set
    End Property

#End Region

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Runs once at construction, so a value later assigned through DelimiterChar is not cut to
        ' one character.
        If Len(Me.pDelimiterChar) > 1 Then
            Me.pDelimiterChar = Mid(Me.pDelimiterChar, 1, 1)
        End If
        Try
            Dim aaa As Boolean = Dranelix.GlobModl.CheckProdFunc
            aaa = Dranelix.GlobModl.CheckBuildFunc
        Catch ex As Exception
            Me.Dispose()
        End Try
    End Sub

    Private Structure NewPropertyDefaults
        Public Text As Integer
        Public BackColor As Color
        Public ForeColor As Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean

        Public Sub New(ByVal String1 As Integer)
            Me.Text = String1
        End Sub
    End Structure

    Private Sub NumericTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        TT.SetToolTip(Me, "")
    End Sub

    ''' <summary>
    ''' Moves the mouse pointer to the control's left edge at half its height, in screen
    ''' coordinates; for a height of 21, CInt(10.5) rounds to 10.
    ''' </summary>
    Private Sub MsgInformation(ByVal msg As String)
        If Not Me.pErrMessageVisible Then
            TT.SetToolTip(Me, "")
            Exit Sub
        End If
        TT.SetToolTip(Me, msg)
        System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Point(1, CInt(Me.Height / 2)))
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        Memorytxt = Me.Text
        MyBase.OnGotFocus(e)
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Try
            If Me.pMinValue Then
                ' Rules run in order, and the first broken one ends the method. Text that CDbl
                ' cannot read, such as an empty box or a lone minus, throws at the first rule that
                ' converts it and skips the rest.
                If CDbl(IIf(Me.pDelimiterChar = ".", Me.Text, Replace(Me.Text, Me.pDelimiterChar, "."))) < Me.pMinValue Then
                    Me.Text = Me.Memorytxt
                    Exit Sub
                End If
            End If
            If Me.pMaxValue Then
                If CDbl(IIf(Me.pDelimiterChar = ".", Me.Text, Replace(Me.Text, Me.pDelimiterChar, "."))) > Me.pMaxValue Then
                    Me.Text = Me.Memorytxt
                    Exit Sub
                End If
            End If
            If Me.pDecLen Then
                Dim finds As Integer = InStr(Me.Text, Me.pDelimiterChar)
                If finds > 0 Then
                    ' Extra decimals are cut, not reverted: for 12.3456 with two decimals, InStr
                    ' gives 3, 7 - 3 = 4 exceeds 2, and Substring(0, 5) leaves 12.34.
                    If Me.Text.Length - finds > Me.pDecLen Then
                        Me.Text = Me.Text.Substring(0, finds + Me.pDecLen)
                        Exit Sub
                    End If
                End If
            End If
            If Me.pNotEmptyOnly Then
                If CDbl(Me.Text) = 0 Then
                    Me.Text = Me.Memorytxt
                    Exit Sub
                End If
            End If
        Catch
        Finally
            ' Finally also runs after each Exit Sub, so the base handler always runs.
            MyBase.OnLostFocus(e)
        End Try
    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        NumericTextBox_KeyUp(Me, e)
        MyBase.OnKeyUp(e)
    End Sub
    ''' <summary>
    ''' Handles TextChanged and is also called from OnKeyUp, so a key that changes the text is
    ''' checked twice.
    ''' </summary>
    Private Sub NumericTextBox_KeyUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        Try
            If Me.pMinValue Then
                ' A low value only warns, and only once the text is as long as the minimum written
                ' out: with MinValue 100, typing 5 stays quiet and 050 warns.
                If CDbl(IIf(Me.pDelimiterChar = ".", Me.Text, Replace(Me.Text, Me.pDelimiterChar, "."))) < Me.pMinValue And Len(Me.Text) >= Len(CStr(Me.pMinValue)) Then
                    MsgInformation(IIf(Me.ErrMessageMinValue = "", "Min value is " & Me.pMinValue, Me.ErrMessageMinValue))
                End If
            End If
            If Me.pMaxValue Then
                If CDbl(IIf(Me.pDelimiterChar = ".", Me.Text, Replace(Me.Text, Me.pDelimiterChar, "."))) > Me.pMaxValue Then
                    ' Assigning Text raises TextChanged again, so this handler reruns on the
                    ' restored text.
                    Me.Text = Memory
                    MsgInformation(IIf(Me.ErrMessageMaxValue = "", "Max value is " & Me.pMaxValue, Me.ErrMessageMaxValue))
                End If
            End If
        Catch
        End Try
        Me.forNavigation = False
    End Sub
    ''' <summary>
    ''' Cleared on each key-up and text change; NumericBox sets it back and acts on navigation keys
    ''' only while it is set.
    ''' </summary>
    Public forNavigation As Boolean = False
    Dim ldot As NewPropertyDefaults
    Dim intDelimiterPos As NewPropertyDefaults
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            TT.SetToolTip(Me, "")
            ' Backspace skips every rule; Finally still calls the base handler.
            If e.KeyChar = ChrW(Keys.Back) Then
                e.Handled = False
                Exit Sub
            End If
            If Me.pDelimiterChar = "" Then Me.pDelimiterChar = "."
            ldot.Text = 0
            intDelimiterPos.Text = -1
            Try
                ' ldot counts the characters after the last delimiter before the caret: for 12.34
                ' with the caret at 5, LastIndexOf gives 2 and 5 - 2 - 1 = 2. With no delimiter
                ' before the caret it equals TextLength. intDelimiterPos is the 1-based position
                ' of the first delimiter, or 0.
                ldot.Text = Me.TextLength - Mid(Me.Text, 1, Me.SelectionStart).LastIndexOf(Me.pDelimiterChar) - 1
                intDelimiterPos.Text = InStr(Me.Text, Me.pDelimiterChar)
            Catch ex As Exception
                ldot.Text = -1
                intDelimiterPos.Text = 0
            End Try

            If Me.pIntegerOnly And e.KeyChar = Me.pDelimiterChar Then
                e.Handled = True
                MsgInformation(IIf(Me.ErrMessageIntegerOnly = "", "Please enter an integer value only", Me.ErrMessageIntegerOnly))
                Exit Sub
            ElseIf Me.pPositiveOnly And e.KeyChar = "-" Then
                e.Handled = True
                MsgInformation(IIf(Me.ErrMessagePositiveOnly = "", "Please enter a positive value only", Me.ErrMessagePositiveOnly))
                Exit Sub
            ElseIf Not Me.pMinValue = 0 Or Not Me.pMaxValue = 0 Then

                Memory = Me.Text
            End If

            If e.KeyChar <> Me.pDelimiterChar Then
                If Me.pDecLen And intDelimiterPos.Text > 0 Then
                    ' The caret is past the delimiter when SelectionStart reaches its 1-based
                    ' position: in 12.34 with two decimals, a digit at caret 5 is refused and one
                    ' at caret 1 is allowed.
                    If ldot.Text >= Me.pDecLen And Me.SelectionStart >= intDelimiterPos.Text Then
                        e.Handled = True
                        MsgInformation(IIf(Me.ErrMessageDigits = "", "Please enter " & Me.pDecLen & " digits after dot only", Me.ErrMessageDigits))
                        Exit Sub
                    End If
                End If

                ' True when the text does not yet start with a minus, so only one leading minus
                ' gets in.
                Dim condition As Boolean = False
                Try
                    If Me.Text = "" Then
                        condition = True
                    ElseIf Not Me.Text = "" And Not Me.Text.Substring(0, 1) = "-" Then
                        condition = True
                    Else
                        condition = False
                    End If
                Catch ex As Exception
                    condition = True
                End Try

                ' And binds tighter than Or, so any digit passes, while a minus needs caret 0 and
                ' condition; all other characters are refused.
                If Char.IsDigit(e.KeyChar) Or e.KeyChar = "-" And Me.SelectionStart = 0 And condition Then
                    e.Handled = False
                Else
                    e.Handled = True
                    MsgInformation(IIf(Me.ErrMessageNumericOnly = "", "Please enter numbers and '" & Me.pDelimiterChar & "' only", Me.ErrMessageNumericOnly))
                End If
            Else
                ' A first delimiter may leave at most DecimalLength characters after it: in 12345
                ' with two decimals, caret 2 leaves 3 and is refused, while caret 3 leaves 2 and
                ' is allowed.
                If InStr(Me.Text, Me.pDelimiterChar) = 0 Then
                    If Me.pDecLen Then
                        If (Me.TextLength - Me.SelectionStart) > Me.pDecLen Then
                            e.Handled = True
                            MsgInformation(IIf(Me.ErrMessageDigits = "", "Please enter " & Me.pDecLen & " digits after dot only", Me.ErrMessageDigits))
                            Exit Sub
                        End If
                    End If
                    e.Handled = False
                Else
                    ' A second delimiter is refused without a message.
                    e.Handled = True
                End If
            End If
        Catch
        Finally
            MyBase.OnKeyPress(e)
        End Try
    End Sub

End Class
