Partial Public Class ПеречислительРядТ(Of Т)

    ''' <summary>
    ''' Compares against yielded values, which are function results.
    ''' </summary>
    Private Function Contains(item As Т) As Boolean Implements ICollection(Of Т).Contains
        Using e = GetEnumeratorImpl()
            Do While e.MoveNext
                If EqualityComparer(Of Т).Default.Equals(item, e.Current) Then Return True
            Loop
        End Using
        Return False
    End Function

End Class
