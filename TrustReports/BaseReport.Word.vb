Imports Microsoft.Office.Interop.Word

Partial Public MustInherit Class BaseReport

    ''' <summary>
    ''' Appends a paragraph in the report's font. Emphasis 1 makes it bold (headings), 0 leaves it
    ''' plain.
    ''' </summary>
    Protected Sub AddParagraph(ByVal Text As String, ByVal Emphasis As Integer, ByVal Alignment As WdParagraphAlignment)
        Dim P As Paragraph = Document.Paragraphs.Add()
        P.Range.Text = Text
        SetFont(P.Range)
        P.Range.Font.Bold = Emphasis
        P.Alignment = Alignment
    End Sub

    ''' <summary>
    ''' Appends a table: a bold header row when Headers is given, then one row per DataRow with the
    ''' listed fields, each column aligned as given. Dates use DateFormat; numbers, and numbers as
    ''' Str() writes them (money comes as text such as " 5" or "-5"), use NumberFormat. A table
    ''' with no rows at all is left out.
    ''' </summary>
    Protected Sub AddTable(ByVal Table As DataTable, ByVal Headers As String(), ByVal Fields As String(), ByVal Alignments As WdParagraphAlignment(), ByVal NumberFormat As String, ByVal DateFormat As String)
        Dim FirstRow As Integer = 1
        If Headers IsNot Nothing Then FirstRow = 2
        If Table.Rows.Count + FirstRow - 1 = 0 Then Exit Sub
        Dim T As Microsoft.Office.Interop.Word.Table = Document.Tables.Add(Document.Paragraphs.Add().Range, Table.Rows.Count + FirstRow - 1, Fields.Length)
        For C As Integer = 0 To Fields.Length - 1
            If Headers IsNot Nothing Then SetCell(T.Cell(1, C + 1), Headers(C), Alignments(C), 1)
            For R As Integer = 0 To Table.Rows.Count - 1
                SetCell(T.Cell(R + FirstRow, C + 1), FormatValue(Table.Rows(R)(Fields(C)), NumberFormat, DateFormat), Alignments(C), 0)
            Next
        Next
    End Sub

    Private Sub SetCell(ByVal Cell As Cell, ByVal Text As String, ByVal Alignment As WdParagraphAlignment, ByVal Emphasis As Integer)
        Cell.Range.Text = Text
        SetFont(Cell.Range)
        Cell.Range.Font.Bold = Emphasis
        Cell.Range.ParagraphFormat.Alignment = Alignment
    End Sub

    Private Shared Function FormatValue(ByVal Value As Object, ByVal NumberFormat As String, ByVal DateFormat As String) As String
        Dim Number As Double
        If TypeOf Value Is Date Then
            Return CDate(Value).ToString(DateFormat)
        ElseIf TypeOf Value Is String AndAlso (CStr(Value).StartsWith(" ") OrElse CStr(Value).StartsWith("-")) Then
            If Double.TryParse(CStr(Value), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Number) Then Return Number.ToString(NumberFormat)
        ElseIf TypeOf Value Is Double OrElse TypeOf Value Is Decimal OrElse TypeOf Value Is Single Then
            Return CDbl(Value).ToString(NumberFormat)
        End If
        Return SydaRa.Conversion.ToText(Value)
    End Function

End Class
