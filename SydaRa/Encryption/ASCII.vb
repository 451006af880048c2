Namespace Encryption
    ''' <summary>
    ''' A simple reversible text encoding for saved objects (templates) and stored trust names.
    ''' Each character is mixed with a rolling key and written as four hexadecimal digits, so the
    ''' output never starts with "&lt;" and holds no NUL. Decrypt throws on text that is not in this form.
    ''' </summary>
    Public Class ASCII
        Private Const Key As String = "SydaRa"

        Public Function Encrypt(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Dim Result As New System.Text.StringBuilder(Text.Length * 4)
            For i As Integer = 0 To Text.Length - 1
                Result.Append((AscW(Text(i)) Xor KeyAt(i)).ToString("X4"))
            Next
            Return Result.ToString()
        End Function

        Public Function Decrypt(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            If Text.Length Mod 4 <> 0 Then Throw New FormatException("The text is not encrypted")
            Dim Result As New System.Text.StringBuilder(Text.Length \ 4)
            For i As Integer = 0 To Text.Length \ 4 - 1
                Dim Code As Integer
                If Not Integer.TryParse(Text.Substring(i * 4, 4), Globalization.NumberStyles.AllowHexSpecifier, Nothing, Code) Then
                    Throw New FormatException("The text is not encrypted")
                End If
                Result.Append(ChrW(Code Xor KeyAt(i)))
            Next
            Return Result.ToString()
        End Function

        Private Shared Function KeyAt(ByVal Index As Integer) As Integer
            Return AscW(Key(Index Mod Key.Length)) + Index Mod 7
        End Function
    End Class
End Namespace
