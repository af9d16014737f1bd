''' <summary>
''' A column edited with a DataGridComboBox that lists a table: the cell holds the value member of
''' the chosen row. With ShowExtraButton a "..." button beside the box raises ExtraButtonClick,
''' whose sender is this column.
''' </summary>
Public Class DataGridComboBoxColumn
    Inherits DataGridControlColumn

    ''' <summary>
    ''' Chooses what FormatValue shows in the painted cell: the display member text of the row
    ''' holding the value, or the stored value itself.
    ''' </summary>
    Public Enum DisplayModes
        ShowDisplayMember
        ShowValueMember
    End Enum

    Public Event ExtraButtonClick As EventHandler

    Private Combo As DataGridComboBox
    ''' <summary>
    ''' Starts hidden; Edit places it beside the combo only while a cell is edited with
    ''' ShowExtraButton on.
    ''' </summary>
    Private WithEvents ExtraButton As New Button With {.Text = "...", .Visible = False}
    Private DisplayMode As DisplayModes

    ''' <summary>
    ''' displayMember and valueMember are column indexes of table, turned into column names here;
    ''' the F2 hot key is set only when callDictionary is on.
    ''' </summary>
    Public Sub New(ByVal table As DataTable, ByVal displayMember As Integer, ByVal valueMember As Integer, ByVal searchInList As Boolean, ByVal caseSensitiveSearch As Boolean, ByVal callDictionary As Boolean, ByVal displayMode As DisplayModes, ByVal allDictionaryColumns As Integer, ByVal showExtraButton As Boolean)
        MyBase.New()
        Combo = New DataGridComboBox
        With Combo
            .BindingContext = New BindingContext
            .DataSource = table
            .DisplayMember = table.Columns(displayMember).ColumnName
            .ValueMember = table.Columns(valueMember).ColumnName
            .SearchInList = searchInList
            .CaseSensitiveSearch = caseSensitiveSearch
            .CallDictionary = callDictionary
            If callDictionary Then .HotKey = Keys.F2
            .allDictionaryColumns = allDictionaryColumns
            .ShowExtraButton = showExtraButton
            .BorderStyle = BorderStyle.Fixed3D
            .ChildFields = New String() {""}
            .DictionaryGridEnabled = True
        End With
        Me.DisplayMode = displayMode
        Hosts(Combo)
    End Sub

    ''' <summary>
    ''' Linear search by text form, so a stored 5 matches "5", and Nothing or DBNull match an empty
    ''' cell; returns the first match, or Nothing.
    ''' </summary>
    Private Function FindRow(ByVal column As String, ByVal value As Object) As DataRow
        For Each row As DataRow In CType(Combo.DataSource, DataTable).Rows
            If row(column).ToString = Convert.ToString(value) Then Return row
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A value held by no row falls back to the base text, e.g. 7 shows as "7".
    ''' </summary>
    Private Function DisplayText(ByVal value As Object) As String
        Dim row As DataRow = FindRow(Combo.ValueMember, value)
        If row Is Nothing Then Return MyBase.FormatValue(value)
        Return row(Combo.DisplayMember).ToString
    End Function

    Protected Overrides Function FormatValue(ByVal value As Object) As String
        If DisplayMode = DisplayModes.ShowDisplayMember Then Return DisplayText(value)
        Return MyBase.FormatValue(value)
    End Function

    ''' <summary>
    ''' Shows the value and selects its row of the list (none when no row holds it), so that a
    ''' choice of any row, the first included, is a change.
    ''' </summary>
    Protected Overrides Sub ShowValue(ByVal value As Object)
        ' With no matching row IndexOf is given Nothing and returns -1, which clears the
        ' selection.
        Combo.SelectedIndex = CType(Combo.DataSource, DataTable).Rows.IndexOf(FindRow(Combo.ValueMember, value))
        Combo.Text = DisplayText(value)
    End Sub

    Protected Overrides Function ParseText(ByVal text As String, ByVal oldValue As Object) As Object
        ' Typed text is matched against the display members; unmatched text goes to the base
        ' parse, where an empty text becomes DBNull.
        Dim row As DataRow = FindRow(Combo.DisplayMember, text)
        If row Is Nothing Then Return MyBase.ParseText(text, oldValue)
        Return row(Combo.ValueMember)
    End Function

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        ' The combo is visible only when the base Edit showed it, so read-only and off-screen
        ' cells get no button.
        If Not (Combo.ShowExtraButton And Combo.Visible) Then Exit Sub
        If ExtraButton.Parent IsNot Combo.Parent Then Combo.Parent.Controls.Add(ExtraButton)
        ' Twenty pixels come off the combo: 18 for the button placed flush at its right edge and 2
        ' spare, e.g. a 120-wide cell leaves the combo 100 wide and the button 18.
        Combo.Width = bounds.Width - 20
        ExtraButton.Bounds = New Rectangle(Combo.Right, Combo.Top, 18, Combo.Height)
        ExtraButton.Visible = True
        ExtraButton.BringToFront()
    End Sub

    Protected Overrides Sub HideEditor()
        ExtraButton.Visible = False
        MyBase.HideEditor()
    End Sub

    Private Sub ExtraButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExtraButton.Click
        RaiseEvent ExtraButtonClick(Me, e)
    End Sub
End Class
