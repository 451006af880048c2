Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class DBUpdater

    ''' <summary>
    ''' Maps each column name to a value already rendered as SQL text. Every AddField overload
    ''' writes one entry, and UpdateSQL and InsertSQL join the entries, so adding the same name
    ''' again replaces the earlier value.
    ''' </summary>
    Private Fields As New Hashtable
    Public TableName As String = ""
    Public WhereClause As String = ""
    Public PrimaryKeyName As String = ""
    ''' <summary>
    ''' Written on both sides of every non-null date literal. ReflectSQLClient passes a single quote
    ''' instead of this default.
    ''' </summary>
    Public DateWrapperChar As String = "#"
    ''' <summary>
    ''' When True, AddField(Boolean) writes 1 and 0 instead of True and False.
    ''' </summary>
    Public ShowBooleanValuesAsBitValues As Boolean = False

#Region " These additions add the ability to wrap field names in brackets when using Microsoft Access. "
    Public WrapFieldsInBrackets As Boolean = False
#End Region

    Public Sub New(ByVal TableName As String, Optional ByVal PrimaryKeyName As String = "", Optional ByVal DateWrapperChar As String = "#", Optional ByVal ShowBooleanValuesAsBitValues As Boolean = False)
        Me.TableName = TableName
        Me.PrimaryKeyName = PrimaryKeyName
        Me.DateWrapperChar = DateWrapperChar
        Me.ShowBooleanValuesAsBitValues = ShowBooleanValuesAsBitValues
    End Sub
    ''' <summary>
    ''' Inserts/updates the database according to the parameters that were passed.
    ''' </summary>
    ''' <param name="Params">The input parameters must be: <br> </br>The Sql Database Connection object. <br> </br>The primary key of the record that's being updated (or -1 to indicate that a new record has to be created). <br> </br>Then a variable length list of the parameters. Every parameter other than the primary key value must be passed.</param>
    Public Shared Function ReflectSQLClient(ByVal Params() As Object, Optional ByVal ShowBooleanValuesAsBitValues As Boolean = False) As Integer
        ' Frame 1 of this trace is the method that called ReflectSQLClient, and that method's name
        ' and parameter list supply the table and column names. For example, a caller named
        ' UpdateCustomer writes to table Customer, with every "Update" in the name removed.
        Dim st As New System.Diagnostics.StackTrace()
        Dim cn As SqlConnection = CType(Params(0), SqlConnection)
        ' A key greater than zero selects an UPDATE of that row; zero or any negative value
        ' selects an INSERT.
        Dim PrimaryKeyValue As Integer = CInt(Params(1))
        Dim TableName As String = st.GetFrame(1).GetMethod.Name.Replace("Update", "")
        Dim dbu As New SydaRa.DB.DBUpdater(TableName, "", "'", ShowBooleanValuesAsBitValues)
        ' Starts at 2 so that Params(i) lines up with the caller's parameter i. The caller must
        ' therefore declare the connection, then the key, then the fields in the same order it
        ' packs Params.
        For i As Integer = 2 To st.GetFrame(1).GetMethod.GetParameters.Length - 1
            Dim typeTxt As String
            If Params(i) Is Nothing Then
                ' A Nothing argument has no runtime type, so the declared parameter type picks the
                ' overload instead. A null Date then becomes Date.MinValue and is written as NULL,
                ' and a null number becomes 0 and is also written as NULL.
                typeTxt = st.GetFrame(1).GetMethod.GetParameters(i).ParameterType.ToString
            Else
                typeTxt = Params(i).GetType.ToString
            End If
            ' Values of any type not listed here, such as Int16 or Byte, add no field at all.
            Select Case typeTxt
                Case GetType(String).ToString
                    dbu.AddField(st.GetFrame(1).GetMethod.GetParameters(i).Name, CStr(Params(i)))
                Case GetType(Double).ToString, GetType(Int32).ToString, GetType(Decimal).ToString, GetType(Int64).ToString, GetType(Single).ToString
                    ' Every numeric type is widened to Double, and the True argument makes a value
                    ' of zero become NULL.
                    dbu.AddField(st.GetFrame(1).GetMethod.GetParameters(i).Name, CDbl(Params(i)), True)
                Case GetType(Boolean).ToString
                    dbu.AddField(st.GetFrame(1).GetMethod.GetParameters(i).Name, CBool(Params(i)))
                Case GetType(Date).ToString
                    dbu.AddField(st.GetFrame(1).GetMethod.GetParameters(i).Name, CDate(Params(i)), "yyyy MM d HH:mm:ss")
            End Select
        Next
        Dim sql As String
        If PrimaryKeyValue > 0 Then
            ' The caller's second parameter name is used as the key column, for example
            ' CustomerID=42.
            dbu.WhereClause = st.GetFrame(1).GetMethod.GetParameters(1).Name & "=" & PrimaryKeyValue
            sql = dbu.UpdateSQL
        Else
            sql = dbu.InsertSQL
        End If
        Dim cmd As New SqlCommand(sql, cn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The new exception carries the failing SQL text in its message, but it does not keep
            ' the original exception as its inner exception.
            Throw New Exception("SQL failed (" & sql & "): " & ex.Message)
        End Try
        If PrimaryKeyValue > 0 Then
            Return PrimaryKeyValue
        End If

        ' Runs on the same connection right after the INSERT, so it returns the last identity
        ' value generated in that session.
        sql = "select @@identity"
        cmd = New SqlCommand(sql, cn)
        Return CType(cmd.ExecuteScalar, Integer)
    End Function
    Public Sub AddField(ByVal Name As String, ByVal Val As String)
        ' A null string is stored as the empty literal ''.
        If Val Is Nothing Then Val = ""
        Dim s As String = Val.Replace(Chr(0), "")
        ' Doubles embedded quotes and wraps the result, so O'Brien becomes 'O''Brien'; NUL
        ' characters were already removed on the line above.
        s = "'" & s.Replace("'", "''") & "'"
        Fields(Name) = s


    End Sub
    Public Sub AddField(ByVal Name As String, ByVal Val As Date, Optional ByVal FormatString As String = "yyyy MM d HH:mm:ss")
        ' Date.MinValue, which is also the default for an unset Date, stands for "no date" and is
        ' written as NULL.
        If Val = Date.MinValue Then
            Fields(Name) = "NULL"
        Else

            Fields(Name) = DateWrapperChar & Val.ToString(FormatString) & DateWrapperChar
        End If


    End Sub
    Public Sub AddField(ByVal Name As String, ByVal Val As Boolean)
        If Val = Nothing OrElse Val = False Then
            If Me.ShowBooleanValuesAsBitValues Then
                Fields(Name) = "0"
            Else
                Fields(Name) = "False"
            End If
        Else
            If Me.ShowBooleanValuesAsBitValues Then
                Fields(Name) = "1"
            Else
                Fields(Name) = "True"
            End If
        End If

    End Sub
    Public Sub AddField(ByVal Name As String, ByVal Val As Double, Optional ByVal InsertZeroValuesAsNull As Boolean = True)

        ' Only an exact zero becomes NULL, and only when the flag is set. With the invariant
        ' culture, 3.5 always renders as 3.5 with a dot, whatever the machine's locale.
        If Val = 0 And InsertZeroValuesAsNull Then
            Fields(Name) = "NULL"
        Else
            Fields(Name) = Val.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
    End Sub
    Public Function UpdateSQL() As String
        Dim Sql As String
        Dim VarName As String
            ' Sql starts as Nothing, and VB compares Nothing as equal to "", so no comma is added
            ' before the first assignment.
            For Each key As String In Fields.Keys
                If Sql <> "" Then Sql += ", "
                VarName = key.ToString
#Region " This code block automatically puts Access field names inside of square brackets if not already done so. "
                If WrapFieldsInBrackets Then
                    ' Adds only the brackets that are missing, so [Name stays [Name] and Name
                    ' becomes [Name].
                    If Not VarName.StartsWith("[") Then
                        VarName = "[" & VarName
                    End If
                    If Not VarName.EndsWith("]") Then
                        VarName = VarName & "]"
                    End If
                End If
#End Region
                Sql += VarName & "=" & CStr(Fields(key))
            Next
        ' WhereClause is appended as given, so it must already be set before this is called.
        Sql = "UPDATE " & Me.TableName & " SET " & Sql & " WHERE " & WhereClause
        Return Sql
    End Function
    Public Function InsertSQL() As String
        Dim AllFields As String
        Dim AllValues As String

        Dim VarName As String
        ' Column names and values are built in the same pass over the keys, so they stay paired
        ' even though Hashtable order is not insertion order.
        For Each key As String In Fields.Keys
            VarName = key.ToString

#Region " This code block automatically puts Access field names inside of square brackets if not already done so. "
            If WrapFieldsInBrackets Then
                If Not VarName.StartsWith("[") Then
                    VarName = "[" & VarName
                End If
                If Not VarName.EndsWith("]") Then
                    VarName = VarName & "]"
                End If
            End If
#End Region

            If AllFields <> "" Then AllFields += ", "
            If AllValues <> "" Then AllValues += ", "
            AllFields += VarName
            AllValues += CStr(Fields(key))
        Next

        ' With Name='x' and Age=NULL this gives INSERT INTO T(Name, Age) VALUES ('x', NULL), with
        ' the columns in whatever order the keys were enumerated.
        Dim Sql As String = "INSERT INTO " & Me.TableName & "(" & AllFields & ") VALUES (" & AllValues & ")"
        Return Sql
    End Function

End Class
