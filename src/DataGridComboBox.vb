Option Explicit On
Imports System.Drawing.Drawing2D
Public Class DataGridComboBox
    Inherits RSCombo
    ''' <summary>
    ''' Table that ComboTextChanged scans row by row and that DataGridComboBoxCallDictionary hands
    ''' to the dictionary form as its Tbl; it stays Nothing until ComboLeave reads it from
    ''' DataSource.
    ''' </summary>
    Dim p_DataTable As DataTable

    ''' <summary>
    ''' When False, ComboTextChanged returns at once and typed text is left exactly as entered.
    ''' </summary>
    Public SearchInList As Boolean
    ''' <summary>
    ''' True compares prefixes with binary StrComp as they are; False upper-cases both sides first,
    ''' so typing "ant" still finds "Anthony".
    ''' </summary>
    Public CaseSensitiveSearch As Boolean

    Public CallDictionary As Boolean  'Indicates whether or not to call the Dictionary collector
    Public ShowExtraButton As Boolean
    Public allDictionaryColumns As Integer '0 - All Columns = 0,  1 - All Columns of Preferred Value Only
    ''' <summary>
    ''' Column names in p_DataTable that receive values after the dictionary closes, paired by index
    ''' with MasterFields; the copy loop stops at the first empty name, and nothing is copied when
    ''' element 0 is empty.
    ''' </summary>
    Public ChildFields() As String
    ''' <summary>
    ''' Column names read from the grid's current row; MasterFields(i) feeds ChildFields(i).
    ''' </summary>
    Public MasterFields() As String

    ''' <summary>
    ''' A new form is built on every dictionary call and disposed after ShowDialog returns.
    ''' </summary>
    Public DictionaryDataGridForm As frmDG
    ''' <summary>
    ''' This and the Dictionary* fields below are copied one to one onto the form's DG* properties
    ''' just before it is shown.
    ''' </summary>
    Public DictionaryGridColumns As GridColumnStylesCollection
    Public DictionaryGridWidth As Integer
    Public DictionaryGridHeight As Integer
    Public DictionaryGridBackgroundColor As Color
    Public DictionaryGridForeColor As Color
    Public DictionaryGridCaptionVisible As Boolean
    Public DictionaryGridCaptionText As String
    Public DictionaryGridCaptionBackColor As Color
    Public DictionaryGridCaptionFont As Font
    Public DictionaryGridCaptionForeColor As Color
    Public DictionaryGridAllowSorting As Boolean
    Public DictionaryGridBorderStyle As BorderStyle
    Public DictionaryGridColumnHeadersVisible As Boolean
    Public DictionaryGridRowHeadersVisible As Boolean
    Public DictionaryGridGridLineStyle As DataGridLineStyle
    Public DictionaryGridHeaderFont As Font
    Public DictionaryGridFont As Font
    Public DictionaryGridEnabled As Boolean
    Public DictionaryGridReadOnly As Boolean
    Public DictionaryGridSelectionBackColor As Color
    Public DictionaryGridSelectionForeColor As Color
    Public DictionaryGridParentRowsBackColor As Color
    Public DictionaryGridParentRowsForeColor As Color
    Public DictionaryGridRowsBackColor As Color
    Public DictionaryGridRowsForeColor As Color
    Public DictionaryGridGridLineColor As Color
    Public DictionaryGridColumnsHeaderBackColor As Color
    Public DictionaryGridColumnsHeaderForeColor As Color
    Public DictionaryGridAlternatingBackColor As Color
    Public DictionaryGridRowHeaderWidth As Integer

    ''' <summary>
    ''' Matched in ComboKeyDown against the key code alone, or against the key code with Alt held
    ''' when HotKey itself carries Keys.Alt.
    ''' </summary>
    Public HotKey As Keys 'Used to call the Dictionary

    Private first As Boolean
    Private SaveTextValue As udtComboBoxPart2
    Private SaveObject As Object
    ''' <summary>
    ''' Only the Text field is used here, through RowIndex, as the row counter of the search loop.
    ''' </summary>
    Private Structure udtComboBoxPart
        Dim Text As Integer
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As Integer)
            Text = String1
        End Sub
    End Structure
    ''' <summary>
    ''' Holds the typed text in ComboTextChanged, before the loop rewrites the box's Text.
    ''' </summary>
    Private Structure udtComboBoxPart2
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure
    ''' <summary>
    ''' Refreshed on every Leave: SaveDataTable copies data and schema, SaveMasterDataTable only the
    ''' schema.
    ''' </summary>
    Private SaveDataTable As DataTable
    Private SaveMasterDataTable As DataTable
    ''' <summary>
    ''' Becomes True on the first Leave that sees a non-null DataSource; after that p_DataTable is
    ''' not read again.
    ''' </summary>
    Private first_time As Boolean
    Private textBrush As Brush
    Private selectBrush As Brush
    Private ButtonBrush As Brush
    Private p_Button_Color As Color

    Private BorderStyle1 As BorderStyle


    Private RowIndex As udtComboBoxPart


    ''' <summary>
    ''' Set by the search loop; still False afterwards means no row starts with the typed prefix.
    ''' </summary>
    Private MatchFound As Boolean

    ''' <summary>
    ''' The combo's parent cast to DataGrid; its CurrentRowIndex picks the master row for the child
    ''' copy.
    ''' </summary>
    Private g_DataGrid As DataGrid
    Private ds As DataSet
    Private dt As DataTable
    Private Child As DataRow
    ''' <summary>
    ''' Path and points of the drop-down arrow, rebuilt on each repaint.
    ''' </summary>
    Private Graphic_Path As GraphicsPath
    Private p1 As PointF
    Private p2 As PointF

    ''' <summary>
    ''' Setting the colour rebuilds ButtonBrush and invalidates, so the next repaint uses it.
    ''' </summary>
    Public Property ButtonColor() As Color
        Get
            Return p_Button_Color
        End Get
        Set(ByVal Value As Color)
            p_Button_Color = Value
            ButtonBrush = New SolidBrush(ButtonColor)
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Fixed3D makes WndProc skip all custom painting and leave the base drawing.
    ''' </summary>
    Public Property BorderStyle() As BorderStyle
        Get
            Return BorderStyle1
        End Get
        Set(ByVal Value As BorderStyle)
            BorderStyle1 = Value
        End Set
    End Property

    Private Sub ComboLeave(ByVal box As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Dim Combo As ComboBox
        Combo = CType(box, ComboBox)
        ' DataSource is read only on the first Leave after it is bound and must be a DataTable.
        ' Until then p_DataTable is Nothing, and the search in TextChanged fails quietly.
        If first_time = False Then
            first_time = Combo.DataSource IsNot Nothing
            p_DataTable = Combo.DataSource
        End If
        If p_DataTable Is Nothing Then Exit Sub
        SaveDataTable = p_DataTable.Copy
        SaveMasterDataTable = p_DataTable.Clone
    End Sub
    ''' <summary>
    ''' The caret position is taken as the prefix length, and rows are tested in table order. With
    ''' rows Andrew, Anthony and "Ant" typed (caret 3), "And" fails and "Ant" matches, so the text
    ''' becomes "Anthony" with the caret kept at 3.
    ''' </summary>
    Private Sub ComboTextChanged(ByVal box As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        'This routine creates a feature that provides a smarter combo box.  Supresses a function that is possessed by star combos
        ' 1)When you select from a combo the whole value will be selected, blocking the type in of new text that starts
        '   the same with a value in the collection.  Ex. In a combo you select Andrew from a collection of names
        '   if "Ant" is in the list you will never be able to select "Anthony" by just typing it in the combo.
        '   When you type the third letter the selection will stay in Andrew.
        '   This procedure supresses this feature
        ' 2)Filters the search into the collection as you make inputs.  If you have a list of names in the collection
        '   that starts with "Ant" you can select any of those names, by typing "Ant"
        Dim Box3 As ComboBox
        Dim typedtext As udtComboBoxPart2
        Dim sellength As Integer

        Try
            If SearchInList = False Then Exit Sub
            Box3 = CType(box, ComboBox)
            With Box3
                typedtext.Text = .Text() 'box.text changes at the end of processing so it is saved
                sellength = .SelectionStart
                ' Caret at 0 means there is no prefix to match, and it also keeps the sellength -
                ' 1 below from going negative.
                If sellength = 0 Then Exit Sub
                MatchFound = False
                ' The first matching row wins, so row order decides which completion appears.
                For RowIndex.Text = 0 To p_DataTable.Rows.Count - 1
                    If CaseSensitiveSearch = True Then
                        ' Mid is 1-based; a list value shorter than the prefix yields a shorter
                        ' string and cannot match.
                        If StrComp(Mid(p_DataTable.Rows(RowIndex.Text).Item(.DisplayMember).ToString, 1, sellength), _
                           Mid(typedtext.Text, 1, sellength), CompareMethod.Binary) = 0 Then
                            .Text = p_DataTable.Rows(RowIndex.Text).Item(.DisplayMember).ToString
                            .SelectionStart = sellength
                            MatchFound = True
                            Exit For
                        End If
                    Else
                        If StrComp(UCase(Mid(p_DataTable.Rows(RowIndex.Text).Item(.DisplayMember).ToString, 1, sellength)), _
                           UCase(Mid(typedtext.Text, 1, sellength)), CompareMethod.Binary) = 0 Then
                            .Text = p_DataTable.Rows(RowIndex.Text).Item(.DisplayMember).ToString
                            .SelectionStart = sellength
                            MatchFound = True
                            Exit For

                        End If
                    End If
                Next
                ' When nothing matches, the character just before the caret is cut out. "Anx" with
                ' caret 3 becomes Mid("Anx",1,2) + Mid("Anx",4) = "An", caret 2, so only prefixes
                ' of list values stay in the box.
                If MatchFound = False Then
                    .Text = Mid(typedtext.Text, 1, sellength - 1) + Mid(typedtext.Text, sellength + 1)
                    .SelectionStart = sellength - 1
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Finds the row whose display text equals the box text, opens the dictionary form at it,
    ''' optionally copies master values into every row, and then writes the chosen row's text back
    ''' into the box.
    ''' </summary>
    Public Sub DataGridComboBoxCallDictionary(ByVal box As ComboBox)
        'This routine calls the dictionary collector

        Try
            Dim i As Integer
            ' If no row matches, the For loop leaves i at Rows.Count, and that value is passed as
            ' StartRow.
            For i = 0 To p_DataTable.Rows.Count - 1
                If p_DataTable.Rows(i).Item(box.DisplayMember).ToString = box.Text Then
                    Exit For
                End If
            Next i
            DictionaryDataGridForm = New frmDG()
            With DictionaryDataGridForm
                .DGColumns = DictionaryGridColumns
                .DGHeight = DictionaryGridHeight
                .DGWidth = DictionaryGridWidth
                .DGBackgroundColor = DictionaryGridBackgroundColor
                .DGForeColor = DictionaryGridForeColor
                .DGCaptionVisible = DictionaryGridCaptionVisible
                .DGCaptionText = DictionaryGridCaptionText
                .DGCaptionBackColor = DictionaryGridCaptionBackColor
                .DGCaptionFont = DictionaryGridCaptionFont
                .DGCaptionForeColor = DictionaryGridCaptionForeColor
                .DGAllowSorting = DictionaryGridAllowSorting
                .DGBorderStyle = DictionaryGridBorderStyle
                .DGColumnHeadersVisible = DictionaryGridColumnHeadersVisible
                .DGRowHeadersVisible = DictionaryGridRowHeadersVisible
                .DGGridLineStyle = DictionaryGridGridLineStyle
                .DGHeaderFont = DictionaryGridHeaderFont
                .DGFont = DictionaryGridFont
                .DGEnabled = DictionaryGridEnabled
                .DGReadOnly = DictionaryGridReadOnly
                .DGSelectionBackColor = DictionaryGridSelectionBackColor
                .DGSelectionForeColor = DictionaryGridSelectionForeColor
                .DGParentRowsBackColor = DictionaryGridParentRowsBackColor
                .DGParentRowsForeColor = DictionaryGridParentRowsForeColor
                .DGRowsBackColor = DictionaryGridRowsBackColor
                .DGRowsForeColor = DictionaryGridRowsForeColor
                .DGGridLineColor = DictionaryGridGridLineColor
                .DGColumnsHeaderBackColor = DictionaryGridColumnsHeaderBackColor
                .DGColumnsHeaderForeColor = DictionaryGridColumnsHeaderForeColor
                .DGAlternatingBackColor = DictionaryGridAlternatingBackColor
                .DGRowHeaderWidth = DictionaryGridRowHeaderWidth
                .DisplayMember = box.DisplayMember
                .ValueMember = box.ValueMember
                .allDictionaryColumns = allDictionaryColumns
                .ChildFields = ChildFields
                ' Height is 250, or half the virtual screen minus 50 on screens under 550 high: a
                ' 480-high screen gives 190.
                Dim FormHeight As Integer = 250
                If SystemInformation.VirtualScreen.Height < 550 Then FormHeight = SystemInformation.VirtualScreen.Height / 2 - 50
                Dim loc As Point
                loc = box.Location
                ' Subtracting box.Top from the screen point of box.Location gives the box's own
                ' screen top; adding Height places the form just below the box.
                .Top = box.PointToScreen(loc).Y - box.Top + box.Height
                ' If the space below is no more than FormHeight, the form is placed above the box
                ' instead.
                If SystemInformation.VirtualScreen.Height - .Top <= FormHeight Then
                    .Top = box.PointToScreen(loc).Y - box.Top - FormHeight
                End If
                .Left = box.PointToScreen(loc).X - box.Left
                ' Only with allDictionaryColumns 0 is the form width tied to the combo, at 15
                ' pixels wider.
                If allDictionaryColumns = 0 Then
                    .Width = box.Width + 15
                End If
                .Height = FormHeight

                .Tbl = p_DataTable
                .StartRow = i
                ' Modal: ReturnRow and any edits are read only after the form closes.
                .ShowDialog()
                If ChildFields(0) <> "" Then
                    Dim RowCol As DataRowCollection
                    Try
                        ' GetChanges returns Nothing when the table has no changes, so .Rows
                        ' throws and the catch skips the whole child copy.
                        RowCol = p_DataTable.GetChanges.Rows
                        If RowCol.Count > 0 Then 'only unsaved changes exist
                            p_DataTable.AcceptChanges()
                            g_DataGrid = CType(box.Parent, DataGrid)
                            ' The grid's table is resolved in three tries: a DataSet with
                            ' DataMember, then a DataView, then a DataViewManager with DataMember.
                            Try
                                Dim myDataGrid As DataGrid = g_DataGrid
                                ds = myDataGrid.DataSource
                                dt = ds.Tables(myDataGrid.DataMember.ToString)
                            Catch exp1 As Exception
                                Try
                                    Dim myDataGrid As DataGrid = g_DataGrid
                                    Dim dv As DataView
                                    dv = myDataGrid.DataSource
                                    dt = dv.Table
                                Catch exp2 As Exception
                                    Dim dmv As DataViewManager
                                    Dim myDataGrid As DataGrid = g_DataGrid
                                    dmv = CType(myDataGrid.DataSource, DataViewManager)
                                    dt = dmv.DataSet.Tables(myDataGrid.DataMember.ToString)
                                End Try
                            End Try
                            Dim i1 As Integer
                            ' Every row of p_DataTable gets the master values from the grid's
                            ' current row, not only the chosen row.
                            For Each Child In p_DataTable.Rows
                                For i1 = 0 To 255
                                    If ChildFields(i1) <> "" Then
                                        Child.Item(ChildFields(i1)) = dt.Rows(g_DataGrid.CurrentRowIndex).Item(MasterFields(i1))
                                    Else
                                        Exit For
                                    End If
                                Next
                            Next
                            ' Accepting again keeps the copied master values from showing up as
                            ' pending changes.
                            p_DataTable.AcceptChanges()
                        End If
                    Catch exp3 As Exception
                    End Try

                End If
                ' The box text is set from the row the form returned, by DisplayMember.
                box.Text = p_DataTable.Rows(.ReturnRow).Item(box.DisplayMember).ToString
                box.Refresh()
                .Dispose()
            End With
        Catch exp4 As Exception
        End Try

    End Sub
    Private Sub ComboKeyDown(ByVal box As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Try 'this code doesn't work for all combos in the grid

            ' KeyCode carries no modifiers, so with HotKey = Keys.Alt Or Keys.F2 the second test
            ' reduces to Alt held and KeyCode = F2.
            If e.KeyCode = HotKey Or (e.Alt = True And e.KeyCode = CInt(HotKey) - Keys.Alt) Then
                Dim Combo As ComboBox
                Combo = CType(box, ComboBox)
                DataGridComboBoxCallDictionary(Combo)
            End If
        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The base paints first; unless the border is Fixed3D, a repaint message is then overdrawn
    ''' with a flat background, a coloured button and an arrow.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If BorderStyle = BorderStyle.Fixed3D Then
            Exit Sub
        End If
        Select Case m.Msg
            Case &HF  ' 15 = The window needs to be repainted

                Dim g As Graphics = Me.CreateGraphics
                ' The whole client area is covered with textBrush before the button is drawn.
                g.FillRectangle(textBrush, Me.ClientRectangle)
                ' An unset button colour defaults to LightBlue, and the brush is kept for later
                ' repaints.
                If p_Button_Color.IsEmpty Then p_Button_Color = Color.LightBlue : ButtonBrush = New SolidBrush(p_Button_Color)
                ' The button is 12 pixels wide and ends 3 pixels from the right edge, inset 3
                ' pixels top and bottom.
                ButtonRectangle = New Rectangle(Me.Width - 15, 3, 12, Me.Height - 6)
                g.FillRectangle(ButtonBrush, ButtonRectangle)
                Graphic_Path = New GraphicsPath
                ' For Height 21 the points are (W-13, 8), (W-6, 8) and (W-9, 11.5); FillPath
                ' closes them into a downward triangle.
                p1 = New PointF(Me.Width - 13, (Me.Height - 5) / 2)
                p2 = New PointF(Me.Width - 6, (Me.Height - 5) / 2)
                Dim p3 As New PointF(Me.Width - 9, (Me.Height + 2) / 2)

                Graphic_Path.AddLine(p1, p2)
                Graphic_Path.AddLine(p2, p3)
                g.SmoothingMode = SmoothingMode.HighQuality
                ' While the list is open, the arrow uses the highlight text colour.
                If Me.DroppedDown = True Then
                    selectBrush = New SolidBrush(SystemColors.HighlightText)
                Else
                    selectBrush = New SolidBrush(SystemColors.ControlText)
                End If
                g.FillPath(selectBrush, Graphic_Path)
                ' The per-paint brush, path and Graphics are disposed here; ButtonBrush is kept
                ' because it is reused.
                selectBrush.Dispose()
                Graphic_Path.Dispose()
                g.Dispose()

        End Select
    End Sub
    Private ButtonRectangle As Rectangle
End Class
''' <summary>
''' Base combo that keeps WM_KEYUP away from the standard ComboBox handling.
''' </summary>
Public Class RSCombo
    Inherits ComboBox
    Public Sub New()
        MyBase.New()
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' WM_KEYUP is dropped here and never passed to MyBase.WndProc.
            Case &H101
                ' We handle WM_KEYUP to avoid the annoying 
                ' selection of text inside the combo box
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

End Class
