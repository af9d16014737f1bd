' Masks typing into a text box as a date or time in one of the Stencils layouts, inserting
' delimiters and leading zeros as digits arrive. OnKeyPress sends each key to one of three
' handlers: one for times, one for YYYY/MM/DD, and one for the day-month and month-day layouts.
' Each handler rebuilds its segment counters from the current text and caret, then appends, pads
' or refuses the key. TextChanged, also run on every key-up, repairs delimiters and shows warning
' tooltips once the text reaches LenghtOfStencil. OnLostFocus reverts text that is partial or out
' of range to the value saved in OnGotFocus. LenghtOfStencil is set only in the Enter handler, so
' the other handlers depend on Enter having run first.
Option Explicit On
Public Class DateTimeTextBox
    Inherits System.Windows.Forms.TextBox
    ''' <summary>
    ''' Reset to False on every text change and on every key-up, through
    ''' DateTimeTextBox_TextChanged.
    ''' </summary>
    Public forNavigation As Boolean
    ''' <summary>
    ''' The letter order gives the field order. The handlers read fixed offsets from it: a stencil
    ''' with a four-digit year is 10 characters, a two-digit year or HHMMSS is 8, and HHMM is 5. The
    ''' 12 variants also use the parent's AMPM member.
    ''' </summary>
    Public Enum Stencils
        MMDDYYYY
        MMDDYY
        DDMMYYYY
        DDMMYY
        YYYYMMDD
        HHMMSS24
        HHMMSS12
        HHMM24
        HHMM12
    End Enum
    Public Property Stencil() As Stencils
        Get
            Return _Stencil
        End Get
        Set(ByVal Value As Stencils)
            _Stencil = Value
        End Set
    End Property
    ''' <summary>
    ''' The offset arithmetic throughout (Substring(2, 1), Insert(5, ...), and so on) treats the
    ''' delimiter as one character. The constructor trims only the initial value, and this setter
    ''' stores whatever it is given.
    ''' </summary>
    Public Property DelimiterChar() As String
        Get
            Return _DelimiterChar
        End Get
        Set(ByVal Value As String)
            _DelimiterChar = Value
        End Set
    End Property
    Public Property DefaultValue() As Object
        Get
            Return _DefaultValue
        End Get
        Set(ByVal Value As Object)
            _DefaultValue = Value
        End Set
    End Property
    Public Property ErrMessageVisible As Boolean
        Get
            Return _ErrMessageVisible
        End Get
        Set(value As Boolean)
            _ErrMessageVisible = value
        End Set
    End Property
    ''' <summary>
    ''' Read only by OnLostFocus. When True, empty text left on focus loss is also reverted to the
    ''' value saved on focus.
    ''' </summary>
    Public Property notEmptyOnly As Boolean
        Get
            Return _notEmptyOnly
        End Get
        Set(value As Boolean)
            _notEmptyOnly = value
        End Set
    End Property
    ''' <summary>
    ''' These six messages override the built-in tooltip texts when they are non-empty. Each check
    ''' tests for "" and falls back to its own English text.
    ''' </summary>
    Public ErrMessageNumericOnly As String = ""
    Public ErrMessageMaxMonths As String = ""
    Public ErrMessageMaxMinutes As String = ""
    Public ErrMessageMaxHours As String = ""
    Public ErrMessageRightDay As String = ""
    Public ErrMessageYearsStart As String = ""
    Public Property ProblemColor As System.Drawing.Color
        Get
            Return _ProblemColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _ProblemColor = value
        End Set
    End Property
    ''' <summary>
    ''' The defaults are MM/DD/YYYY with "/" as the delimiter. OnKeyPress sets an empty delimiter
    ''' back to "/" for dates or ":" for times before handling the key.
    ''' </summary>
    Private _Stencil As Stencils = Stencils.MMDDYYYY
    Private _DelimiterChar As String = "/"
    Private _DefaultValue As Object = Nothing
    Private _ErrMessageVisible As Boolean = True
    Private _notEmptyOnly As Boolean = False
    Private _ProblemColor As System.Drawing.Color = System.Drawing.Color.Empty
    ''' <summary>
    ''' Only .Text is used, as an integer: the caret position minus the index of the last delimiter
    ''' before the caret. That equals one more than the digits already typed in the current segment.
    ''' For example, "12:3" with the caret at 4 gives 4 - 2 = 2, and an empty box gives 0 - (-1) =
    ''' 1.
    ''' </summary>
    Private SplitterSeparator As structSplitter = New structSplitter(0)
    ''' <summary>
    ''' Only .Text drives the logic: it counts the delimiters before the caret, which is the index
    ''' of the segment being typed (0 is the first). The handlers also increase it as they append
    ''' delimiters within one key press.
    ''' </summary>
    Private SplitterPosisition As structSplitter = New structSplitter(0)
    ''' <summary>
    ''' Set by the Enter handler and compared by every other handler. Until the box has been entered
    ''' it stays 0, and a stencil change takes effect only at the next Enter.
    ''' </summary>
    Private LenghtOfStencil As Integer = 0
    Private LastValueBeforeExit As String = ""
    ''' <summary>
    ''' Captured in OnGotFocus. Every rejection in OnLostFocus restores this text, so a bad edit
    ''' returns to what was there when focus arrived.
    ''' </summary>
    Private LastValueB4ChangeOnFocus As String = ""
    ''' <summary>
    ''' Serves as the integer holder for the two segment counters. The key handlers read back only
    ''' its Text field.
    ''' </summary>
    Private Structure structSplitter
        Public [Text] As Integer
        Public BackColor As System.Drawing.Color
        Public ForeColor As System.Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Sub New(ByVal String1 As Integer)
            Me.Text = String1
        End Sub
    End Structure
    ''' <summary>
    ''' Returned by MakeTextClone. Callers read only its Text, to build a padded copy of the box
    ''' text before assigning it back.
    ''' </summary>
    Private Structure structButton
        Public [Text] As String
        Public BackColor As System.Drawing.Color
        Public ForeColor As System.Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Sub New(ByVal String1 As String)
            Me.Text = String1
        End Sub
    End Structure
    Sub New()
        MyBase.New()
        InitializeComponent()
        ' Cuts the delimiter to its first character, because the handlers' fixed offsets need a
        ' single-character delimiter.
        If _DelimiterChar.Length > 1 Then _DelimiterChar = Mid(_DelimiterChar, 1, 1)
        ' The two values read here are discarded. If either read throws, the base control is
        ' disposed.
        Try
            Dim dllFlag As Boolean = isDll
            Dim loadedFlag As Boolean = isLoadedFromTextEditor
        Catch ex As Exception
            MyBase.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The first test gives 10 to the four-digit-year date stencils and 8 to everything else. The
    ''' later test narrows the time stencils to 8 (with seconds) or 5 (without). Any exception,
    ''' including a failed cast of Parent, is swallowed.
    ''' </summary>
    Private Sub DateTimeTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        Try
            If _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYYYY Or _Stencil = Stencils.YYYYMMDD Then
                LenghtOfStencil = 10
            Else
                LenghtOfStencil = 8
            End If
            ' For 12-hour stencils the parent must be a DateTimeBox, because its AMPM member is
            ' shown and later toggled by key presses.
            If _Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12 Then
                Dim parnt As DateTimeBox = CType(Me.Parent, DateTimeBox)
                parnt.AMPM.Visible = True
            End If
            If _Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12 Then
                LenghtOfStencil = 8
            ElseIf _Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMM12 Then
                LenghtOfStencil = 5
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Saves the text before any edit so that OnLostFocus has a value to revert to.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        LastValueB4ChangeOnFocus = Me.Text
        MyBase.OnGotFocus(e)
    End Sub
    ''' <summary>
    ''' Runs when focus leaves. Partial text is reverted, and empty text is kept unless notEmptyOnly
    ''' is set. Out-of-range values and text that does not parse are reverted.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        Try
            ' And binds tighter than Or, so this reads as: too short AND (non-empty OR
            ' (notEmptyOnly AND empty)). Partial text is always reverted, and empty text only when
            ' notEmptyOnly is set.
            If Me.Text.Length < LenghtOfStencil And (Me.Text.Length > 0 Or _notEmptyOnly And Me.Text.Length = 0) Then
                Me.Text = LastValueB4ChangeOnFocus
                Exit Sub
            End If
            If _Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMMSS12 Or _Stencil = Stencils.HHMMSS24 Then
                ' Hours 1 to 12 pass in the 12-hour stencils and 0 to 23 in the 24-hour ones.
                If CInt(Me.Text.Substring(0, 2)) > IIf(_Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12, 12, 23) Or CInt(Me.Text.Substring(0, 2)) = 0 And (_Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12) Then
                    Me.Text = LastValueB4ChangeOnFocus
                    Exit Sub
                ElseIf CInt(Me.Text.Substring(3, 2)) > 59 Then
                    Me.Text = LastValueB4ChangeOnFocus
                    Exit Sub
                End If
            End If
            If _Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12 Then
                ' The seconds exist only in the HHMMSS stencils, at offset 6.
                If CInt(Me.Text.Substring(6, 2)) > 59 Then
                    Me.Text = LastValueB4ChangeOnFocus
                    Exit Sub
                End If
            End If
            ' The month is range-checked first at the stencil's offset (0, 3 or 5). Then day,
            ' month and year are pulled out together so ValidMonthDay can check the day against
            ' that month.
            If _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Or _Stencil = Stencils.YYYYMMDD Then
                If _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                    If CInt(Me.Text.Substring(0, 2)) > 12 Then
                        Me.Text = LastValueB4ChangeOnFocus
                        Exit Sub
                    End If
                ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Then
                    If CInt(Me.Text.Substring(3, 2)) > 12 Then
                        Me.Text = LastValueB4ChangeOnFocus
                        Exit Sub
                    End If
                ElseIf _Stencil = Stencils.YYYYMMDD Then
                    If CInt(Me.Text.Substring(5, 2)) > 12 Then
                        Me.Text = LastValueB4ChangeOnFocus
                        Exit Sub
                    End If
                End If
                ' For the two-digit-year stencils, Substring(6) yields a value below 100, which
                ' ValidMonthDay maps to 19xx or 20xx. For example, "02/29/23" becomes 2023, which
                ' is capped at 28 days, so the text reverts.
                Dim Mon, Dy, Yr As Integer
                If _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                    Mon = CInt(Me.Text.Substring(0, 2)) : Dy = CInt(Me.Text.Substring(3, 2)) : Yr = CInt(Me.Text.Substring(6))
                ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Then
                    Mon = CInt(Me.Text.Substring(3, 2)) : Dy = CInt(Me.Text.Substring(0, 2)) : Yr = CInt(Me.Text.Substring(6))
                ElseIf _Stencil = Stencils.YYYYMMDD Then
                    Mon = CInt(Me.Text.Substring(5, 2)) : Dy = CInt(Me.Text.Substring(8, 2)) : Yr = CInt(Me.Text.Substring(0, 4))
                End If
                If Not ValidMonthDay(Mon, Dy, Yr) Then
                    Me.Text = LastValueB4ChangeOnFocus
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Any parse failure, such as a non-digit at a read offset, reverts non-empty text.
            ' Empty text is left empty.
            If Me.Text.Length > 0 Then Me.Text = LastValueB4ChangeOnFocus
        Finally
            ' Sits in Finally, so the base focus-loss handling runs on every path, including each
            ' Exit Sub inside the Try above.
            MyBase.OnLostFocus(e)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the completion checks after every key release, including keys that changed nothing,
    ''' such as arrows.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        DateTimeTextBox_TextChanged(Me, e)
    End Sub
    Private Sub DateTimeTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        forNavigation = False
        Try
            ' Repair and warnings run only when the text is exactly stencil length. Shorter or
            ' longer text is ignored, and the old tooltip stays until a full-length pass clears
            ' it.
            If Me.Text.Length = LenghtOfStencil Then
                ToolTip1.SetToolTip(Me, "")
                If _Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMMSS12 Or _Stencil = Stencils.HHMMSS24 Then
                    ' Any character at a delimiter offset that is not the delimiter is
                    ' overwritten. Assigning Me.Text raises TextChanged again, and that nested run
                    ' rechecks the repaired text.
                    If Me.Text.Substring(2, 1) <> _DelimiterChar Then
                        Me.Text = Me.Text.Substring(0, 2) & _DelimiterChar & Me.Text.Substring(3)
                    End If
                End If
                If _Stencil = Stencils.HHMMSS12 Or _Stencil = Stencils.HHMMSS24 Then
                    If Me.Text.Substring(5, 1) <> _DelimiterChar Then
                        Me.Text = Me.Text.Substring(0, 5) & _DelimiterChar & Me.Text.Substring(6)
                    End If
                End If
                If _Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMMSS12 Or _Stencil = Stencils.HHMMSS24 Then
                    ' This warns while typing. It does not block the text; OnLostFocus enforces
                    ' the limit later.
                    If CInt(Me.Text.Substring(0, 2)) > IIf(_Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12, 12, 24) Then
                        ToolTip1Show(IIf(ErrMessageMaxHours = "", "Not more than " & IIf(_Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12, "12", "24") & "!", ErrMessageMaxHours))
                    End If
                    If CInt(Me.Text.Substring(3, 2)) > 59 Then
                        ToolTip1Show(IIf(ErrMessageMaxMinutes = "", "Not more than 59 minutes!", ErrMessageMaxMinutes))
                    End If
                End If
                If _Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12 Then
                    If CInt(Me.Text.Substring(6, 2)) > 59 Then
                        ' A custom ErrMessageMaxMinutes, when set, is also used for the seconds
                        ' warning.
                        ToolTip1Show(IIf(ErrMessageMaxMinutes = "", "Not more than 59 seconds!", ErrMessageMaxMinutes))
                    End If
                End If
                ' The date delimiters sit at offsets 2 and 5 for the DD/MM and MM/DD layouts, and
                ' at offsets 4 and 7 for YYYY/MM/DD.
                If _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Or _Stencil = Stencils.YYYYMMDD Then
                    If _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                        If Me.Text.Substring(2, 1) <> _DelimiterChar Then
                            Me.Text = Me.Text.Substring(0, 2) & _DelimiterChar & Me.Text.Substring(3)
                        End If
                    ElseIf _Stencil = Stencils.YYYYMMDD Then
                        If Me.Text.Substring(4, 1) <> _DelimiterChar Then
                            Me.Text = Me.Text.Substring(0, 4) & _DelimiterChar & Me.Text.Substring(5)
                        End If
                    End If
                    If _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                        If Me.Text.Substring(5, 1) <> _DelimiterChar Then
                            Me.Text = Me.Text.Substring(0, 5) & _DelimiterChar & Me.Text.Substring(6)
                        End If
                    ElseIf _Stencil = Stencils.YYYYMMDD Then
                        If Me.Text.Substring(7, 1) <> _DelimiterChar Then
                            Me.Text = Me.Text.Substring(0, 7) & _DelimiterChar & Me.Text.Substring(8)
                        End If
                    End If
                    ' An out-of-range month exits early, so the day check below never runs against
                    ' an impossible month.
                    If _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                        If CInt(Me.Text.Substring(0, 2)) > 12 Then
                            ToolTip1Show(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Then
                        If CInt(Me.Text.Substring(3, 2)) > 12 Then
                            ToolTip1Show(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    ElseIf _Stencil = Stencils.YYYYMMDD Then
                        If CInt(Me.Text.Substring(5, 2)) > 12 Then
                            ToolTip1Show(IIf(ErrMessageMaxMonths = "", "Not more than 12!", ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    End If
                    Dim Mon, Dy, Yr As Integer
                    If _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                        Mon = CInt(Me.Text.Substring(0, 2)) : Dy = CInt(Me.Text.Substring(3, 2)) : Yr = CInt(Me.Text.Substring(6))
                    ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Then
                        Mon = CInt(Me.Text.Substring(3, 2)) : Dy = CInt(Me.Text.Substring(0, 2)) : Yr = CInt(Me.Text.Substring(6))
                    ElseIf _Stencil = Stencils.YYYYMMDD Then
                        Mon = CInt(Me.Text.Substring(5, 2)) : Dy = CInt(Me.Text.Substring(8, 2)) : Yr = CInt(Me.Text.Substring(0, 4))
                    End If
                    ' The year is passed here, so February 29 is warned about only in non-leap
                    ' years.
                    If Not ValidMonthDay(Mon, Dy, Yr) Then
                        ToolTip1Show(IIf(ErrMessageRightDay = "", "Make sure this month has that day: " & Dy & "!", ErrMessageRightDay))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only the three handlers set e.Handled. An exception inside one is swallowed, and the key
    ''' then proceeds with whatever e.Handled had reached.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            If _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Or _Stencil = Stencils.YYYYMMDD Then
                ' This writes the field permanently, so later reads of DelimiterChar return the
                ' default, not "".
                If _DelimiterChar = "" Then _DelimiterChar = "/"
                If _Stencil = Stencils.YYYYMMDD Then
                    TreatAsYYYYMMDD(e)
                Else
                    TreatAsMMDDYY_OR_DDMMYY(e)
                End If
            End If
            If _Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMMSS12 Or _Stencil = Stencils.HHMMSS24 Then
                If _DelimiterChar = "" Then _DelimiterChar = ":"
                TreatAsHHMM_OR_HHMMSS(e)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies the string along with the box's colours and size into a structButton. The handlers
    ''' use only the Text of the result.
    ''' </summary>
    Private Function MakeTextClone(ByVal String1 As String) As structButton
        Dim tmpThis As structButton = New structButton(String1)
        tmpThis.Text = String1
        tmpThis.BackColor = Me.BackColor
        tmpThis.ForeColor = Me.ForeColor
        tmpThis.Enabled = True
        tmpThis.Width = Me.Width
        tmpThis.Height = Me.Height
        tmpThis.Visible = True
        Return tmpThis
    End Function
    'Time Stencil
    Private Sub TreatAsHHMM_OR_HHMMSS(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Lenght is the text length before this key. LastDotPos is the last delimiter before the
        ' caret, or -1 when there is none.
        Dim Lenght As Integer = Me.Text.Length, LastDotPos As Integer = Me.Text.Substring(0, Me.SelectionStart).LastIndexOf(_DelimiterChar)
        SplitterSeparator.Text = Me.SelectionStart - Me.Text.Substring(0, Me.SelectionStart).LastIndexOf(_DelimiterChar)
        ' Reset on every key press and then rebuilt by the counting loop below, so values left
        ' over from the previous key do not carry over.
        SplitterPosisition.Text = 0
        SplitterPosisition.BackColor = Me.BackColor
        SplitterPosisition.ForeColor = Me.ForeColor
        SplitterPosisition.Enabled = True
        SplitterPosisition.Width = Lenght
        SplitterPosisition.Height = LastDotPos
        SplitterPosisition.Visible = True
        'Count the delimiters before the caret to find the current segment.
        Dim InterimText As String = Mid(Me.Text, 1, Me.SelectionStart)
        Dim intSearchPos As Integer = 1, intWordCnt As Integer = 0
        Do
            intWordCnt = InStr(Mid$(InterimText, intSearchPos), _DelimiterChar)
            If intWordCnt > 0 Then
                SplitterPosisition.Text += 1
                intSearchPos = intSearchPos + intWordCnt
            Else
                Exit Do
            End If
        Loop
        ' Typing over a full selection starts from empty. Only the keys taken below clear it, so a
        ' refused key or the AM/PM toggle keeps the selected value.
        If Me.SelectedText = Me.Text And (Char.IsDigit(e.KeyChar) Or e.KeyChar = _DelimiterChar Or e.KeyChar = Chr(Keys.Back)) Then
            LastDotPos = -1
            SplitterSeparator.Text = 0
            SplitterPosisition.Text = 0
            Me.Text = ""
            Lenght = 0
        End If
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = _DelimiterChar Or e.KeyChar = Chr(Keys.Back) Then
            If Not e.KeyChar = Chr(Keys.Back) Then
                If Not e.KeyChar = _DelimiterChar Then
                    ' A digit into a full box is refused. In the 12-hour stencils, if the caret is
                    ' one character past a delimiter, the digit flips AM and PM first.
                    If Lenght >= LenghtOfStencil And Not Me.SelectedText = Me.Text Then
                        If LastDotPos > 1 And SplitterSeparator.Text = 2 And (_Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12) Then
                            Dim parnt As DateTimeBox = CType(Me.Parent, DateTimeBox)
                            parnt.AMPM.Text = IIf(parnt.AMPM.Text = "AM", "PM", "AM")
                        End If
                        e.Handled = True : Exit Sub
                    ElseIf Me.SelectionStart = Lenght Then
                        ' Two digits already fill a segment that is not the last one, so the
                        ' delimiter is appended before this digit is placed.
                        If SplitterSeparator.Text = 3 And SplitterPosisition.Text < 2 Then
                            If Not e.KeyChar = _DelimiterChar Then
                                SplitterPosisition.Text += 1 : Me.AppendText(_DelimiterChar)
                            End If
                        End If
                        ToolTip1.SetToolTip(Me, "")
                        Dim SegmentText As String
                        ' This branch takes a second digit in a segment, or a first hour digit
                        ' above 2 that cannot start a valid two-digit hour.
                        If SplitterSeparator.Text = 2 Or CInt(e.KeyChar.ToString) > 2 And SplitterPosisition.Text = 0 Then
                            SegmentText = IIf(LastDotPos = -1, e.KeyChar.ToString, Me.Text.Substring(LastDotPos + 1) & e.KeyChar.ToString)
                            If SplitterPosisition.Text < 2 Then
                                If Me.SelectionStart = Lenght Then
                                    ' A lone first digit is zero-padded. For example, typing 7
                                    ' into an empty HHMM24 box gives "07", and then ":" is
                                    ' appended below.
                                    If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                    Me.AppendText(e.KeyChar.ToString)
                                End If
                                If LastDotPos < 0 And Me.Text.Length < 3 Then
                                    ' Checks the two hour digits typed so far against 24 or 12,
                                    ' and checks their leading digit against 2 or 1. Either
                                    ' failure means the digits must split into hour and minutes.
                                    If (CInt(Me.Text) > IIf(_Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMM24, 24, 12) Or CInt(Me.Text.Substring(0, 1)) > IIf(_Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMM24, 2, 1)) And Me.Text.Length < 3 Then
                                        Dim tmp As structButton = MakeTextClone(Me.Text.Insert(0, "0")), Failed As Boolean
                                        Try
                                            Failed = CInt(Me.Text.Substring(1, 1)) > 5
                                        Catch ex As Exception
                                            Failed = False
                                        End Try
                                        ' For example, in HHMM24, "27" has a second digit above 5,
                                        ' so it becomes "02:07". "25" becomes "02:5", leaving the
                                        ' minutes to be finished.
                                        If CInt(Me.Text) > IIf(_Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMM24, 25, 15) And Failed Then
                                            Me.Text = tmp.Text.Insert(2, _DelimiterChar & "0")
                                            SplitterPosisition.Text += 1
                                            If _Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12 Then Me.AppendText(_DelimiterChar)
                                        Else
                                            Me.Text = tmp.Text.Insert(2, _DelimiterChar) : Me.AppendText("")
                                        End If
                                        SplitterPosisition.Text += 1
                                    Else
                                        Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                    End If
                                    e.Handled = True
                                Else
                                    ' At the minutes segment, two digits above 59 are split. For
                                    ' example, "10:7" plus 5 gives "10:75", which becomes "10:07"
                                    ' with "5" in the next position.
                                    If SplitterPosisition.Text = 1 Then
                                        If CInt(SegmentText) > 59 Then
                                            Dim tmp As structButton = MakeTextClone(Me.Text.Insert(3, "0"))
                                            If _Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12 Then
                                                Me.Text = tmp.Text.Insert(5, _DelimiterChar)
                                            ElseIf _Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMM12 Then
                                                Me.Text = tmp.Text.Insert(5, "")
                                            End If
                                            Me.AppendText("")
                                        Else
                                            If _Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12 Then
                                                Me.AppendText(_DelimiterChar)
                                            End If
                                        End If
                                        SplitterPosisition.Text += 1 : e.Handled = True
                                    End If
                                End If
                            End If
                        Else
                            ' A first minute or second digit above 5 cannot begin a valid value,
                            ' so it is padded. For example, "02:" plus 7 gives "02:07", plus a
                            ' delimiter when the seconds still follow.
                            If SplitterSeparator.Text = 1 And CInt(e.KeyChar.ToString) > 5 And SplitterPosisition.Text < 3 Then
                                If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                If SplitterPosisition.Text < 2 And (_Stencil = Stencils.HHMMSS24 Or _Stencil = Stencils.HHMMSS12) Or SplitterPosisition.Text < 1 And (_Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMM12) Then
                                    Me.AppendText(_DelimiterChar)
                                End If
                                SplitterPosisition.Text += 1 : e.Handled = True
                            Else
                                ' Refuses a third segment in HH:MM and a third digit within any
                                ' segment.
                                If SplitterPosisition.Text = 2 And (_Stencil = Stencils.HHMM24 Or _Stencil = Stencils.HHMM12) Then
                                    e.Handled = True
                                Else
                                    If SplitterSeparator.Text > 2 Then
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A delimiter typed at the start of an empty segment inserts a 0 there and
                    ' appends another delimiter. IIf evaluates both branches, and each resolves to
                    ' the whole text.
                    Dim tmp As structButton = MakeTextClone(IIf(LastDotPos = -1, Me.Text.Substring(LastDotPos + 1), Me.Text))
                    If SplitterSeparator.Text = 1 Then
                        Me.Text = tmp.Text.Insert(LastDotPos + 1, "0")
                        Me.AppendText(_DelimiterChar)
                        SplitterPosisition.Text += 1 : e.Handled = True
                    End If
                End If
                ' Blocks any key whose caret has reached the stencil length after the edits above.
                If Me.SelectionStart >= LenghtOfStencil Then e.Handled = True
            Else
                ' Backspace is left to the box. The counters adjusted here are recomputed at the
                ' start of the next key press.
                e.Handled = False
                If Lenght - LastDotPos = 1 Then
                    SplitterPosisition.Text -= 1
                    If LastDotPos > -1 Then
                        SplitterSeparator.Text = 2
                    Else
                        SplitterSeparator.Text -= 1
                    End If
                Else
                    If LastDotPos > -1 Then
                        SplitterSeparator.Text = Lenght - LastDotPos - 1
                    Else
                        SplitterSeparator.Text = Lenght - 1
                    End If
                End If
            End If
        Else
            ' In the 12-hour stencils any other non-digit toggles the parent's AM/PM text. In
            ' 24-hour stencils it is refused, with a tooltip.
            If Not Char.IsDigit(e.KeyChar) And (_Stencil = Stencils.HHMM12 Or _Stencil = Stencils.HHMMSS12) Then
                Dim parnt As DateTimeBox = CType(Me.Parent, DateTimeBox)
                parnt.AMPM.Text = IIf(parnt.AMPM.Text = "AM", "PM", "AM") : e.Handled = True
            Else
                e.Handled = True
                ToolTip1Show(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & _DelimiterChar & "' only", ErrMessageNumericOnly))
            End If
        End If
    End Sub
    'YYYY/MM/DD Stencil
    Private Sub TreatAsYYYYMMDD(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Unlike the time handler, LastDotPos here is the last delimiter in the whole text, not
        ' only in the text before the caret.
        Dim Lenght As Integer = Me.Text.Length, LastDotPos As Integer = Me.Text.LastIndexOf(_DelimiterChar)
        SplitterSeparator.Text = Me.SelectionStart - Mid(Me.Text, 1, Me.SelectionStart).LastIndexOf(_DelimiterChar)
        SplitterPosisition.Text = 0
        SplitterPosisition.BackColor = Me.BackColor
        SplitterPosisition.ForeColor = Me.ForeColor
        SplitterPosisition.Enabled = True
        SplitterPosisition.Width = Lenght
        SplitterPosisition.Height = LastDotPos
        SplitterPosisition.Visible = True
        'Count the delimiters before the caret to find the current segment.
        Dim InterimText As String = Mid(Me.Text, 1, Me.SelectionStart)
        Dim intSearchPos As Integer = 1, intWordCnt As Integer = 0
        Do
            intWordCnt = InStr(Mid$(InterimText, intSearchPos), _DelimiterChar)
            If intWordCnt > 0 Then
                SplitterPosisition.Text += 1
                intSearchPos = intSearchPos + intWordCnt
            Else
                Exit Do
            End If
        Loop
        ' Typing over a full selection starts from empty. Only the keys accepted below clear it.
        If Me.SelectedText = Me.Text And (Char.IsDigit(e.KeyChar) Or e.KeyChar = _DelimiterChar Or e.KeyChar = Chr(Keys.Back)) Then
            LastDotPos = -1
            SplitterSeparator.Text = 0
            SplitterPosisition.Text = 0
            Me.Text = ""
            Lenght = 0
        End If
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = _DelimiterChar Or e.KeyChar = Chr(Keys.Back) Then
            If Not e.KeyChar = Chr(Keys.Back) Then
                ' Full text that is not wholly selected refuses every non-Backspace key.
                If Lenght >= LenghtOfStencil And Not Me.SelectedText = Me.Text Then
                    e.Handled = True : Exit Sub
                ElseIf Me.SelectionStart = Lenght Then
                    If Not e.KeyChar = _DelimiterChar Then
                        ' A separator value of 5 means four year digits are typed (for example,
                        ' "2024" gives 4 - (-1) = 5). A value of 3 in segment 1 means two month
                        ' digits are typed. Either way the delimiter is appended first.
                        If SplitterSeparator.Text = 5 And SplitterPosisition.Text < 1 Or SplitterSeparator.Text = 3 And SplitterPosisition.Text = 1 Then
                            If Not e.KeyChar = _DelimiterChar Then
                                SplitterPosisition.Text += 1 : Me.AppendText(_DelimiterChar)
                            End If
                        End If
                        ToolTip1.SetToolTip(Me, "")
                        Dim SegmentText As String
                        ' Handles a second month or day digit, or a first digit above 1 that
                        ' cannot start a two-digit month. Both cases apply only in the month and
                        ' day segments.
                        If (SplitterSeparator.Text = 2 Or CInt(e.KeyChar.ToString) > 1) And (SplitterPosisition.Text = 1 Or SplitterPosisition.Text = 2) Then
                            SegmentText = IIf(LastDotPos = -1, e.KeyChar.ToString, Me.Text.Substring(LastDotPos + 1) & e.KeyChar.ToString)
                            ' Pads a lone first digit. For example, "2024/" plus 5 becomes
                            ' "2024/05", and the "/" appended below gives "2024/05/".
                            If (SplitterSeparator.Text = 1 Or SplitterSeparator.Text = 5) And SplitterPosisition.Text < 2 Then
                                Me.AppendText("0") : Me.AppendText(e.KeyChar.ToString)
                            Else
                                If SplitterSeparator.Text < 3 Then Me.AppendText(e.KeyChar.ToString)
                            End If
                            If LastDotPos < 0 Or LastDotPos = 4 Then
                                ' Splits a month above 12. For example, "2024/1" plus 3 gives
                                ' "2024/13", which becomes "2024/01/3". With 4 or more as the
                                ' second digit the day is padded too, so 14 gives "2024/01/04".
                                If CInt(SegmentText) > 12 Then
                                    Dim tmp As structButton = MakeTextClone(Me.Text.Insert(5, "0"))
                                    If CInt(SegmentText.Substring(1, 1)) > 3 Then
                                        Me.Text = tmp.Text.Insert(7, _DelimiterChar & "0") : SplitterPosisition.Text += 1 : Me.AppendText("")
                                    Else
                                        Me.Text = tmp.Text.Insert(7, _DelimiterChar) : SplitterPosisition.Text += 1 : Me.AppendText("")
                                    End If
                                Else
                                    Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                End If
                                e.Handled = True
                            Else
                                If SplitterPosisition.Text = 2 Then
                                    ' A first day digit above 3 cannot start a two-digit day, so
                                    ' it is zero-padded. For example, "2024/01/" plus 5 gives
                                    ' "2024/01/05".
                                    If CInt(Mid(SegmentText, 1, 1)) > 3 Then
                                        Dim tmp As structButton = MakeTextClone(Me.Text.Insert(8, "0")) : Me.Text = tmp.Text.Insert(8, "") : SplitterPosisition.Text += 1
                                    End If
                                    ' No year is passed, so February is judged against the current
                                    ' year. The Replace drops a delimiter caught in the month
                                    ' slice when the month has one digit.
                                    If Not ValidMonthDay(CInt(Replace(Me.Text.Substring(5, 2), _DelimiterChar, "", 1)), CInt(SegmentText), -1) Then
                                        ToolTip1Show(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                    Else
                                        If SplitterSeparator.Text = 2 Then
                                            SplitterPosisition.Text += 1
                                        End If
                                    End If
                                    e.Handled = True
                                Else
                                    Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1 : e.Handled = True
                                End If
                            End If
                        Else
                            ' A first month digit above 1 is padded and closed with a delimiter.
                            ' For example, "2024/" plus 3 gives "2024/03/".
                            If SplitterSeparator.Text = 1 And CInt(e.KeyChar.ToString) > 1 And (SplitterPosisition.Text = 1 Or SplitterPosisition.Text = 2) Then
                                If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                If SplitterPosisition.Text < 2 Then
                                    Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                End If
                                e.Handled = True
                            Else
                                ' Refuses a third digit once the caret is past the last delimiter.
                                If SplitterSeparator.Text > 2 And SplitterPosisition.Text = 3 Then
                                    e.Handled = True
                                ElseIf SplitterSeparator.Text = 1 And SplitterPosisition.Text = 3 Then
                                    If CInt(e.KeyChar.ToString) > 3 Then Me.AppendText("0") : Me.AppendText(e.KeyChar.ToString) : e.Handled = True
                                End If
                            End If
                        End If
                    Else
                        ' A delimiter after one to three year digits completes the year. "7"
                        ' becomes "2007". "85" becomes "1985" and "24" becomes "2024". Three
                        ' digits above 300 take a leading 1, so "998" becomes "1998", and others
                        ' take a 2.
                        If SplitterPosisition.Text = 0 And SplitterSeparator.Text > 1 And SplitterSeparator.Text < 5 Then
                            Dim tmp As structButton = MakeTextClone(IIf(LastDotPos = -1, Me.Text.Substring(LastDotPos + 1), Me.Text))
                            If SplitterSeparator.Text = 2 Then
                                Me.Text = tmp.Text.Insert(LastDotPos + 1, "200")
                            ElseIf SplitterSeparator.Text = 3 Then
                                Me.Text = tmp.Text.Insert(LastDotPos + 1, IIf(CInt(tmp.Text) > 29, "19", "20"))
                            ElseIf SplitterSeparator.Text = 4 Then
                                Me.Text = tmp.Text.Insert(LastDotPos + 1, IIf(CInt(tmp.Text) > 300, "1", "2"))
                            End If
                            Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1 : e.Handled = True
                        End If
                    End If
                End If
                If Me.SelectionStart >= LenghtOfStencil Then e.Handled = True
            End If
        Else
            e.Handled = True
            ToolTip1Show(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & _DelimiterChar & "' only", ErrMessageNumericOnly))
        End If
    End Sub
    'DD/MM/YY or MM/DD/YY Stencil
    Private Sub TreatAsMMDDYY_OR_DDMMYY(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Lenght As Integer = Me.Text.Length, LastDotPos As Integer = Me.Text.LastIndexOf(_DelimiterChar)
        ' LastDotPos covers the whole text, while this offset counts only from the last delimiter
        ' before the caret.
        SplitterSeparator.Text = Me.SelectionStart - Mid(Me.Text, 1, Me.SelectionStart).LastIndexOf(_DelimiterChar)
        SplitterPosisition.Text = 0
        SplitterPosisition.BackColor = Me.BackColor
        SplitterPosisition.ForeColor = Me.ForeColor
        SplitterPosisition.Enabled = True
        SplitterPosisition.Width = Lenght
        SplitterPosisition.Height = LastDotPos
        SplitterPosisition.Visible = True
        'Count the delimiters before the caret to find the current segment.
        Dim InterimText As String = Mid(Me.Text, 1, Me.SelectionStart)
        Dim intSearchPos As Integer = 1, intWordCnt As Integer = 0
        Do
            intWordCnt = InStr(Mid$(InterimText, intSearchPos), _DelimiterChar)
            If intWordCnt > 0 Then
                SplitterPosisition.Text += 1
                intSearchPos = intSearchPos + intWordCnt
            Else
                Exit Do
            End If
        Loop
        ' Typing over a full selection starts from empty. Only the keys accepted below clear it.
        If Me.SelectedText = Me.Text And (Char.IsDigit(e.KeyChar) Or e.KeyChar = _DelimiterChar Or e.KeyChar = Chr(Keys.Back)) Then
            LastDotPos = -1
            SplitterSeparator.Text = 0
            SplitterPosisition.Text = 0
            Me.Text = ""
            Lenght = 0
        End If
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = _DelimiterChar Or e.KeyChar = Chr(Keys.Back) Then
            If Not e.KeyChar = Chr(Keys.Back) Then
                If Lenght >= LenghtOfStencil And Not Me.SelectedText = Me.Text Then
                    e.Handled = True : Exit Sub
                ElseIf Me.SelectionStart = Lenght Then
                    If Not e.KeyChar = _DelimiterChar Then
                        ' Two digits already typed in the first or second segment mean the
                        ' delimiter is appended before this digit.
                        If SplitterSeparator.Text = 3 And SplitterPosisition.Text < 2 Then
                            If Not e.KeyChar = _DelimiterChar Then
                                SplitterPosisition.Text += 1 : Me.AppendText(_DelimiterChar)
                            End If
                        End If
                        ToolTip1.SetToolTip(Me, "")
                        Dim SegmentText As String
                        ' And binds tighter than Or. The branch takes a second digit in any
                        ' stencil, or a first month digit above 1 only in the month-first
                        ' stencils.
                        If SplitterSeparator.Text = 2 Or CInt(e.KeyChar.ToString) > 1 And SplitterPosisition.Text = 0 _
                        And (_Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY) Then
                            SegmentText = IIf(LastDotPos = -1, e.KeyChar.ToString, Me.Text.Substring(LastDotPos + 1) & e.KeyChar.ToString)
                            If SplitterPosisition.Text < 2 Then
                                If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                If LastDotPos < 0 And Me.Text.Length < 3 Then
                                    If _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                                        ' A month above 12, or a leading digit above 1, is split.
                                        ' For example, "15" becomes "01/05/" and "13" becomes
                                        ' "01/3". A lone 4 is padded to "04/".
                                        If CInt(Me.Text) > 12 Or CInt(Me.Text.Substring(0, 1)) > 1 Then
                                            Dim tmp As structButton = MakeTextClone(Me.Text.Insert(0, "0")), Failed As Boolean
                                            Try
                                                Failed = CInt(Me.Text.Substring(1, 1)) > 3
                                            Catch ex As Exception
                                                Failed = False
                                            End Try
                                            If CInt(Me.Text) > 13 And Failed Then
                                                Me.Text = tmp.Text.Insert(2, _DelimiterChar & "0") : SplitterPosisition.Text += 1 : Me.AppendText(_DelimiterChar)
                                            Else
                                                Me.Text = tmp.Text.Insert(2, _DelimiterChar) : Me.AppendText("")
                                            End If
                                            SplitterPosisition.Text += 1
                                        Else
                                            Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                        End If
                                    ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Then
                                        ' A day above 31 is split. For example, "32" becomes
                                        ' "03/2".
                                        If CInt(Me.Text) > 31 Or CInt(Me.Text.Substring(0, 1)) > 3 Then
                                            Dim tmp As structButton = MakeTextClone(Me.Text.Insert(0, "0"))
                                            Me.Text = tmp.Text.Insert(2, _DelimiterChar) : Me.AppendText("") : SplitterPosisition.Text += 1
                                        Else
                                            Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                        End If
                                    End If
                                    e.Handled = True
                                Else
                                    If SplitterPosisition.Text = 1 Then
                                        If _Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY Then
                                            ' With the month first, the completed day is checked
                                            ' against the month and the current year. For example,
                                            ' "02/30" shows the tooltip and appends no delimiter.
                                            If Not ValidMonthDay(CInt(Me.Text.Substring(0, LastDotPos)), CInt(SegmentText)) Then
                                                ToolTip1Show(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                            Else
                                                Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                            End If
                                        ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY Then
                                            ' With the day first, a month above 12 is split. For
                                            ' example, "05/13" becomes "05/01/3".
                                            If CInt(SegmentText) > 12 Then
                                                Dim tmp As structButton = MakeTextClone(Me.Text.Insert(3, "0"))
                                                Me.Text = tmp.Text.Insert(5, _DelimiterChar) : Me.AppendText("") : SplitterPosisition.Text += 1
                                            Else
                                                If Not ValidMonthDay(CInt(SegmentText), CInt(Me.Text.Substring(0, LastDotPos))) Then
                                                    ToolTip1Show(IIf(ErrMessageRightDay = "", "Make sure this month has that day", ErrMessageRightDay))
                                                Else
                                                    Me.AppendText(_DelimiterChar) : SplitterPosisition.Text += 1
                                                End If
                                            End If
                                        End If
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        Else
                            ' In the month-first stencils, a first day digit above 3 is padded and
                            ' closed. For example, "04/" plus 7 gives "04/07/".
                            If SplitterSeparator.Text = 1 And CInt(e.KeyChar.ToString) > 3 And SplitterPosisition.Text < 2 _
                            And (_Stencil = Stencils.MMDDYY Or _Stencil = Stencils.MMDDYYYY) Then
                                If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString) : Me.AppendText(_DelimiterChar)
                                SplitterPosisition.Text += 1 : e.Handled = True
                            Else
                                ' In the day-first stencils, a first day digit above 3 is padded
                                ' and closed. For example, 5 gives "05/".
                                If SplitterSeparator.Text = 1 And CInt(e.KeyChar.ToString) > 3 And SplitterPosisition.Text < 1 _
                                And (_Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY) Then
                                    If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                    Me.AppendText(e.KeyChar.ToString) : Me.AppendText(_DelimiterChar)
                                    SplitterPosisition.Text += 1 : e.Handled = True
                                Else
                                    ' In the day-first stencils, a first month digit above 1 is
                                    ' padded and closed. For example, "05/" plus 2 gives "05/02/".
                                    If SplitterSeparator.Text = 1 And CInt(e.KeyChar.ToString) > 1 And SplitterPosisition.Text = 1 _
                                    And (_Stencil = Stencils.DDMMYY Or _Stencil = Stencils.DDMMYYYY) Then
                                        If SplitterSeparator.Text = 1 Then Me.AppendText("0")
                                        Me.AppendText(e.KeyChar.ToString) : Me.AppendText(_DelimiterChar)
                                        SplitterPosisition.Text += 1 : e.Handled = True
                                    Else
                                        If _Stencil = Stencils.DDMMYYYY Or _Stencil = Stencils.MMDDYYYY Then
                                            If SplitterSeparator.Text = 1 And SplitterPosisition.Text = 2 And CInt(e.KeyChar.ToString) > 2 Then
                                                ' Only warns. The digit is not refused and still
                                                ' reaches the box.
                                                ToolTip1Show(IIf(ErrMessageYearsStart = "", "Years start with 1 or 2", ErrMessageYearsStart))
                                            End If
                                            ' A separator value of 5 means four year digits are
                                            ' already present, so a fifth is refused. The
                                            ' two-digit-year stencils stop after two digits.
                                            If SplitterSeparator.Text > 4 Then
                                                e.Handled = True
                                            End If
                                        ElseIf _Stencil = Stencils.DDMMYY Or _Stencil = Stencils.MMDDYY Then
                                            If SplitterSeparator.Text > 2 Then
                                                e.Handled = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' A delimiter typed at the start of an empty segment inserts a 0 there and
                        ' appends another delimiter.
                        Dim tmp As structButton = MakeTextClone(IIf(LastDotPos = -1, Me.Text.Substring(LastDotPos + 1), Me.Text))
                        If SplitterSeparator.Text = 1 Then
                            Me.Text = tmp.Text.Insert(LastDotPos + 1, "0")
                            Me.AppendText(_DelimiterChar)
                            SplitterPosisition.Text += 1 : e.Handled = True
                        End If
                    End If
                End If
                ' Blocks any key whose caret has reached the stencil length after the edits above.
                If Me.SelectionStart >= LenghtOfStencil Then e.Handled = True
            Else
                ' Backspace is left to the box. The counters adjusted here are recomputed at the
                ' start of the next key press.
                e.Handled = False
                If Lenght - LastDotPos = 1 Then
                    SplitterPosisition.Text -= 1
                    If LastDotPos > -1 Then
                        SplitterSeparator.Text = 2
                    Else
                        SplitterSeparator.Text -= 1
                    End If
                Else
                    If LastDotPos > -1 Then
                        SplitterSeparator.Text = Lenght - LastDotPos - 1
                    Else
                        SplitterSeparator.Text = Lenght - 1
                    End If
                End If
            End If
        Else
            e.Handled = True
            ToolTip1Show(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & _DelimiterChar & "' only", ErrMessageNumericOnly))
        End If
    End Sub
    ''' <summary>
    ''' yr = -1 means the year is unknown, so February is judged by the current year. Months outside
    ''' 1 to 12 are always invalid.
    ''' </summary>
    Public Function ValidMonthDay(ByVal mon As Integer, ByVal day As Integer, Optional ByVal yr As Integer = -1) As Boolean
        Try
            'A day of zero is never valid
            If day = 0 Then
                Return False
            End If
            'Validate month day range
            Select Case mon
                Case 1, 3, 5, 7, 8, 10, 12
                    If day > 31 Then
                        Return False
                    End If
                Case 2
                    ' Years below 100 other than -1 are two-digit years. Both IIf results are
                    ' strings, so + concatenates them. For example, 85 gives "1985" and 5 gives
                    ' "2005", and the result is then stored back into the Integer.
                    If yr < 100 Then
                        If yr = -1 Then
                            yr = System.DateTime.Now.Year
                        Else
                            yr = IIf(yr > 29, "19", "20") + Format(yr, "00")
                        End If
                    End If
                    ' yr / 4 is a Double, and CInt of it equals it only when yr is a multiple of
                    ' 4. The same test applies for 100 and 400. So 2024 gives 29, 1900 gives 28
                    ' and 2000 gives 29.
                    Dim MaxDayFeb As Integer = IIf(CInt(yr / 4) - yr / 4 = 0 And (Not CInt(yr / 100) - yr / 100 = 0 Or CInt(yr / 400) - yr / 400 = 0), 29, 28)
                    If day > MaxDayFeb Then
                        Return False
                    End If
                Case 4, 6, 9, 11
                    If day > 30 Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
            'Valid monthday found
            Return True
        Catch ex As Exception
            ' Any exception inside the check counts as a valid date.
            Return True
        End Try
    End Function
    ''' <summary>
    ''' When error messages are hidden, this still clears any tooltip left from an earlier warning.
    ''' </summary>
    Private Sub ToolTip1Show(ByVal String1 As String)
        If _ErrMessageVisible Then
            ToolTip1.SetToolTip(Me, String1)
            ' Moves the mouse pointer onto the box, one pixel in from its left edge at half its
            ' height, in screen coordinates. A box 20 pixels high puts it at (1, 10).
            System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Point(1, CInt(Me.Height / 2)))
        Else
            ToolTip1.SetToolTip(Me, "")
        End If
    End Sub
End Class
