Partial Public Class ImagingVariables

    ''' <summary>
    ''' Converts Image from Byte Array
    ''' </summary>
    ''' <param name="ImgByte">Image in Byte Array</param>
    ''' <returns>Image</returns>
    Public Function ImageFromBytes(ByVal ImgByte As Byte()) As Image
        Try
            Dim ms As New IO.MemoryStream(ImgByte)
            Return Image.FromStream(ms)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
