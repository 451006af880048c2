' Stand-in for the Access/Jet OLE DB provider (System.Data.OleDb) over SQLite, because Mono has no
' working OleDb. The reader shows SQLite columns as Jet would: OLE DB type names, integers as Int32.
Namespace OleDb

    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly Command As SqliteCommand
        Private ReadOnly Reader As SqliteDataReader

        ''' <summary>First word of the declared SQLite type to OLE DB type name.</summary>
        Private Shared ReadOnly TypeNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"INTEGER", "DBTYPE_I4"}, {"INT", "DBTYPE_I4"}, {"LONG", "DBTYPE_I4"}, {"COUNTER", "DBTYPE_I4"}, {"AUTOINCREMENT", "DBTYPE_I4"},
            {"SMALLINT", "DBTYPE_I2"}, {"BYTE", "DBTYPE_UI1"}, {"TINYINT", "DBTYPE_UI1"},
            {"DOUBLE", "DBTYPE_R8"}, {"FLOAT", "DBTYPE_R8"}, {"REAL", "DBTYPE_R4"}, {"SINGLE", "DBTYPE_R4"},
            {"MONEY", "DBTYPE_CY"}, {"CURRENCY", "DBTYPE_CY"}, {"DECIMAL", "DBTYPE_NUMERIC"}, {"NUMERIC", "DBTYPE_NUMERIC"},
            {"DATETIME", "DBTYPE_DATE"}, {"DATE", "DBTYPE_DATE"}, {"BOOLEAN", "DBTYPE_BOOL"}, {"BIT", "DBTYPE_BOOL"}, {"YESNO", "DBTYPE_BOOL"},
            {"TEXT", "DBTYPE_WLONGVARCHAR"}, {"VARCHAR", "DBTYPE_WLONGVARCHAR"}, {"CHAR", "DBTYPE_WLONGVARCHAR"},
            {"MEMO", "DBTYPE_WLONGVARCHAR"}, {"LONGTEXT", "DBTYPE_WLONGVARCHAR"},
            {"BLOB", "DBTYPE_LONGVARBINARY"}, {"LONGBINARY", "DBTYPE_LONGVARBINARY"}, {"IMAGE", "DBTYPE_LONGVARBINARY"}}

        ''' <summary>OLE DB type name to the .NET type Jet gives; also read backwards for untyped columns.</summary>
        Private Shared ReadOnly FieldTypes As New Dictionary(Of String, Type) From {
            {"DBTYPE_I4", GetType(Integer)}, {"DBTYPE_I2", GetType(Short)}, {"DBTYPE_UI1", GetType(Byte)},
            {"DBTYPE_R8", GetType(Double)}, {"DBTYPE_R4", GetType(Single)}, {"DBTYPE_CY", GetType(Decimal)},
            {"DBTYPE_NUMERIC", GetType(Decimal)}, {"DBTYPE_DATE", GetType(Date)}, {"DBTYPE_BOOL", GetType(Boolean)},
            {"DBTYPE_WVARCHAR", GetType(String)}, {"DBTYPE_WLONGVARCHAR", GetType(String)}, {"DBTYPE_LONGVARBINARY", GetType(Byte())}}

        Private ReadOnly ColumnTypes As New Dictionary(Of Integer, Type)

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader)
            Me.Command = command
            Me.Reader = reader
        End Sub

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Dim Declared As String = Reader.GetDataTypeName(ordinal)
            Dim Name As String = Nothing
            If TypeNames.TryGetValue(Regex.Match(Declared, "^\w*").Value, Name) Then
                ' A text type declared with a length, such as TEXT(255), is Jet's short Text.
                If Name = "DBTYPE_WLONGVARCHAR" AndAlso Declared.Contains("(") Then Name = "DBTYPE_WVARCHAR"
                Return Name
            End If
            ' No declared type (an expression): go by the value's type.
            Dim ValueType As Type = Reader.GetFieldType(ordinal)
            If ValueType Is GetType(Long) Then Return "DBTYPE_I4"
            For Each Pair As KeyValuePair(Of String, Type) In FieldTypes
                If Pair.Value Is ValueType Then Return Pair.Key
            Next
            Return "DBTYPE_WVARCHAR"
        End Function

        ''' <summary>Worked out once a column, as every value read asks for it.</summary>
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Dim T As Type = Nothing
            If Not ColumnTypes.TryGetValue(ordinal, T) Then
                T = FieldTypes(GetDataTypeName(ordinal))
                ColumnTypes(ordinal) = T
            End If
            Return T
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Dim V As Object = Reader.GetValue(ordinal)
            If TypeOf V Is DBNull Then Return V
            Dim T As Type = GetFieldType(ordinal)
            ' SQLite's Int64 is narrowed to Int32 for integer-declared columns, so a value outside
            ' the Int32 range throws OverflowException here; a Jet Long never holds one.
            If V.GetType() IsNot T Then V = Convert.ChangeType(V, T, CultureInfo.InvariantCulture)
            Return V
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Dim Schema As DataTable = Reader.GetSchemaTable()
            ' Only DataType is replaced; the other schema columns keep SQLite's values, not what
            ' the Jet provider reports.
            Schema.Columns("DataType").ReadOnly = False
            For Each Row As DataRow In Schema.Rows
                Row("DataType") = GetFieldType(CInt(Row("ColumnOrdinal")))
            Next
            Return Schema
        End Function

        Public Overrides Sub Close()
            Reader.Close()
            ' Closing also disposes the SQLite command that ExecuteDbDataReader made, so the
            ' reader owns it; the real OleDbDataReader leaves its command alone.
            Command.Dispose()
        End Sub

        Public Overrides Function GetValues(ByVal values As Object()) As Integer
            Dim N As Integer = Math.Min(values.Length, FieldCount)
            For I As Integer = 0 To N - 1
                values(I) = GetValue(I)
            Next
            Return N
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return Reader.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return Reader.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return Reader.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return Reader.Depth
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            ColumnTypes.Clear()
            Return Reader.NextResult()
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return Reader.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return Reader.GetOrdinal(name)
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return Reader.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>
        ''' These typed getters coerce through Convert, so a value of another type is converted
        ''' here, where System.Data.OleDb throws InvalidCastException.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return Reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Char(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return Reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return Reader.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal))
        End Function

    End Class

End Namespace
