' Defines serializable, field-based models for describing and comparing database schemas:
' connection settings for several providers, plus entities for columns, indexes, tables,
' text-based objects such as procedures, views, functions and triggers, and generated SQL
' commands. Table keeps Column objects in its Columns list and can look up a column either by name
' alone or by its full definition, so two schemas can be compared column by column. Index builds a
' CREATE INDEX statement from its own flags, and picks the DROP_EXISTING option by looking at a
' destination index. SqlCommand holds SQL strings for one object and can snapshot them and later
' put them back. Table, column, constraint and index names get square brackets on request, and a
' bracket is added only on a side that lacks one.
Imports SydaRa.Text
Imports OleDb
Imports System.Data.Common
Imports SydaRa.IO
Imports SydaRa.DB.DBInspector.DBEntities

Namespace DBInspector

    ''' <summary>
    ''' Holds the login details for each supported provider side by side in public fields, all
    ''' starting as empty strings, so one object can describe any of the profile types.
    ''' </summary>
    <Serializable()> Public Class ConnectionSettings

        Public MsAccessFile As String = ""
        Public MsAccessWorkgroup As String = ""
        Public MsAccessPassword As String = ""
        Public MsAccessUsername As String = ""

        Public MsSqlServer As String = ""
        Public MsSqlDatabase As String = ""
        Public MsSqlUsername As String = ""
        Public MsSqlPassword As String = ""

        Public MySqlServer As String = ""
        Public MySqlDatabase As String = ""
        Public MySqlUsername As String = ""
        Public MySqlPassword As String = ""
        ''' <summary>
        ''' The port is kept as a string like the other fields and is compared as a string in
        ''' Equals.
        ''' </summary>
        Public MySqlPort As String = ""

        Public SerializedFilePath As String = ""
        Public LoadFromSerializedFilePath As Boolean = False
        Public ODBCSourceFile As String = ""
        Enum ProfileTypes
            MSAccess
            SqlServer
            MySql
            Excel
            none
        End Enum

        ''' <summary>
        ''' Starts as none until a caller chooses a profile type.
        ''' </summary>
        Public Type As ConnectionSettings.ProfileTypes = ConnectionSettings.ProfileTypes.none

        ''' <summary>
        ''' Compares the Access, SQL Server and MySQL fields, SerializedFilePath and MySqlPort as
        ''' ordinal string equality, and returns False at the first difference. Type, ODBCSourceFile
        ''' and LoadFromSerializedFilePath play no part, so two settings that differ only in those
        ''' fields compare equal. A Nothing argument raises a NullReferenceException on the first
        ''' field access.
        ''' </summary>
        Public Function Equals(ByVal CS As ConnectionSettings) As Boolean


            If Not MsAccessFile = CS.MsAccessFile Then Return False
            If Not MsAccessWorkgroup = CS.MsAccessWorkgroup Then Return False
            If Not MsAccessPassword = CS.MsAccessPassword Then Return False
            If Not MsAccessUsername = CS.MsAccessUsername Then Return False
            If Not MsSqlServer = CS.MsSqlServer Then Return False
            If Not MsSqlDatabase = CS.MsSqlDatabase Then Return False

            If Not MsSqlUsername = CS.MsSqlUsername Then Return False
            If Not MsSqlPassword = CS.MsSqlPassword Then Return False

            If Not MySqlServer = CS.MySqlServer Then Return False
            If Not MySqlDatabase = CS.MySqlDatabase Then Return False
            If Not MySqlUsername = CS.MySqlUsername Then Return False
            If Not MySqlPassword = CS.MySqlPassword Then Return False

            If Not SerializedFilePath = CS.SerializedFilePath Then Return False

            If Not MySqlPort = CS.MySqlPort Then Return False


            Return True
        End Function
    End Class

End Namespace


Namespace DBInspector.DBEntities
    ''' <summary>
    ''' Describes one column's definition, and Table.ColumnMatches compares it field by field
    ''' against another column.
    ''' </summary>
    <Serializable()> Public Class Column
        ''' <summary>
        ''' Precision and Scale start at -1 and are compared only when the column type is decimal.
        ''' </summary>
        Public Precision As Double = -1
        Public Scale As Double = -1

        Public DBProvider As DBProviders
        Public SQLColumnType As ColumnTypes
        Public IsComputed As Boolean = False
        Public ComputedText As String = ""
        Public IsPersisted As Boolean = False
        Public PrimaryKey As Boolean = False
        ''' <summary>
        ''' Table.ColumnMatches treats -1 on either side as matching any length.
        ''' </summary>
        Public MaxLength As Long = 0
        Public AutoIncrement As Boolean = False
        Public IsNullable As Boolean = False
        Public HasDefault As Boolean = False
        Public DefaultValue As String = ""
        Private _DefaultConstraintName As String = ""
        ''' <summary>
        ''' When brackets are requested the name is wrapped only if it is non-empty, so an unset
        ''' constraint name stays empty instead of becoming "[]".
        ''' </summary>
        Public Property DefaultConstraintName(Optional ByVal IncludeSquareBrackets As Boolean = False) As String
            Get
                Dim Name As String = _DefaultConstraintName
                If IncludeSquareBrackets AndAlso Not Name = "" Then
                    If Not Name.StartsWith("[") Then Name = "[" & Name
                    If Not Name.EndsWith("]") Then Name &= "]"
                End If

                Return Name
            End Get
            Set(ByVal Value As String)
                _DefaultConstraintName = Value
            End Set
        End Property

        Private _DisplayName As String = ""

        ''' <summary>
        ''' Reads and writes go through DisplayName, so Name and DisplayName always hold the same
        ''' text. Unlike DefaultConstraintName, an empty name with brackets requested comes back as
        ''' "[]".
        ''' </summary>
        Public Property Name(Optional ByVal IncludeSquareBrackets As Boolean = False) As String
            Get
                Dim D As String = DisplayName
                If IncludeSquareBrackets Then
                    If Not D.StartsWith("[") Then D = "[" & D
                    If Not D.EndsWith("]") Then D &= "]"
                End If
                Return D
            End Get
            Set(ByVal Value As String)
                DisplayName = Value
            End Set
        End Property

        Public Property DisplayName() As String
            Get
                Return _DisplayName
            End Get
            Set(ByVal Value As String)
                _DisplayName = Value
            End Set
        End Property


        ''' <summary>
        ''' Sorts columns by DisplayName using String.Compare, which is culture-aware and
        ''' case-sensitive. Any item that is not a Column makes the DirectCast throw.
        ''' </summary>
        Class ColumnComparer
            Implements System.Collections.IComparer
            Public Function Compare(ByVal X As Object, ByVal Y As Object) As Integer Implements System.Collections.IComparer.Compare
                Return String.Compare(DirectCast(X, Column).DisplayName, DirectCast(Y, Column).DisplayName)
            End Function
        End Class

        Public Sub New(ByVal DBProvider As DBProviders, ByVal Name As String, ByVal ColumnType As ColumnTypes, ByVal PrimaryKey As Boolean, ByVal MaxLength As Long, ByVal AutoIncrement As Boolean, ByVal IsNullable As Boolean, ByVal HasDefault As Boolean, ByVal DefaultValue As String, ByVal DefaultConstraintName As String)
            Me.Name = Name
            Me.SQLColumnType = ColumnType
            Me.PrimaryKey = PrimaryKey
            Me.MaxLength = MaxLength
            Me.AutoIncrement = AutoIncrement
            Me.IsNullable = IsNullable
            Me.DBProvider = DBProvider
            Me.HasDefault = HasDefault
            Me.DefaultValue = DefaultValue
            ' Sets the raw constraint name through the property setter, which stores the value
            ' exactly as passed.
            Me.DefaultConstraintName() = DefaultConstraintName

        End Sub

        ''' <summary>
        ''' Fills only the name, type and primary-key flag. Every other field keeps its default, so
        ''' MaxLength is 0 rather than -1.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ColumnType As ColumnTypes, ByVal IsPrimaryKey As Boolean)
            Me.Name = Name
            Me.SQLColumnType = ColumnType
            Me.PrimaryKey = IsPrimaryKey
        End Sub

        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Describes one index by table name, index name, flags and an ordered list of column names.
    ''' </summary>
    <Serializable()> Public Class Index
        Public Name As String = ""
        Public PrimaryKey As Boolean = False
        Public Table As String = ""
        Public Clustered As Boolean = False
        Public NonClustered As Boolean = False
        Public Unique As Boolean = False
        Public IgnoreDuplicateKeys As Boolean = False
        ''' <summary>
        ''' Holds column names as strings, because HasColumns and GenerateCreateIndexSql read them
        ''' as String.
        ''' </summary>
        Public ColumnNames As New ArrayList

        Public Sub New()

        End Sub

        Public Sub New(ByVal Table As String, ByVal Name As String, ByVal PrimaryKey As Boolean)
            Me.Table = Table
            Me.Name = Name

            Me.PrimaryKey = PrimaryKey

        End Sub

        ''' <summary>
        ''' Always marks the index as not a primary key. The caller's ArrayList is stored by
        ''' reference, so later changes to that list show up in the index.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal Name As String, ByVal Clustered As Boolean, ByVal NonClustered As Boolean, ByVal Unique As Boolean, ByVal IgnoreDuplicateKeys As Boolean, ByVal ColumnNames As ArrayList)
            Me.Table = Table
            Me.Name = Name
            Me.PrimaryKey = False
            Me.Clustered = Clustered
            Me.NonClustered = NonClustered
            Me.Unique = Unique
            Me.IgnoreDuplicateKeys = IgnoreDuplicateKeys
            Me.ColumnNames = ColumnNames

        End Sub

        ''' <summary>
        ''' Checks set-like equality: the counts must match and each own name must appear in Cols,
        ''' while order is ignored. IndexOf uses ordinal string equality, so "Id" and "id" differ.
        ''' Duplicates are not counted, so {"a","a"} against {"a","b"} passes.
        ''' </summary>
        Public Function HasColumns(ByVal Cols As ArrayList) As Boolean

            If Not ColumnNames.Count = Cols.Count Then Return False
            Dim x As String
            For Each x In ColumnNames
                If Cols.IndexOf(x) = -1 Then Return False
            Next
            Return True
        End Function

        Public Function GenerateCreateIndexSql(ByVal DestinationIndex As Index) As String

            Dim tmp As String
            Dim tmpTable As String = Me.Table
            Dim tmpName As String = Name
            Dim sb As New StringBuilder(", ")
            Dim WithSB As New StringBuilder(", ")

            ' Each identifier gets a bracket only on a side that lacks one, so "dbo" becomes
            ' "[dbo]" and "[dbo]" stays unchanged.
            If Not tmpTable.StartsWith("[") Then tmpTable = "[" & tmpTable
            If Not tmpTable.EndsWith("]") Then tmpTable = tmpTable & "]"

            If Not tmpName.StartsWith("[") Then tmpName = "[" & tmpName
            If Not tmpName.EndsWith("]") Then tmpName = tmpName & "]"


            Dim s As String
            For Each s In ColumnNames

                tmp = s

                If Not tmp.StartsWith("[") Then tmp = "[" & tmp
                If Not tmp.EndsWith("]") Then tmp = tmp & "]"


                sb.Append(tmp)
            Next

            ' DROP_EXISTING is added only when a destination index is given and the
            ' clustered-to-nonclustered case does not apply. For example, destination
            ' Clustered=True with this index NonClustered=True gives True And True, so the option
            ' is skipped; any other combination adds it.
            If Not DestinationIndex Is Nothing Then
                If (DestinationIndex.Clustered And NonClustered) = False Then
                    WithSB.Append("DROP_EXISTING")
                End If
            End If


            ' IIf evaluates both branches and returns Object, so CStr is needed to join the
            ' optional UNIQUE, CLUSTERED and NONCLUSTERED keywords into the string.
            tmp = "CREATE " & CStr(IIf(Unique, "UNIQUE ", "")) & CStr(IIf(Clustered, "CLUSTERED ", "")) & CStr(IIf(NonClustered, "NONCLUSTERED ", "")) & "INDEX " & tmpName & " ON " & tmpTable & " (" & sb.ToString & ")"

            If IgnoreDuplicateKeys Then WithSB.Append("IGNORE_DUP_KEY")

            If WithSB.Length > 0 Then
                tmp &= " WITH " & WithSB.ToString
            End If

            Return tmp
        End Function
    End Class

    ''' <summary>
    ''' A stored procedure's name, body text and length, built the same way as the other text-based
    ''' objects.
    ''' </summary>
    <Serializable()> Public Class StoredProcedure
        Inherits BaseTextBasedObject
        Public Sub New()
        End Sub
        Public Sub New(ByVal Name As String, ByVal Content As String, ByVal Length As Long)
            Me.Content = Content
            Me.Name = Name
            Me.Length = Length
        End Sub
    End Class

    <Serializable()> Public Class UserDefinedFunction
        Inherits BaseTextBasedObject
        Public Sub New()
        End Sub
        Public Sub New(ByVal Name As String, ByVal Content As String, ByVal Length As Long)
            Me.Content = Content
            Me.Name = Name
            Me.Length = Length
        End Sub
    End Class

    <Serializable()> Public Class Trigger
        Inherits BaseTextBasedObject
        Public Sub New()
        End Sub
        Public Sub New(ByVal Name As String, ByVal Content As String, ByVal Length As Long)
            Me.Content = Content
            Me.Name = Name
            Me.Length = Length
        End Sub
    End Class

    ''' <summary>
    ''' Shared shape for schema objects whose definition is held as text: a name, the body in
    ''' Content, and a Length value set by the subclass constructors.
    ''' </summary>
    Public MustInherit Class BaseTextBasedObject
        Public Name As String = ""
        Public Content As String = ""
        Public Length As Long = 0

    End Class

    <Serializable()> Public Class View
        Inherits BaseTextBasedObject
        ''' <summary>
        ''' Order starts at 0 and is a plain public field that callers set.
        ''' </summary>
        Public Order As Integer = 0
        Public Sub New()
        End Sub
        Public Sub New(ByVal Name As String, ByVal Content As String, ByVal Length As Long)
            Me.Content = Content
            Me.Name = Name
            Me.Length = Length
        End Sub
    End Class

    <Serializable()> Public Class Table

        ''' <summary>
        ''' The XmlElement attribute tells XmlSerializer that the untyped ArrayList holds Column
        ''' elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(GetType(SydaRa.DB.DBInspector.DBEntities.Column))> Public Columns As New ArrayList
        Public DBProvider As DBProviders = DBProviders.none
        Public Owner As String = ""
        ''' <summary>
        ''' Backing store for Name, kept without brackets or owner prefix.
        ''' </summary>
        Public _Name As String = ""

        Public Sub New()

        End Sub

        Public Sub New(ByVal Name As String)
            Me.Name() = Name
        End Sub


        ''' <summary>The same as Name, so a table can be written T(IncludeSquareBrackets, PrefixOwner).</summary>
        Default Public ReadOnly Property Item(ByVal IncludeSquareBrackets As Boolean, ByVal PrefixOwner As Boolean) As String
            Get
                Return Name(IncludeSquareBrackets, PrefixOwner)
            End Get
        End Property

        ''' <summary>
        ''' The owner is prefixed only when it is non-empty, and it is bracketed even when the table
        ''' name is not. With Owner "dbo" and name "Users": Name(True, True) gives "[dbo].[Users]",
        ''' and Name(False, True) gives "[dbo].Users".
        ''' </summary>
        Public Property Name(Optional ByVal IncludeSquareBrackets As Boolean = False, Optional ByVal PrefixOwner As Boolean = False) As String
            Get
                Dim N As String = _Name
                If IncludeSquareBrackets Then
                    If Not N.StartsWith("[") Then N = "[" & N
                    If Not N.EndsWith("]") Then N &= "]"
                End If

                If PrefixOwner = True Then
                    If Not Owner = "" Then
                        Dim O As String = Owner
                        If Not O.StartsWith("[") Then O = "[" & O
                        If Not O.EndsWith("]") Then O &= "]"
                        N = O & "." & N
                    End If
                End If
                Return N
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the first column in Columns whose full definition matches C, or Nothing. Names
        ''' are compared without case. A nullability difference is ignored when either side is
        ''' MSAccess. A length difference counts only when neither side is -1 and both share a
        ''' provider, so 50 on SqlServer against 100 on MySql still matches.
        ''' </summary>
        Public Function ColumnMatches(ByVal C As Column) As Column
            Dim tmp As Column
            For Each tmp In Me.Columns
                Dim Found As Boolean = True
                If Not tmp.Name(False).ToLower = C.Name(False).ToLower Then Found = False
                If Not tmp.AutoIncrement = C.AutoIncrement Then Found = False
                If Not tmp.SQLColumnType = C.SQLColumnType Then Found = False
                If Not tmp.IsNullable = C.IsNullable Then
                    If Not (tmp.DBProvider = DBProviders.MSAccess OrElse C.DBProvider = DBProviders.MSAccess) Then
                        Found = False
                    End If
                End If
                If Not tmp.MaxLength = C.MaxLength Then
                    ' Not binds looser than the comparison here, so this reads as (tmp.MaxLength
                    ' <> -1) And (C.MaxLength <> -1).
                    If Not tmp.MaxLength = -1 And Not C.MaxLength = -1 Then
                        If tmp.DBProvider = C.DBProvider Then
                            Found = False
                        End If
                    End If
                End If
                ' The types are already required to be equal above, so checking only C's type is
                ' enough to limit the precision and scale test to decimal columns.
                If C.SQLColumnType = ColumnTypes.decimal Then
                    If Not tmp.Precision = C.Precision Then Found = False
                    If Not tmp.Scale = C.Scale Then Found = False
                End If
                If Not tmp.IsComputed = C.IsComputed Then Found = False
                ' Formula text and persistence are compared only for computed columns, since
                ' IsComputed on both sides must already agree.
                If tmp.IsComputed Then
                    If Not tmp.ComputedText = C.ComputedText Then Found = False
                    If Not tmp.IsPersisted = C.IsPersisted Then Found = False
                End If
                If Not tmp.HasDefault = C.HasDefault Then Found = False
                If Not tmp.DefaultValue = C.DefaultValue Then Found = False

                If Found Then Return tmp
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Finds a column by name without case. When no name matches, the function ends without a
        ''' Return and gives Nothing.
        ''' </summary>
        Public Function GetColumnByName(ByVal C As Column) As Column
            For Each tmp As Column In Columns
                If tmp.Name(False).ToLower = C.Name(False).ToLower Then Return tmp
            Next
        End Function

        ''' <summary>
        ''' Compares bracketed, lower-cased names, so "Id" and "[ID]" both become "[id]" and match.
        ''' </summary>
        Public Function ColumnExists(ByVal C As Column) As Column

            Dim tmp As Column
            For Each tmp In Me.Columns
                If tmp.Name(True).ToLower = C.Name(True).ToLower Then
                    Return tmp
                End If
            Next

            Return Nothing
        End Function


    End Class

    ''' <summary>
    ''' One generated change script for a schema object, with flags for selection, ignoring and
    ''' whether it has run, plus the last error text.
    ''' </summary>
    <Serializable()> Public Class SqlCommand

        Public HasBeenRun As Boolean = False
        Public IsSelected As Boolean = False
        Public LastError As String = ""
        ''' <summary>
        ''' Holds one or more SQL strings, which BackupSql and RestoreOriginalSql read as String.
        ''' </summary>
        Public SQL As New ArrayList

        Public Description As String = ""
        Public Type As SqlCommandTypes
        ''' <summary>
        ''' UserComment, DescriptionOfCurrentObject and ReplaceTextRuleMsg each start with a line
        ''' break, so text appended later begins on a new line.
        ''' </summary>
        Public UserComment As New StringBuilder(vbCrLf)
        Public DescriptionOfCurrentObject As New StringBuilder(vbCrLf)
        Public ObjectName As String = ""
        Public Ignore As Boolean = False

        Public ReplaceTextRuleMsg As New StringBuilder(vbCrLf)

        ''' <summary>
        ''' Stays Nothing until BackupSql runs, and RestoreOriginalSql checks for that.
        ''' </summary>
        Private OriginalSQL As ArrayList


        ''' <summary>
        ''' Replaces any earlier snapshot with a new list holding copies of the current SQL strings,
        ''' so later edits to SQL leave the snapshot unchanged.
        ''' </summary>
        Public Sub BackupSql()
            OriginalSQL = New ArrayList
            For Each SqlStr As String In SQL
                OriginalSQL.Add(String.Copy(SqlStr))
            Next
        End Sub

        ''' <summary>
        ''' Does nothing if no backup exists. Otherwise it rebuilds SQL from copies of the snapshot,
        ''' which stays intact, so the restore can be repeated.
        ''' </summary>
        Public Sub RestoreOriginalSql()
            If OriginalSQL Is Nothing Then Exit Sub
            SQL.Clear()
            For Each SqlStr As String In OriginalSQL
                SQL.Add(String.Copy(SqlStr))
            Next
        End Sub

        Public Sub New()

        End Sub

        Enum SqlCommandTypes
            CreateTable
            UpdateTable
            CreateColumn
            UpdateColumn
            CreatePrimaryKey
            UpdatePrimaryKey
            CreateStoredProcedure
            UpdateStoredProcedure
            CreateView
            UpdateView
            CreateIndex
            UpdateIndex
            CreateFunction
            UpdateFunction
            CreateTrigger
            UpdateTrigger
            MirrorData
        End Enum

        Public Sub New(ByVal Type As SqlCommandTypes, ByVal ObjectName As String, ByVal Description As String, Optional ByVal SQL As String = "")
            Me.Type = Type
            Me.ObjectName = ObjectName
            Me.Description = Description
            ' An empty SQL argument, the default, leaves the SQL list empty rather than adding a
            ' blank statement.
            If Not SQL = "" Then Me.SQL.Add(SQL)
        End Sub

    End Class

End Namespace
