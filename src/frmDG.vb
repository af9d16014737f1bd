''' <summary>
''' The dictionary lookup of a DataGridComboBox: shows Tbl in a grid with the DG* look it is given,
''' starting at StartRow. Enter or a double-click returns the chosen row of Tbl in ReturnRow;
''' Escape (or closing) returns StartRow.
''' </summary>
Public Class frmDG

    ''' <summary>
    ''' When given, these styles are shown as they stand instead of columns built from Tbl.
    ''' </summary>
    Public DGColumns As GridColumnStylesCollection
    ''' <summary>
    ''' DGHeight and DGWidth resize the form only when above 0.
    ''' </summary>
    Public DGHeight As Integer
    Public DGWidth As Integer
    ''' <summary>
    ''' Colours left Empty and fonts left Nothing keep the grid's own.
    ''' </summary>
    Public DGBackgroundColor As Color
    Public DGForeColor As Color
    Public DGCaptionVisible As Boolean
    Public DGCaptionText As String
    Public DGCaptionBackColor As Color
    Public DGCaptionFont As Font
    Public DGCaptionForeColor As Color
    Public DGAllowSorting As Boolean
    Public DGBorderStyle As BorderStyle
    Public DGColumnHeadersVisible As Boolean
    Public DGRowHeadersVisible As Boolean
    Public DGGridLineStyle As DataGridLineStyle
    Public DGHeaderFont As Font
    Public DGFont As Font
    Public DGEnabled As Boolean
    Public DGReadOnly As Boolean
    Public DGSelectionBackColor As Color
    Public DGSelectionForeColor As Color
    Public DGParentRowsBackColor As Color
    Public DGParentRowsForeColor As Color
    Public DGRowsBackColor As Color
    Public DGRowsForeColor As Color
    Public DGGridLineColor As Color
    Public DGColumnsHeaderBackColor As Color
    Public DGColumnsHeaderForeColor As Color
    Public DGAlternatingBackColor As Color
    Public DGRowHeaderWidth As Integer
    ''' <summary>
    ''' The Tbl column shown alone when allDictionaryColumns is 0 and DGColumns is Nothing.
    ''' </summary>
    Public DisplayMember As String
    Public ValueMember As String
    ''' <summary>
    ''' 0 shows the DisplayMember column only, otherwise all columns (when DGColumns is not given).
    ''' </summary>
    Public allDictionaryColumns As Integer
    Public ChildFields() As String
    Public Tbl As DataTable
    ''' <summary>
    ''' Index into Tbl.Rows to start at; at or past the row count the grid stays at its first row.
    ''' </summary>
    Public StartRow As Integer
    Public ReturnRow As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmDG_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Set first, so closing without a choice returns StartRow.
        ReturnRow = StartRow
        If DGWidth > 0 Then Width = DGWidth
        If DGHeight > 0 Then Height = DGHeight
        With DataGrid1
            If Not DGBackgroundColor.IsEmpty Then .BackgroundColor = DGBackgroundColor
            If Not DGForeColor.IsEmpty Then .ForeColor = DGForeColor
            .CaptionVisible = DGCaptionVisible
            .CaptionText = DGCaptionText
            If Not DGCaptionBackColor.IsEmpty Then .CaptionBackColor = DGCaptionBackColor
            If DGCaptionFont IsNot Nothing Then .CaptionFont = DGCaptionFont
            If Not DGCaptionForeColor.IsEmpty Then .CaptionForeColor = DGCaptionForeColor
            .BorderStyle = DGBorderStyle
            If DGFont IsNot Nothing Then .Font = DGFont
            .Enabled = DGEnabled
            If Not DGParentRowsBackColor.IsEmpty Then .ParentRowsBackColor = DGParentRowsBackColor
            If Not DGParentRowsForeColor.IsEmpty Then .ParentRowsForeColor = DGParentRowsForeColor
        End With
        Dim ts As New DataGridTableStyle
        With ts
            ' The grid uses this style for Tbl only because MappingName equals Tbl's TableName.
            .MappingName = Tbl.TableName
            .AllowSorting = DGAllowSorting
            .ColumnHeadersVisible = DGColumnHeadersVisible
            .RowHeadersVisible = DGRowHeadersVisible
            .GridLineStyle = DGGridLineStyle
            If DGHeaderFont IsNot Nothing Then .HeaderFont = DGHeaderFont
            .ReadOnly = DGReadOnly
            If Not DGSelectionBackColor.IsEmpty Then .SelectionBackColor = DGSelectionBackColor
            If Not DGSelectionForeColor.IsEmpty Then .SelectionForeColor = DGSelectionForeColor
            If Not DGRowsBackColor.IsEmpty Then .BackColor = DGRowsBackColor
            If Not DGRowsForeColor.IsEmpty Then .ForeColor = DGRowsForeColor
            If Not DGGridLineColor.IsEmpty Then .GridLineColor = DGGridLineColor
            If Not DGColumnsHeaderBackColor.IsEmpty Then .HeaderBackColor = DGColumnsHeaderBackColor
            If Not DGColumnsHeaderForeColor.IsEmpty Then .HeaderForeColor = DGColumnsHeaderForeColor
            If Not DGAlternatingBackColor.IsEmpty Then .AlternatingBackColor = DGAlternatingBackColor
            If DGRowHeaderWidth > 0 Then .RowHeaderWidth = DGRowHeaderWidth
            If DGColumns IsNot Nothing Then
                For Each col As DataGridColumnStyle In DGColumns
                    .GridColumnStyles.Add(col)
                Next
            Else
                For Each dc As DataColumn In Tbl.Columns
                    ' With allDictionaryColumns 0 the single DisplayMember column fills the client
                    ' width less 20, e.g. 300 gives 280; otherwise each column gets the style's
                    ' preferred width.
                    If allDictionaryColumns <> 0 Or dc.ColumnName = DisplayMember Then
                        .GridColumnStyles.Add(New DataGridTextBoxColumn With {.MappingName = dc.ColumnName, .HeaderText = dc.ColumnName, .Width = IIf(allDictionaryColumns = 0, ClientSize.Width - 20, ts.PreferredColumnWidth)})
                    End If
                Next
            End If
        End With
        DataGrid1.TableStyles.Add(ts)
        DataGrid1.DataSource = Tbl
        ' Position is set through the form's BindingContext for Tbl, the same manager Choose reads
        ' the current row from.
        If StartRow < Tbl.Rows.Count Then BindingContext(Tbl).Position = StartRow
    End Sub

    ''' <summary>
    ''' Reached by a double-click on the grid or by Enter through ProcessCmdKey; either way the form
    ''' closes.
    ''' </summary>
    Private Sub Choose() Handles DataGrid1.DoubleClick
        ' IndexOf maps the current view row back to its place in Tbl.Rows, so a sorted grid still
        ' returns Tbl's index; with no rows ReturnRow keeps StartRow.
        If BindingContext(Tbl).Count > 0 Then ReturnRow = Tbl.Rows.IndexOf(CType(BindingContext(Tbl).Current, DataRowView).Row)
        Close()
    End Sub

    ''' <summary>
    ''' Runs before the grid handles the key, so Enter and Escape end the lookup; returning True
    ''' marks them handled.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                Choose()
                Return True
            Case Keys.Escape
                ' Escape leaves ReturnRow at StartRow.
                Close()
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
