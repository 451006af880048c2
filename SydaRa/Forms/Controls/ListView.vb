Imports System.Globalization

Namespace Forms.Controls
    ''' <summary>
    ''' A ListView that sorts by column. Each column has a type, which decides how its sub-item
    ''' texts compare, and a sort order. Clicking a header sorts by that column, and clicking it
    ''' again reverses the order. Types and orders may be set before the columns exist.
    ''' </summary>
    Public Class ListView
        Inherits System.Windows.Forms.ListView

        ''' <summary>
        ''' How a column's texts compare. The date types compare as dates, dbtNumber as numbers,
        ''' NoneSorted never sorts, and the rest compare as text, ignoring case.
        ''' </summary>
        Public Enum ColumnType
            Text
            TextColumn
            DateTimeColumn
            [Date]
            DateTimeSorted
            NoneSorted
            Nominal
            SortableDateString
            SortableText
            TextReadOnly
            dbtDate
            dbtNumber
            dbtString
        End Enum

        Private ReadOnly Types As New Hashtable
        Private ReadOnly Sorts As New Hashtable
        Private SortColumn As Integer = -1

        ''' <summary>The type of column Index. Text unless set.</summary>
        Public Property ColumnTypes(ByVal Index As Integer) As ColumnType
            Get
                If Types.Contains(Index) Then Return CType(Types(Index), ColumnType)
                Return ColumnType.Text
            End Get
            Set(ByVal Value As ColumnType)
                Types(Index) = Value
            End Set
        End Property

        ''' <summary>The order column Index sorts in. Ascending unless set; None does not sort.</summary>
        Public Property ColumnSorts(ByVal Index As Integer) As SortOrder
            Get
                If Sorts.Contains(Index) Then Return CType(Sorts(Index), SortOrder)
                Return SortOrder.Ascending
            End Get
            Set(ByVal Value As SortOrder)
                Sorts(Index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Sorts by column ColumnIndex in its ColumnSorts order. Items added later take their
        ''' place in that order.
        ''' </summary>
        Public Overloads Sub Sort(ByVal ColumnIndex As Integer)
            If ColumnTypes(ColumnIndex) = ColumnType.NoneSorted OrElse ColumnSorts(ColumnIndex) = SortOrder.None Then Exit Sub
            SortColumn = ColumnIndex
            'Setting the sorter sorts the items
            ListViewItemSorter = New ItemComparer(ColumnIndex, ColumnTypes(ColumnIndex), ColumnSorts(ColumnIndex))
        End Sub

        Protected Overrides Sub OnColumnClick(ByVal e As ColumnClickEventArgs)
            MyBase.OnColumnClick(e)
            Dim Order As SortOrder = ColumnSorts(e.Column)
            If e.Column = SortColumn OrElse Order = SortOrder.None Then
                If Order = SortOrder.Ascending Then
                    ColumnSorts(e.Column) = SortOrder.Descending
                Else
                    ColumnSorts(e.Column) = SortOrder.Ascending
                End If
            End If
            Sort(e.Column)
        End Sub

        ''' <summary>Compares two items by one column's sub-item text, read as that column's type.</summary>
        Private Class ItemComparer
            Implements IComparer

            Private ReadOnly Column As Integer
            Private ReadOnly Type As ColumnType
            Private ReadOnly Order As SortOrder

            Public Sub New(ByVal Column As Integer, ByVal Type As ColumnType, ByVal Order As SortOrder)
                Me.Column = Column
                Me.Type = Type
                Me.Order = Order
            End Sub

            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Dim TextX As String = GetText(x)
                Dim TextY As String = GetText(y)
                Dim Result As Integer
                Select Case Type
                    Case ColumnType.Date, ColumnType.DateTimeColumn, ColumnType.DateTimeSorted, ColumnType.SortableDateString, ColumnType.dbtDate
                        Result = Date.Compare(ToDate(TextX), ToDate(TextY))
                    Case ColumnType.dbtNumber
                        Result = ToNumber(TextX).CompareTo(ToNumber(TextY))
                    Case Else
                        Result = String.Compare(TextX, TextY, StringComparison.CurrentCultureIgnoreCase)
                End Select
                If Order = SortOrder.Descending Then Result = -Result
                Return Result
            End Function

            Private Function GetText(ByVal Item As Object) As String
                Dim LI As ListViewItem = CType(Item, ListViewItem)
                If Column < LI.SubItems.Count Then Return LI.SubItems(Column).Text
                Return ""
            End Function

            ''' <summary>Text that is not a date sorts before every date.</summary>
            Private Shared Function ToDate(ByVal Text As String) As Date
                Dim Value As Date
                If Date.TryParse(Text, Value) Then Return Value
                Return Date.MinValue
            End Function

            ''' <summary>Text that is not a number sorts before every number.</summary>
            Private Shared Function ToNumber(ByVal Text As String) As Double
                Dim Value As Double
                If Double.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, Value) Then Return Value
                Return Double.NegativeInfinity
            End Function
        End Class
    End Class
End Namespace
