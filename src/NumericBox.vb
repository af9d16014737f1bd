''' <summary>
''' Hosts a NumericTextBox named box as an in-place editor inside a DataGrid, which is its Parent,
''' and turns navigation keys into cell moves. ProcessKeyPreview records a direction code in
''' Navigate on key-up while box.forNavigation is set. FinishEdit carries out that move when the
''' control's Leave event fires, then clears Navigate. A recorded direction therefore takes effect
''' only at the next Leave.
''' </summary>
Public Class NumericBox

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' The results of these two checks are discarded; if either throws, the control disposes
        ' itself.
        Try
            Dim aaa As Boolean = Dranelix.GlobModl.CheckProdFunc
            aaa = Dranelix.GlobModl.CheckBuildFunc
        Catch ex As Exception
            Me.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Pending direction for FinishEdit; an empty string means Leave moves nothing.
    ''' </summary>
    Dim Navigate As String = ""
    ''' <summary>
    ''' Arms the two-press moves for End, Home, Left and Right: one key-up sets it and a later one
    ''' navigates.
    ''' </summary>
    Dim firstKey As Boolean = False

    ''' <summary>
    ''' Keys are acted on at key-up only, while forNavigation is set. The inner box clears it on each
    ''' key-up and text change, and it is set again below. Returning False lets every key still reach
    ''' the box.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        Try
            ' Case True needs both the flag and a key-up message; WParam carries the virtual-key
            ' code matched against Keys.
            Select Case Me.box.forNavigation And m.Msg = &H101
                Case True
                    Select Case m.WParam.ToInt32
                        ' With VisibleColumnCount 4, Enter in column 2 records RIGHT, and in
                        ' column 3, the last, records DOWN.
                        Case Keys.Enter
                            Me.Finalize()
                            Dim grid As DataGrid = Me.Parent
                            Dim cell As DataGridCell = grid.CurrentCell
                            If cell.ColumnNumber + 1 <> grid.VisibleColumnCount Then
                                Navigate = "RIGHT"
                            Else
                                Navigate = "DOWN"
                            End If
                        ' Clearing Navigate means the next Leave keeps the current cell.
                        Case Keys.Escape
                            Me.Finalize()
                            Navigate = ""
                        ' PageUp and Up are recorded only below row 0; PageDown and Down are
                        ' recorded on any row.
                        Case Keys.PageUp
                            Dim grid As DataGrid = Me.Parent
                            If grid.CurrentRowIndex > 0 Then
                                Me.Finalize()
                                Navigate = "PGUP"
                            End If
                        Case Keys.PageDown
                            Me.Finalize()
                            Navigate = "PGDN"
                        ' End is armed with the caret at position 0, then navigates only from a
                        ' column before the last with the caret at the end of the text.
                        Case Keys.End
                            If firstKey Then
                                Dim grid As DataGrid = Me.Parent
                                Dim cell As DataGridCell = grid.CurrentCell
                                If cell.ColumnNumber + 1 <> grid.VisibleColumnCount And Me.box.SelectionStart >= Me.box.TextLength Then
                                    Me.Finalize()
                                    Navigate = "END"
                                End If
                            Else
                                If Me.box.SelectionStart = 0 Then
                                    firstKey = True
                                End If
                            End If
                        ' Home and Left are armed with the caret at 0 and navigate later only if
                        ' the caret is still there and the column is above 0.
                        Case Keys.Home
                            If firstKey Then
                                Dim grid As DataGrid = Me.Parent
                                Dim cell As DataGridCell = grid.CurrentCell
                                If cell.ColumnNumber > 0 And Me.box.SelectionStart = 0 Then
                                    Me.Finalize()
                                    Navigate = "HOME"
                                End If
                            Else
                                If Me.box.SelectionStart = 0 Then
                                    firstKey = True
                                End If
                            End If
                        Case Keys.Left
                            If firstKey Then
                                Dim grid As DataGrid = Me.Parent
                                Dim cell As DataGridCell = grid.CurrentCell
                                If cell.ColumnNumber > 0 And Me.box.SelectionStart = 0 Then
                                    Me.Finalize()
                                    Navigate = "LEFT"
                                End If
                                firstKey = False
                            Else
                                If Me.box.SelectionStart = 0 Then
                                    firstKey = True
                                End If
                            End If
                        Case Keys.Up
                            Dim grid As DataGrid = Me.Parent
                            If grid.CurrentRowIndex > 0 Then
                                Me.Finalize()
                                Navigate = "UP"
                            End If
                        ' Right is armed and navigates with the caret at the end of the text,
                        ' without testing the column.
                        Case Keys.Right
                            If firstKey Then
                                If Me.box.SelectionStart >= Me.box.TextLength Then
                                    Me.Finalize()
                                    Navigate = "RIGHT"
                                End If
                                firstKey = False
                            Else
                                If Me.box.SelectionStart >= Me.box.TextLength Then
                                    firstKey = True
                                End If
                            End If
                        Case Keys.Down
                            Me.Finalize()
                            Navigate = "DOWN"
                    End Select

            End Select
            ' An exception above, such as a Parent that is not a DataGrid, skips this reset.
            Me.box.forNavigation = True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The row starts at CurrentRowIndex and the column at the current cell's column, and each code
    ''' adjusts one of them. An exception before the end leaves Navigate set for the next Leave.
    ''' </summary>
    Private Sub FinishEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Try
            Dim col As Integer
            If Navigate <> "" Then
                Dim grid As DataGrid = Me.Parent
                Dim vnewrow As Integer = grid.CurrentRowIndex
                Select Case Navigate
                    Case "PGUP"
                        ' From row 10 with 15 visible rows, PGDN targets row 25.
                        vnewrow = vnewrow - grid.VisibleRowCount
                    Case "PGDN"
                        vnewrow = vnewrow + grid.VisibleRowCount
                End Select
                Dim cell As DataGridCell = grid.CurrentCell
                col = cell.ColumnNumber
                Select Case Navigate
                    Case "END"
                        col = grid.VisibleColumnCount - 1
                    Case "HOME"
                        col = 0
                    Case "LEFT"
                        ' Left and Right send Shift+Tab or Tab for the grid to act on, and return
                        ' before CurrentCell is set.
                        System.Windows.Forms.SendKeys.Send("+{TAB}")
                        Navigate = ""
                        Exit Sub
                    Case "UP"
                        vnewrow = vnewrow - 1
                    Case "RIGHT"
                        System.Windows.Forms.SendKeys.Send("{TAB}")
                        Navigate = ""
                        Exit Sub
                    Case "DOWN"
                        vnewrow = vnewrow + 1
                End Select
                ' END and HOME keep the row; UP and DOWN keep the column.
                grid.CurrentCell = New DataGridCell(vnewrow, col)
                grid.Refresh()
                Navigate = ""
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
