Namespace IO
    Public Class Path
        ''' <summary>Tidies a path typed or stored for a local file: surrounding spaces and quotes go.</summary>
        Public Shared Function FormatLocalPath(ByVal LocalPath As String) As String
            Return Conversion.ToText(LocalPath).Trim().Trim(""""c).Trim()
        End Function
    End Class
End Namespace
