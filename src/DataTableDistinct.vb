' Builds a one-column table holding each distinct value of one field. SelectDistinct reads the
' source rows sorted by that field and adds a value only when it differs from the previous one.
' ColumnEqual compares the values, treating DBNull as its own value, so sorted values 1, 1, 2 give
' rows 1 and 2.
Option Explicit On
Public Class DataTableDistinct

   Public Function SelectDistinct(ByVal SourceTable As DataTable, ByVal FieldName As String) As DataTable
      Dim dt As New DataTable
      Dim LastValue As Object = Nothing
      Try
         dt.Columns.Add(FieldName, SourceTable.Columns(FieldName).DataType)
         For Each dr As DataRow In SourceTable.Select("", FieldName)
            ' LastValue is Nothing only before the first row, because a DBNull cell is stored as
            ' DBNull.Value and not Nothing.
            If LastValue Is Nothing OrElse Not (ColumnEqual(LastValue, dr(FieldName))) Then
               LastValue = dr(FieldName)
               dt.Rows.Add(New Object() {LastValue})
            End If
         Next
      Catch
         ' The table returned on failure has no columns at all.
         dt = New DataTable
         ' no records or non-existing column
      End Try
      Return dt
   End Function

   Private Function ColumnEqual(ByVal A As Object, ByVal B As Object) As Boolean
      ' Compares two values to see if they are equal. Also compares DBNULL.
      If A Is DBNull.Value And B Is DBNull.Value Then
         Return True
      End If
      If A Is DBNull.Value Or B Is DBNull.Value Then
         Return False
      End If

      Return (A = B)
   End Function
End Class
