''' <summary>
''' Base of the column styles that edit a cell with one of the program's controls. Host is placed
''' in the grid over the cell; Entry (Host itself or the box inside it) holds the cell as text.
''' </summary>
Public MustInherit Class DataGridControlColumn
    Inherits DataGridColumnStyle

    ''' <summary>
    ''' Added to the grid's controls on the first Edit and reused after that, hidden between edits.
    ''' </summary>
    Protected Host As Control
    Protected Entry As Control
    ''' <summary>
    ''' Set by user typing during an edit; Commit writes the row only while it is True.
    ''' </summary>
    Private Changed As Boolean
    ''' <summary>
    ''' True while Edit fills Entry, so that load is not taken as a change.
    ''' </summary>
    Private Loading As Boolean
    Private Shared ReadOnly OneLine As New StringFormat(StringFormatFlags.NoWrap)

    ''' <summary>The control that holds the cell as text (the box of a NumericBox or DateTimeBox).</summary>
    Public ReadOnly Property Editor() As Control
        Get
            Return Entry
        End Get
    End Property

    ''' <summary>
    ''' Each subclass constructor must call this before the column is used; Entry falls back to
    ''' hostControl when entryControl is Nothing.
    ''' </summary>
    Protected Sub Hosts(ByVal hostControl As Control, Optional ByVal entryControl As Control = Nothing)
        Host = hostControl
        Entry = IIf(entryControl Is Nothing, hostControl, entryControl)
        Host.Visible = False
        AddHandler Entry.TextChanged, AddressOf Entry_TextChanged
    End Sub

    Protected Sub Entry_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Loading Then Exit Sub
        Changed = True
        ' Tells the grid the cell is being edited, so it later calls Commit or Abort.
        ColumnStartedEditing(Host)
    End Sub

    ''' <summary>
    ''' The cell value as text, painted and put into the editor.
    ''' </summary>
    Protected Overridable Function FormatValue(ByVal value As Object) As String
        Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The cell value for the edited text; an empty text gives DBNull.
    ''' </summary>
    Protected Overridable Function ParseText(ByVal text As String, ByVal oldValue As Object) As Object
        If text = "" Then Return DBNull.Value
        ' Uses the converter of the bound property's type, e.g. "1.5" into a Decimal field; text
        ' it cannot convert throws, and Commit then returns False.
        Return ComponentModel.TypeDescriptor.GetConverter(PropertyDescriptor.PropertyType).ConvertFromInvariantString(text)
    End Function

    ''' <summary>
    ''' Puts the cell value into the editor.
    ''' </summary>
    Protected Overridable Sub ShowValue(ByVal value As Object)
        Entry.Text = FormatValue(value)
    End Sub

    Protected Function CellText(ByVal source As CurrencyManager, ByVal rowNum As Integer) As String
        Dim value As Object = GetColumnValueAtRow(source, rowNum)
        ' Painting goes through FormatValue too, so a subclass's display rules also hold for cells
        ' not being edited.
        If value Is Nothing OrElse IsDBNull(value) Then Return NullText
        Return FormatValue(value)
    End Function

    Protected Overridable Sub HideEditor()
        ' Focus is read before hiding, and the grid takes it back only if the editor held it.
        Dim hadFocus As Boolean = Host.ContainsFocus
        Host.Visible = False
        If hadFocus Then DataGridTableStyle.DataGrid.Focus()
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        ' Any of the three read-only levels leaves the cell painted only, with no editor.
        If [readOnly] OrElse Me.ReadOnly OrElse DataGridTableStyle.ReadOnly Then Exit Sub
        Dim grid As DataGrid = DataGridTableStyle.DataGrid
        If Host.Parent IsNot grid Then grid.Controls.Add(Host)
        ' Filling the editor under Loading raises no change, and Changed is cleared afterwards, so
        ' only later typing counts.
        Loading = True
        ShowValue(GetColumnValueAtRow(source, rowNum))
        Loading = False
        Changed = False
        ' Inset by one pixel on each side to keep the cell's grid lines visible, e.g. bounds
        ' 10,20,100x18 give 11,21,98x16.
        Host.Bounds = New Rectangle(bounds.X + 1, bounds.Y + 1, bounds.Width - 2, bounds.Height - 2)
        Host.Visible = cellIsVisible
        If Not cellIsVisible Then Exit Sub
        Entry.Focus()
        If TypeOf Entry Is TextBoxBase Then CType(Entry, TextBoxBase).SelectAll()
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        If Changed Then
            Try
                ' A failed parse or write returns False with Changed still set and the editor
                ' open, so the grid keeps the edit.
                SetColumnValueAtRow(dataSource, rowNum, ParseText(Entry.Text, GetColumnValueAtRow(dataSource, rowNum)))
            Catch ex As Exception
                Return False
            End Try
            Changed = False
        End If
        HideEditor()
        Invalidate()
        Return True
    End Function

    Protected Overrides Sub Abort(ByVal rowNum As Integer)
        ' Typed text is dropped unwritten; the next Edit reloads the cell.
        Changed = False
        HideEditor()
        Invalidate()
    End Sub

    Protected Overrides Sub ConcedeFocus()
        HideEditor()
    End Sub

    Protected Overrides Function GetMinimumHeight() As Integer
        Return FontHeight + 4
    End Function

    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
        Return FontHeight + 4
    End Function

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
        ' Width is the formatted text's measured width plus 4; height matches the other two, e.g.
        ' a 13-pixel font gives 17.
        Return New Size(CInt(g.MeasureString(FormatValue(value), DataGridTableStyle.DataGrid.Font).Width) + 4, FontHeight + 4)
    End Function

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
        Paint(g, bounds, source, rowNum, False)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
        Paint(g, bounds, source, rowNum, New SolidBrush(DataGridTableStyle.BackColor), New SolidBrush(DataGridTableStyle.ForeColor), alignToRight)
    End Sub

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        g.FillRectangle(backBrush, bounds)
        g.DrawString(CellText(source, rowNum), DataGridTableStyle.DataGrid.Font, foreBrush, bounds, OneLine)
    End Sub
End Class
