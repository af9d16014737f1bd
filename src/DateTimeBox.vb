Imports System.Windows.Forms

'' DateTimeBox that uses a DateTimeTextBox and DIY AM/PM indicator
'' to make a composite data entry control

''' <summary>
''' This control assumes its Parent is a DataGrid. Key handling and navigation both treat Parent as
''' one.
''' </summary>
Public Class DateTimeBox

    ''#######################################################################
    '' task module-level properties and variables

    ''  this gets set to the direction we should move if navigation keys
    ''  are pressed
    Private mNav As String

    ''  this is used to remember if the right or left arrow keys are 
    ''  on a special cursor location or if it is ok to navigate in that 
    ''  case
    Private toggle As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        AddHandler Me.Leave, AddressOf PerformNav
    End Sub

    ''#######################################################################
    '' ### task logic ###

    '' handle AM/PM click by toggling text
    Private Sub PerformAMPMClick( _
       ByVal sender As Object, _
       ByVal e As EventArgs) Handles AMPM.Click

        ' Any text other than "AM" becomes "AM".
        Me.AMPM.Text = IIf(Me.AMPM.Text = "AM", "PM", "AM")
    End Sub


    ''' <summary>
    ''' A child control's key messages pass through here before the child handles them. This method
    ''' only records the grid move in mNav. PerformNav carries out the move later. Only key-up
    ''' messages are read, so a press counts once and a typed character such as "(" (code 40, that of
    ''' Down) is no key.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean

        Try
            If Me.box.forNavigation And m.Msg = &H101 Then
                ' For key messages, WParam carries the virtual-key code, which matches the Keys
                ' values.
                Select Case m.WParam.ToInt32()
                    Case Keys.Enter
                        Me.Finalize()
                        Dim g As DataGrid = Me.Parent

                        With g.CurrentCell
                            ' Enter moves right unless this is the last visible column. For
                            ' example, with 4 visible columns, column 3 moves down instead.
                            If (.ColumnNumber + 1) <> g.VisibleColumnCount Then
                                Me.mNav = "RIGHT"
                            Else
                                Me.mNav = "DOWN"
                            End If
                        End With
                    Case Keys.Escape
                        Me.Finalize()
                        ' Clearing mNav means no move follows Escape.
                        Me.mNav = ""
                    Case Keys.PageUp
                        Dim g As DataGrid = Me.Parent

                        ' On row 0 nothing is recorded, so no move follows.
                        If g.CurrentRowIndex > 0 Then
                            Me.Finalize()
                            Me.mNav = "PGUP"
                        End If

                    Case Keys.PageDown
                        Me.Finalize()
                        Me.mNav = "PGDN"
                    Case Keys.End
                        If Me.toggle Then
                            ' should skip to end of row if cursor in correct position
                            Dim g As DataGrid = Me.Parent

                            With g.CurrentCell
                                ' End jumps only when this is not already the last column and the
                                ' caret is past the last character.
                                If Not ((.ColumnNumber + 1) = g.VisibleColumnCount) And _
                                      Me.box.SelectionStart >= Me.box.TextLength Then
                                    Me.Finalize()
                                    Me.mNav = "END"
                                End If
                            End With
                        Else
                            ' should always snap out of a weird cursor position
                            If Me.box.SelectionStart = 0 Then Me.toggle = True
                        End If

                    Case Keys.Home
                        If Me.toggle Then
                            ' should skip to first col of row if cursor in correct position
                            Dim g As DataGrid = Me.Parent

                            With g.CurrentCell
                                If .ColumnNumber > 0 And _
                                      Me.box.SelectionStart = 0 Then
                                    Me.Finalize()
                                    Me.mNav = "HOME"
                                End If
                            End With
                        Else
                            ' should always snap out of a weird cursor position
                            If Me.box.SelectionStart = 0 Then Me.toggle = True
                        End If

                    Case Keys.Left
                        ' Left and Right need two presses at the edge of the text. The first press
                        ' at the edge sets toggle. The next press moves to another cell and clears
                        ' toggle.
                        If Me.toggle Then
                            ' should skip to prev col if cursor in correct position
                            Dim g As DataGrid = Me.Parent

                            With g.CurrentCell
                                If .ColumnNumber > 0 And _
                                      Me.box.SelectionStart = 0 Then
                                    Me.Finalize()
                                    Me.mNav = "LEFT"
                                End If
                            End With

                            Me.toggle = False
                        Else
                            ' should always snap out of a weird cursor position
                            If Me.box.SelectionStart = 0 Then Me.toggle = True
                        End If

                    Case Keys.Up
                        Dim g As DataGrid = Me.Parent

                        If g.CurrentRowIndex > 0 Then
                            Me.Finalize()
                            Me.mNav = "UP"
                        End If

                    Case Keys.Right
                        If Me.toggle Then
                            ' should skip to next col if cursor in correct position
                            If Me.box.SelectionStart >= Me.box.TextLength Then
                                Me.Finalize()
                                Me.mNav = "RIGHT"
                            End If

                            Me.toggle = False
                        Else
                            ' should always snap out of a weird cursor position
                            If Me.box.SelectionStart >= Me.box.TextLength Then Me.toggle = True
                        End If

                    Case Keys.Down
                        Me.Finalize()
                        Me.mNav = "DOWN"
                End Select
            End If

            ' This is set back to True after every previewed message, whether or not a key
            ' matched.
            Me.box.forNavigation = True

        Catch ex As Exception
            ' swallow errors - I'm lazy
        End Try

        ' Returning False lets the key still reach the text box, so the caret moves and text edits
        ' as usual alongside the recorded move.
        Return False

    End Function

    Private Sub PerformNav(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If mNav <> "" Then
                Dim g As DataGrid = Me.Parent
                Dim row As Integer = g.CurrentRowIndex
                Dim col As Integer

                With g.CurrentCell
                    col = .ColumnNumber
                    Select Case Me.mNav
                        Case "PGUP"
                            ' Example: row 12 with 10 visible rows gives row 2.
                            row -= g.VisibleRowCount
                        Case "PGDN"
                            row += g.VisibleRowCount
                        Case "END"
                            col = g.VisibleColumnCount - 1
                        Case "HOME"
                            col = 0
                        Case "LEFT"
                            ' Shift+Tab lets the grid step back a column itself. This returns
                            ' early, so CurrentCell is not set here.
                            SendKeys.Send("+{TAB}")
                            mNav = ""
                            Return
                        Case "UP"
                            row -= 1
                        Case "RIGHT"
                            SendKeys.Send("{TAB}")
                            mNav = ""
                            Return
                        Case "DOWN"
                            row += 1
                    End Select
                End With

                g.CurrentCell = New DataGridCell(row, col)
                g.Refresh()

                ' Clearing mNav keeps a later call from repeating the move.
                mNav = ""
            End If

        Catch ex As Exception
            ' swallow errors - I'm lazy
        End Try

    End Sub

End Class
