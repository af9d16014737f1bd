Namespace XLSCreate
    ' Writes one worksheet as an Excel 2.1 (BIFF2) file. Sheet settings are written in call order; cells are
    ' kept until CloseFile, which writes one XF record per distinct cell format ahead of them.
    ' Rows and columns are 1-based; fonts are numbered in SetFont order (at most four).
    Public Class XLS_Create

        Public Enum ValueTypes
            [Double] = 1
            [String] = 2
        End Enum
        ' Font index in bits 6-7 of the second cell attribute byte.
        Public Enum CellFont
            Regular = 0
            Bold = 64
        End Enum
        Public Enum CellAlignment
            Center = 2
            Right = 3
        End Enum
        Public Enum CellHiddenLocked
            NeitherUseProtection = 0
        End Enum
        ' Values are the margin record ids.
        Public Enum MarginTypes
            MarginLeft = &H26
            MarginRight = &H27
            MarginTop = &H28
            MarginBottom = &H29
        End Enum
        Public Enum FontFormatting
            Regular = 0
            Bold = 1
        End Enum

        Private fs As IO.FileStream, cells As New IO.MemoryStream, xfs As New ArrayList From {0}
        Private Shared ReadOnly enc As Text.Encoding = Text.Encoding.GetEncoding(1252)

        ' Each part is written by the BinaryWriter overload of its own type (Short, Byte, Double, Byte()).
        Private Sub Rec(ByVal st As IO.Stream, ByVal id As Short, ByVal ParamArray parts() As Object)
            Dim ms As New IO.MemoryStream, b As New IO.BinaryWriter(ms), w As New IO.BinaryWriter(st)
            For Each p As Object In parts
                b.Write(p)
            Next
            w.Write(id)
            w.Write(CShort(ms.Length))
            w.Write(ms.ToArray())
            w.Flush()
        End Sub

        Private Function PStr(ByVal s As String) As Byte()
            Dim d() As Byte = enc.GetBytes(Left(s, 255))
            Dim r(d.Length) As Byte
            r(0) = CByte(d.Length)
            d.CopyTo(r, 1)
            Return r
        End Function

        Public Sub CreateFile(ByVal FileName As String)
            fs = IO.File.Create(FileName)
            Rec(fs, &H9, CShort(2), CShort(&H10))
            Rec(fs, &H42, CShort(1252))
        End Sub

        Public WriteOnly Property PrintGridLines() As Boolean
            Set(ByVal Value As Boolean)
                Rec(fs, &H2B, CShort(IIf(Value, 1, 0)))
            End Set
        End Property

        Public Sub SetMargin(ByVal Margin As MarginTypes, ByVal MarginValue As Double)
            Rec(fs, Margin, MarginValue)
        End Sub

        Public Sub InsertHorizPageBreak(ByVal Row As Integer)
            Rec(fs, &H1B, CShort(1), CShort(Row - 1))
        End Sub

        Public Sub SetDefaultRowHeight(ByVal HeightValue As Integer)
            Rec(fs, &H25, CShort(HeightValue * 20))
        End Sub

        Public Sub SetColumnWidth(ByVal FirstColumn As Integer, ByVal LastColumn As Integer, ByVal WidthValue As Integer)
            Rec(fs, &H24, CByte(FirstColumn - 1), CByte(LastColumn - 1), CShort(WidthValue * 256))
        End Sub

        Public Sub SetHeader(ByVal HeaderText As String)
            Rec(fs, &H14, PStr(HeaderText))
        End Sub

        Public Sub SetFooter(ByVal FooterText As String)
            Rec(fs, &H15, PStr(FooterText))
        End Sub

        Public Sub SetFont(ByVal FontName As String, ByVal FontHeight As Integer, ByVal FontFormat As FontFormatting)
            Rec(fs, &H31, CShort(FontHeight * 20), CShort(FontFormat), PStr(FontName))
        End Sub

        Public Sub WriteValue(ByVal ValueType As ValueTypes, ByVal Font As CellFont, ByVal Alignment As CellAlignment, ByVal HiddenLocked As CellHiddenLocked, ByVal Row As Integer, ByVal Col As Integer, ByVal Value As Object, ByVal CellFormat As Integer)
            Dim key As Integer = HiddenLocked * &H10000 + (Font + CellFormat) * &H100 + Alignment
            If Not xfs.Contains(key) Then xfs.Add(key)
            Dim at() As Byte = {CByte(HiddenLocked + xfs.IndexOf(key)), CByte(Font + CellFormat), CByte(Alignment)}
            If ValueType = ValueTypes.Double Then
                Rec(cells, &H3, CShort(Row - 1), CShort(Col - 1), at, CDbl(Value))
            Else
                Rec(cells, &H4, CShort(Row - 1), CShort(Col - 1), at, PStr(CStr(Value)))
            End If
        End Sub

        ' XF: font index; unused; number format with locked/hidden bits; alignment.
        Public Sub CloseFile()
            If fs Is Nothing Then Exit Sub ' no file created: nothing to finish
            For Each k As Integer In xfs
                Rec(fs, &H43, CByte(k \ &H4000 And 3), CByte(0), CByte((k \ &H100 And &H3F) + (k \ &H10000 And &HC0)), CByte(k And &HFF))
            Next
            cells.WriteTo(fs)
            Rec(fs, &HA)
            fs.Close()
        End Sub

    End Class
End Namespace
