Namespace Components
    ''' <summary>Orders reports by SortOrder, then by long name.</summary>
    Public Class ReportComparer
        Implements IComparer

        ''' <summary>
        ''' Both arguments must be BaseReport instances, since DirectCast throws for anything else.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim A As BaseReport = DirectCast(x, BaseReport)
            Dim B As BaseReport = DirectCast(y, BaseReport)
            ' Lower SortOrder sorts first whatever the names, so orders 1 and 2 give a negative
            ' result.
            If A.SortOrder <> B.SortOrder Then Return A.SortOrder.CompareTo(B.SortOrder)
            ' Equal SortOrder falls back to LongName, ignoring case, so "trust" and "Trust"
            ' compare as 0.
            Return String.Compare(A.LongName, B.LongName, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class
End Namespace
