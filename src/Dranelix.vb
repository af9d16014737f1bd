Public Class Grid
    Public HeaderBackColor As Color, HeaderForeColor As Color, LineColor As Color, ForeColor As Color, BackColor As Color, CaptionBackColor As Color, CaptionForeColor As Color
    Public AlternatingBackColor As Color
    Public CaptionFont As Font
    Public CaptionText As String
    ''' <summary>
    ''' Filled by the constructor in DefaultView order, so row i holds the i-th row as the view
    ''' sorts and filters it, not dt.Rows(i); indexed (row, column).
    ''' </summary>
    Public Cells(,) As Cell
    ''' <summary>
    ''' Sized by ReDim Headers(cols), which gives cols + 1 slots; setheaders fills indices 0 to cols
    ''' - 1, so with 3 columns slots 0–2 hold headers and slot 3 stays Nothing.
    ''' </summary>
    Public Headers() As Header
    ''' <summary>
    ''' Unlike the two-argument Item, this does no range check, so an index past the array throws
    ''' instead of returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Column As Integer) As Header
        Get
            Return Headers(Column)
        End Get
    End Property
    Public BlackWhite As Boolean
    Private sFont As Font
    Private sHeaderFont As Font
    Public Property Font() As Font
        Get
            Return sFont
        End Get
        Set(ByVal Value As Font)
            sFont = Value
        End Set
    End Property
    Public Property HeaderFont() As Font
        Get
            Return sHeaderFont
        End Get
        Set(ByVal Value As Font)
            sHeaderFont = Value
        End Set
    End Property
    Private rowCount As Integer
    Public ReadOnly Property Rows() As Integer
        Get
            Return rowCount
        End Get
    End Property
    Private cols As Integer
    Public ReadOnly Property Columns() As Integer
        Get
            Return cols
        End Get
    End Property
    ''' <summary>
    ''' A picture of what dg shows of dt: a cell for each value of the rows of dt's DefaultView, in its
    ''' order, at the grid's cell bounds, a header for each column, the caption and the colours (black
    ''' and white when BlackWhite is set).
    ''' </summary>
    Public Sub New(ByVal dg As DataGrid, ByVal dt As DataTable, ByVal BlackWhite As Boolean)
        ' Must be set before SetColors_fromDg, which picks the palette from it.
        Me.BlackWhite = BlackWhite
        sFont = dg.Font
        sHeaderFont = dg.HeaderFont
        rowCount = dt.DefaultView.Count
        cols = dt.Columns.Count
        ' The colours are copied from dg's existing TableStyles(0) before SetStyles_fromDg clears
        ' it and adds a fresh style with default colours; swapping these two calls would lose dg's
        ' colours, and dg must already hold at least one table style.
        SetColors_fromDg(dg)
        SetStyles_fromDg(dg, dt)
        ' With an empty view the first dimension has length zero and the fill loop below does
        ' nothing.
        ReDim Cells(rowCount - 1, cols - 1)
        ReDim Headers(cols)
        Dim i, j As Integer
        For i = 0 To rowCount - 1
            For j = 0 To cols - 1
                ' The alignment comes from the style rebuilt by SetStyles_fromDg, the bounds from
                ' dg's current layout, and the text from ToString of the view's value.
                Cells(i, j) = New Cell(i, j, sFont, dg.TableStyles(0).GridColumnStyles(j).Alignment, _
                    dg.GetCellBounds(i, j), dt.DefaultView(i)(j).ToString)
            Next
        Next
        ' Runs last because header rectangles are copied from the row 0 cells built above.
        setheaders(dg, dt)
    End Sub
    Default Public Property Item(ByVal RowNumber As Integer, ByVal ColumnNumber As Integer) As Cell
        Get
            ' An index outside either dimension yields Nothing rather than an exception.
            If RowNumber < 0 OrElse ColumnNumber < 0 _
            OrElse RowNumber > Cells.GetUpperBound(0) _
            OrElse ColumnNumber > Cells.GetUpperBound(1) Then
                Return Nothing
            Else
                Return Cells(RowNumber, ColumnNumber)
            End If
        End Get
        Set(ByVal Value As Cell)
            ' Writes with an out-of-range index are dropped silently.
            If RowNumber < 0 OrElse ColumnNumber < 0 _
            OrElse RowNumber > Cells.GetUpperBound(0) OrElse ColumnNumber > Cells.GetUpperBound(1) Then
            Else
                Cells(RowNumber, ColumnNumber) = Value
            End If
        End Set
    End Property
    Default Public WriteOnly Property Item(ByVal cell As Cell) As Cell
        Set(ByVal Value As Cell)
            ' The slot comes from the index cell's RowNumber and ColumnNumber, not from Value's,
            ' and there is no range check here.
            Cells(cell.RowNumber, cell.ColumnNumber) = Value
        End Set
    End Property
    ''' <summary>
    ''' Replaces all of dg's table styles with one style holding a text column per DataTable column,
    ''' keeping the current column widths.
    ''' </summary>
    Private Sub SetStyles_fromDg(ByVal dg As DataGrid, ByVal dt As DataTable)
        Dim ts As New DataGridTableStyle
        Dim g As Graphics = dg.CreateGraphics
        Dim tc As DataGridTextBoxColumn
        Try
            ' Clearing removes the style that SetColors_fromDg already read its colours from.
            dg.TableStyles.Clear()
            ' The grid applies a table style only when its MappingName matches the bound table's
            ' name, which setheaders later uses as the lookup key.
            ts.MappingName = dt.TableName
            Dim i As Integer
            Dim dc As DataColumn
            For i = 0 To dt.Columns.Count - 1
                dc = dt.Columns.Item(i)
                tc = New DataGridTextBoxColumn
                tc.HeaderText = dc.ColumnName
                tc.MappingName = dc.ColumnName
                ' The width is taken from row 0's current cell bounds, so each column keeps the
                ' width it had before the rebuild.
                tc.TextBox.Width = dg.GetCellBounds(0, i).Width
                ' The measured header text height is rounded and padded by 10, so a measured
                ' height of 13.6 becomes 14 and then 24.
                tc.TextBox.Height = CInt(g.MeasureString(tc.HeaderText, dg.HeaderFont).Height) + 10
                ts.GridColumnStyles.Add(tc)
            Next
            dg.TableStyles.Add(ts)
        Catch ex As Exception
            ' Exit Sub still runs the Finally block, so the Graphics is disposed; ts was never
            ' added to dg, so the columns built so far are discarded.
            Exit Sub
        Finally
            g.Dispose()
        End Try
    End Sub
    Private Sub setheaders(ByVal dg As DataGrid, ByVal dt As DataTable)
        ' Any exception ends the loop quietly, leaving the remaining Headers entries Nothing.
        Try
            CaptionFont = dg.CaptionFont
            CaptionText = dg.CaptionText
            If dg.TableStyles.Count > 0 Then
                ' Looks the style up by the table name given as MappingName in SetStyles_fromDg.
                If dg.TableStyles(dt.TableName).GridColumnStyles.Count > 0 Then
                    Dim j As Integer = 0
                    Dim hCs As DataGridColumnStyle
                    ' Headers.Length - 2 equals cols - 1, so the extra last slot is skipped.
                    For j = 0 To Headers.Length - 2
                        hCs = dg.TableStyles(dt.TableName).GridColumnStyles(j)
                        ' With more than one row the header takes row 0's exact rectangle; with 5
                        ' rows, 5 - 1 = 4 > 0 holds, while with one row 0 > 0 fails and the header
                        ' sits at (0, 0) with row 0's size.
                        If Cells.GetLength(0) - 1 > 0 Then
                            Headers(j) = New Header(j, dg.HeaderFont, hCs.Alignment, New RectangleF( _
                            Cells(0, j).Location.X, Cells(0, j).Location.Y, Cells(0, j).Location.Width, Cells(0, j).Location.Height), hCs.HeaderText)
                        Else
                            ' The integer Rectangle widens to RectangleF for the Header
                            ' constructor.
                            Headers(j) = New Header(j, dg.HeaderFont, hCs.Alignment, New Rectangle(0, 0, CInt(Cells(0, j).Location.Width), CInt(Cells(0, j).Location.Height)), hCs.HeaderText)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetColors_fromDg(ByVal dg As DataGrid)
        ' The fixed palette ignores dg's colours apart from the alternating one below.
        If BlackWhite Then
            HeaderBackColor = Color.FloralWhite
            HeaderForeColor = Color.Black
            LineColor = Color.Gray
            ForeColor = Color.Black
            BackColor = Color.White
            CaptionBackColor = Color.GhostWhite
            CaptionForeColor = Color.Black
            ' Striping is kept only if dg shows it: equal alternating and back colours give plain
            ' white rows, while different ones give a light gray stripe.
            If dg.TableStyles(0).AlternatingBackColor.Equals(dg.TableStyles(0).BackColor) Then
                AlternatingBackColor = Color.White
            Else
                AlternatingBackColor = Color.LightGray
            End If
        Else
            ' Copied from the table style dg held before SetStyles_fromDg replaced it.
            HeaderBackColor = dg.TableStyles(0).HeaderBackColor
            HeaderForeColor = dg.TableStyles(0).HeaderForeColor
            LineColor = dg.TableStyles(0).GridLineColor
            ForeColor = dg.TableStyles(0).ForeColor
            BackColor = dg.TableStyles(0).BackColor
            CaptionBackColor = dg.CaptionBackColor
            CaptionForeColor = dg.CaptionForeColor
            AlternatingBackColor = dg.TableStyles(0).AlternatingBackColor
        End If
    End Sub
End Class
''' <summary>
''' Holds one cell's text, font, alignment, row and column, and its bounds, with position and size
''' also kept as separate values.
''' </summary>
Public Class Cell
    Public Property Text() As String
        Get
            Return ctext
        End Get
        Set(ByVal Value As String)
            ctext = Value
        End Set
    End Property
    Private font_ As Drawing.Font
    Public Property Font() As Drawing.Font
        Get
            Return font_
        End Get
        Set(ByVal Value As Drawing.Font)
            font_ = Value
        End Set
    End Property
    Private location_ As RectangleF
    Public ReadOnly Property Location() As RectangleF
        Get
            Return location_
        End Get
    End Property
    ''' <summary>
    ''' The only way to set the bounds, and it keeps Location, X, Y, Width and Height in step, so
    ''' subclasses must go through it.
    ''' </summary>
    Protected WriteOnly Property RectLocation() As RectangleF
        Set(ByVal Value As RectangleF)
            location_ = Value
            Width_ = Value.Width
            Height_ = Value.Height()
            X_ = Value.X
            Y_ = Value.Y
        End Set
    End Property
    Private Height_ As Single
    Public ReadOnly Property Height() As Single
        Get
            Return Height_
        End Get
    End Property
    Private Width_ As Single
    Public ReadOnly Property Width() As Single
        Get
            Return Width_
        End Get
    End Property
    Private X_ As Single
    Public ReadOnly Property X() As Single
        Get
            Return X_
        End Get
    End Property
    Private Y_ As Single
    Public ReadOnly Property Y() As Single
        Get
            Return Y_
        End Get
    End Property
    Private colNumber As Integer
    Public Overridable ReadOnly Property ColumnNumber() As Integer
        Get
            Return colNumber
        End Get
    End Property
    Private rowNum As Integer
    Public ReadOnly Property RowNumber() As Integer
        Get
            Return rowNum
        End Get
    End Property
    Private calign As Windows.Forms.HorizontalAlignment
    Public Property Alignment() As Windows.Forms.HorizontalAlignment
        Get
            Return calign
        End Get
        Set(ByVal Value As Windows.Forms.HorizontalAlignment)
            calign = Value
        End Set
    End Property
    Private ctext As String
    ''' <summary>
    ''' Header's constructors call this one implicitly, which leaves the base row and column at 0.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal RowNumber As Integer, ByVal ColumnNumber As Integer, _
        ByVal cellfont As Font, _
    ByVal align As Windows.Forms.HorizontalAlignment, ByVal location As RectangleF, ByVal text As String)
        rowNum = RowNumber
        colNumber = ColumnNumber
        font_ = cellfont
        calign = align
        RectLocation = location
        ctext = text
    End Sub
    Public Sub New(ByVal RowNumber As Integer, ByVal ColumnNumber As Integer, _
        ByVal cellfont As Font, _
    ByVal align As Windows.Forms.HorizontalAlignment, ByVal location As RectangleF)
        rowNum = RowNumber
        colNumber = ColumnNumber
        font_ = cellfont
        calign = align
        RectLocation = location
        ctext = ""
    End Sub
    ''' <summary>
    ''' Overloads without an alignment default to Left, and those without text use an empty string.
    ''' </summary>
    Public Sub New(ByVal RowNumber As Integer, ByVal ColumnNumber As Integer, _
        ByVal cellfont As Font, _
    ByVal location As RectangleF)
        rowNum = RowNumber
        colNumber = ColumnNumber
        font_ = cellfont
        calign = HorizontalAlignment.Left
        RectLocation = location
        ctext = ""
    End Sub
        Public Sub New(ByVal RowNumber As Integer, ByVal ColumnNumber As Integer, _
        ByVal cellfont As Font, _
    ByVal location As RectangleF, ByVal text As String)
        rowNum = RowNumber
        colNumber = ColumnNumber
        font_ = cellfont
        calign = HorizontalAlignment.Left
        RectLocation = location
        ctext = text
    End Sub
End Class
''' <summary>
''' Used for column headings; RowNumber is always 0 here because no Header constructor sets it.
''' </summary>
Public Class Header
    Inherits Cell
    Private _ColumnNumber As Integer
    ''' <summary>
    ''' Overridden because the base column field is private and set only by Cell's own constructors,
    ''' which Header does not call.
    ''' </summary>
    Public Overrides ReadOnly Property ColumnNumber() As Integer
        Get
            Return _ColumnNumber
        End Get
    End Property
    Public Sub New(ByVal ColumnNumber As Integer, ByVal Headerfont As Font, ByVal align As Windows.Forms.HorizontalAlignment, ByVal location As RectangleF, ByVal stext As String)
        _ColumnNumber = ColumnNumber
        Font = Headerfont
        Alignment = align
        RectLocation = location
        Text = stext
    End Sub
    Public Sub New(ByVal ColumnNumber As Integer, ByVal Headerfont As Font, ByVal location As RectangleF, ByVal stext As String)
        _ColumnNumber = ColumnNumber
        Font = Headerfont
        Alignment = HorizontalAlignment.Left
        RectLocation = location
        Text = stext
    End Sub
End Class
