' Stand-in for the Access/Jet OLE DB provider (System.Data.OleDb) over SQLite, because Mono has no
' working OleDb. Commands translate their Access SQL to SQLite's when they run.
Namespace OleDb

    ''' <summary>The OleDbType members the program uses (values as in System.Data.OleDb).</summary>
    Public Enum OleDbType
        Empty = 0
        [Integer] = 3
        [Date] = 7
        [Decimal] = 14
        VarChar = 200
    End Enum

    Public Class OleDbCommand
        Inherits DbCommand

        Private _Connection As OleDbConnection
        Private ReadOnly _Parameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String)
            Me.CommandText = commandText
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.CommandText = commandText
            _Connection = connection
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        ' None: DbDataAdapter.Update then runs ExecuteNonQuery and checks the rows affected.
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.None

        Public Shadows Property Connection As OleDbConnection
            Get
                Return _Connection
            End Get
            Set(ByVal value As OleDbConnection)
                _Connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _Connection
            End Get
            Set(ByVal value As DbConnection)
                _Connection = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _Parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction

        ''' <summary>
        ''' Does nothing in this stub, where System.Data.OleDb's Cancel asks the provider to stop a
        ''' running command.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Does nothing here, where System.Data.OleDb's Prepare has the provider prepare the
        ''' command.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ''' <summary>The SQLite command for this one run: translated text, parameters in order.</summary>
        Private Function ToSqlite() As SqliteCommand
            ' CommandType, DbTransaction and each parameter's Direction are ignored here: the text
            ' always runs as SQL and no output values come back, unlike System.Data.OleDb. A
            ' command without a connection fails with a NullReferenceException, not the real
            ' InvalidOperationException.
            Dim Cmd As New SqliteCommand(AccessSql.Translate(CommandText), _Connection.Sqlite)
            Cmd.CommandTimeout = CommandTimeout
            For Each P As OleDbParameter In _Parameters
                Cmd.Parameters.Add(New SqliteParameter() With {.Value = P.SqliteValue()})
            Next
            Return Cmd
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using Cmd As SqliteCommand = ToSqlite()
                Return Cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using Reader As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
                If Reader.FieldCount > 0 AndAlso Reader.Read() Then Return Reader.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return CType(ExecuteDbDataReader(CommandBehavior.Default), OleDbDataReader)
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim Cmd As SqliteCommand = ToSqlite()
            Return New OleDbDataReader(Cmd, Cmd.ExecuteReader(behavior))
        End Function

    End Class

    ''' <summary>
    ''' A ? parameter: bound by position, the name is cosmetic. The value is converted by
    ''' OleDbType when bound; a date is written as 'yyyy-MM-dd HH:mm:ss', like the translated
    ''' #date# literals.
    ''' </summary>
    Public Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal type As OleDbType, ByVal size As Integer, ByVal sourceColumn As String)
            ParameterName = name
            OleDbType = type
            Me.Size = size
            Me.SourceColumn = sourceColumn
        End Sub

        ''' <summary>
        ''' OleDbType and DbType are kept apart in this stub, so setting one leaves the other
        ''' unchanged; in System.Data.OleDb setting either updates the other.
        ''' </summary>
        Public Property OleDbType As OleDbType = OleDbType.VarChar
        Public Overrides Property DbType As DbType = DbType.String
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        ''' <summary>
        ''' Does nothing here, where the real ResetDbType lets the type be inferred from Value
        ''' again.
        ''' </summary>
        Public Overrides Sub ResetDbType()
        End Sub

        Friend Function SqliteValue() As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            If TypeOf Value Is Date Then Return AccessSql.SqlDate(CDate(Value))
            Select Case OleDbType
                Case OleDbType.Decimal
                    ' Str() hands money to the grids as text such as " 12.5".
                    If TypeOf Value Is String AndAlso CStr(Value).Trim() = "" Then Return DBNull.Value
                    ' Decimal values reach SQLite as Double, with binary floating-point precision,
                    ' where the real provider binds a Decimal.
                    Return Convert.ToDouble(Value, CultureInfo.InvariantCulture)
                Case OleDbType.Date
                    Return AccessSql.SqlDate(Convert.ToDateTime(Value))
                Case OleDbType.Integer
                    Return Convert.ToInt32(Value)
                Case OleDbType.VarChar
                    Return Convert.ToString(Value)
                Case Else
                    Return Value
            End Select
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly Items As New List(Of OleDbParameter)()

        Public Overloads Function Add(ByVal name As String, ByVal type As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Dim P As New OleDbParameter(name, type, size, sourceColumn)
            Items.Add(P)
            Return P
        End Function

        ' A parameter typed by its value (OleDbType Empty), as TrustsDB.NewCommand adds them.
        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim P As New OleDbParameter() With {.ParameterName = name, .OleDbType = OleDbType.Empty, .Value = value}
            Items.Add(P)
            Return P
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            ' A null, or a parameter already in another collection, is accepted here;
            ' System.Data.OleDb throws ArgumentNullException or ArgumentException.
            Items.Add(CType(value, OleDbParameter))
            Return Items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each V As Object In values
                Add(V)
            Next
        End Sub

        Public Overrides Sub Clear()
            Items.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return Items.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            CType(Items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return Items.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return Items(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            ' An unknown name makes IndexOf return -1, so indexing throws
            ' ArgumentOutOfRangeException here and in the by-name RemoveAt and SetParameter;
            ' System.Data.OleDb throws IndexOutOfRangeException.
            Return Items(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            Return Items.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return Items.FindIndex(Function(P) String.Equals(P.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            Items.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides ReadOnly Property IsFixedSize As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsSynchronized As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Sub Remove(ByVal value As Object)
            ' Removing a parameter that is not in the list does nothing here; the real collection
            ' throws ArgumentException.
            Items.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            Items.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            Items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            Items(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            Items(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return Items
            End Get
        End Property
    End Class

End Namespace
