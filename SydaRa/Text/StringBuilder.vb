' Wraps System.Text.StringBuilder to join appended pieces with a delimiter, skipping empty pieces.
' By default no delimiter goes before the first piece.
Imports Microsoft.VisualBasic

Namespace Text
    <Serializable()> Public Class StringBuilder
        Private S As System.Text.StringBuilder
        Private Delimeter As String 'String to insert between Append method calls
        Private OnlyAppendDelimeterIfStringNonEmpty As Boolean = True
        Public Sub New()
            OnlyAppendDelimeterIfStringNonEmpty = True
            S = New System.Text.StringBuilder(100)
            Delimeter = ""
        End Sub
        Public Sub New(ByVal Delimeter As String, Optional ByVal Capacity As Integer = 100, _
           Optional ByVal OnlyAppendDelimeterIfStringNonEmpty As Boolean = True)
            S = New System.Text.StringBuilder(Capacity)
            Me.OnlyAppendDelimeterIfStringNonEmpty = OnlyAppendDelimeterIfStringNonEmpty
            Me.Delimeter = Delimeter
        End Sub
        Public Sub Append(ByVal Text As String)
            If Text = "" Then Exit Sub
            ' With delimiter ",", appending "a" then "b" gives "a,b". When the flag is False, the
            ' first append also writes the delimiter, giving ",a,b".
            If S.Length > 0 Or Not OnlyAppendDelimeterIfStringNonEmpty Then S.Append(Delimeter)
            S.Append(Text)
        End Sub
        Public Function Length() As Integer
            Return S.Length
        End Function
        Public Overrides Function ToString() As String
            Return S.ToString()
        End Function


    End Class
End Namespace
