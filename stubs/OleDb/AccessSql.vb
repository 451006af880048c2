' Stand-in for the Access/Jet OLE DB provider (System.Data.OleDb) over SQLite, because Mono has no
' working OleDb. This file turns the Access SQL the program sends into SQLite's.
Namespace OleDb

    ''' <summary>Jet's Str(): Null stays Null, a value of 0 or more gets a leading space, 5 gives " 5".</summary>
    <SqliteFunction(Name:="Str", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetStr
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args As Object()) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return Str(Convert.ToDouble(args(0), CultureInfo.InvariantCulture))
        End Function
    End Class

    ''' <summary>
    ''' Access to SQLite. Statements are split into tokens so that string literals, [names] and
    ''' #dates# are never mistaken for SQL. Rules: #date# becomes 'yyyy-MM-dd HH:mm:ss'; TOP n
    ''' becomes LIMIT n; @@IDENTITY becomes last_insert_rowid(); a + chain with a string literal in
    ''' it becomes ||; Mid becomes substr (Str is the SQL function JetStr); MSysObjects becomes a
    ''' query over sqlite_master; Jet DDL types become SQLite's, and what SQLite cannot alter is
    ''' skipped. True/False, [names], "strings", LIKE '%',
    ''' bracketed joins, UNION and IN (select) are SQLite's already.
    ''' </summary>
    Friend Module AccessSql

        ''' <summary>The formats the program writes #date# literals in, with the current culture.</summary>
        Private ReadOnly DateFormats As String() = {"d MMM yyyy", "d MMM yyyy H:mm:ss", "yyyy MM d HH:mm:ss", "yyyy-MM-dd H:mm:ss"}

        ''' <summary>Access functions renamed to their SQLite namesake.</summary>
        Private ReadOnly Functions As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {{"Mid", "substr"}}

        ''' <summary>Jet's object table, as far as the program reads it: user tables have Type 1.</summary>
        Private Const MSysObjects As String = "(select name as Name, 1 as Type from sqlite_master where type='table' and name not like 'sqlite!_%' escape '!')"

        ''' <summary>Jet DDL types that SQLite (and the reader's type names) spell differently.</summary>
        Private ReadOnly DdlTypes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"MEMO", "TEXT"}, {"BIT", "BOOLEAN"}, {"BYTE", "TINYINT"}, {"SINGLE", "REAL"}, {"LONGBINARY", "BLOB"}}

        ''' <summary>The default a NOT NULL column gets when SQLite adds it to existing rows (0 otherwise).</summary>
        Private ReadOnly DdlDefaults As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"TEXT", "''"}, {"VARCHAR", "''"}, {"DATETIME", "'1899-12-30 00:00:00'"}, {"BLOB", "x''"}}

        Private Const Ident As String = "(\[[^\]]*\]|[^\s(]+)"
        Private ReadOnly Token As New Regex("\s+|'(?:[^']|'')*'|""(?:[^""]|"""")*""|\[[^\]]*\]|#[^#']*#|@@\w+|\w+|.", RegexOptions.Singleline)
        Private ReadOnly NoOp As New Regex("^\s*ALTER\s+TABLE\s+" & Ident & "\s+(ALTER\s+COLUMN|ADD\s+CONSTRAINT|DROP\s+CONSTRAINT)\b", RegexOptions.IgnoreCase)
        Private ReadOnly CreateTable As New Regex("^(?<head>\s*CREATE\s+TABLE\s+" & Ident & "\s*\()(?<cols>.*)(?<tail>\)\s*;?\s*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private ReadOnly AddColumn As New Regex("^(?<head>\s*ALTER\s+TABLE\s+" & Ident & "\s+ADD\s+COLUMN\s+)(?<cols>.*?)(?<tail>\s*;?\s*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private ReadOnly AlterView As New Regex("^\s*ALTER\s+VIEW\s+(?<name>" & Ident & ")", RegexOptions.IgnoreCase)
        Private ReadOnly CreateView As New Regex("^\s*CREATE\s+VIEW\s+" & Ident & "\s+AS\s+", RegexOptions.IgnoreCase)
        Private ReadOnly Column As New Regex("^(?<name>\s*" & Ident & "\s+)(?<type>\w+)(?<len>\s*\([\d\s,]*\))?(?<rest>.*)$", RegexOptions.Singleline)

        ''' <summary>How dates are stored and compared: text that sorts as it reads.</summary>
        Friend Function SqlDate(ByVal value As Date) As String
            Return value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The select that a view's stored CREATE VIEW statement holds.</summary>
        Friend Function ViewBody(ByVal sql As String) As String
            Return CreateView.Replace(sql, "")
        End Function

        Public Function Translate(ByVal sql As String) As String
            If NoOp.IsMatch(sql) Then
                Trace.WriteLine("OleDb stand-in: SQLite columns take any type and keys cannot be altered, so this is skipped: " & sql)
                Return "SELECT 0 WHERE 0"
            End If

            Dim T As New List(Of String)
            Dim S As New List(Of Integer) ' the tokens that are not white space
            For Each M As Match In Token.Matches(sql)
                If M.Value.Trim() <> "" Then S.Add(T.Count)
                T.Add(M.Value)
            Next

            For K As Integer = 0 To S.Count - 1
                Dim W As String = T(S(K))
                If W.StartsWith("#") AndAlso W.Length > 1 Then
                    T(S(K)) = "'" & SqlDate(ParseDate(W.Trim("#"c))) & "'"
                ElseIf W.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase) Then
                    T(S(K)) = "last_insert_rowid()"
                ElseIf W.Equals("MSysObjects", StringComparison.OrdinalIgnoreCase) Then
                    T(S(K)) = MSysObjects
                ElseIf Functions.ContainsKey(W) AndAlso K + 1 < S.Count AndAlso T(S(K + 1)) = "(" Then
                    T(S(K)) = Functions(W)
                End If
            Next
            Concatenation(T, S)
            Top(T, S)

            Return Ddl(String.Concat(T))
        End Function

        Private Function ParseDate(ByVal text As String) As Date
            Dim Result As Date
            If Date.TryParseExact(text.Trim(), DateFormats, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, Result) Then Return Result
            Return Date.Parse(text, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>SELECT [DISTINCT] TOP n ... becomes SELECT [DISTINCT] ... LIMIT n.</summary>
        Private Sub Top(ByVal T As List(Of String), ByVal S As List(Of Integer))
            Dim K As Integer = S.FindIndex(Function(I) T(I).Equals("select", StringComparison.OrdinalIgnoreCase)) + 1
            If K = 0 Then Return
            If K < S.Count AndAlso T(S(K)).Equals("distinct", StringComparison.OrdinalIgnoreCase) Then K += 1
            If K + 1 >= S.Count OrElse Not T(S(K)).Equals("top", StringComparison.OrdinalIgnoreCase) Then Return
            Dim N As String = T(S(K + 1))
            T(S(K)) = ""
            T(S(K + 1)) = ""
            Dim Last As Integer = S(S.Count - 1)
            T(Last) = If(T(Last) = ";", " LIMIT " & N & ";", T(Last) & " LIMIT " & N)
        End Sub

        ''' <summary>
        ''' In a chain of terms joined by +, a string literal among the terms makes every + a
        ''' string join (||), as FirstName + ' ' + LastName. Chains of numbers stay sums.
        ''' </summary>
        Private Sub Concatenation(ByVal T As List(Of String), ByVal S As List(Of Integer))
            Dim Pluses As New List(Of Integer)
            For K As Integer = 1 To S.Count - 2
                If T(S(K)) = "+" Then Pluses.Add(K)
            Next
            Dim I As Integer = 0
            While I < Pluses.Count
                Dim J As Integer = I
                Dim JoinsStrings As Boolean = IsString(T(S(Pluses(I) - 1)))
                Do
                    JoinsStrings = JoinsStrings OrElse IsString(T(S(Pluses(J) + 1)))
                    If J + 1 >= Pluses.Count OrElse TermEnd(T, S, Pluses(J) + 1) + 1 <> Pluses(J + 1) Then Exit Do
                    J += 1
                Loop
                If JoinsStrings Then
                    For P As Integer = I To J
                        T(S(Pluses(P))) = "||"
                    Next
                End If
                I = J + 1
            End While
        End Sub

        Private Function IsString(ByVal token As String) As Boolean
            Return token.StartsWith("'") OrElse token.StartsWith("""")
        End Function

        ''' <summary>The last token of the term that starts at K: a name, Table.Column, f(...) or (...).</summary>
        Private Function TermEnd(ByVal T As List(Of String), ByVal S As List(Of Integer), ByVal K As Integer) As Integer
            If K + 1 < S.Count AndAlso T(S(K + 1)) = "(" AndAlso T(S(K)) <> "(" Then K += 1
            If T(S(K)) = "(" Then
                Dim Depth As Integer = 0
                Do
                    If T(S(K)) = "(" Then Depth += 1
                    If T(S(K)) = ")" Then Depth -= 1
                    If Depth = 0 OrElse K = S.Count - 1 Then Exit Do
                    K += 1
                Loop
            End If
            While K + 2 < S.Count AndAlso T(S(K + 1)) = "."
                K += 2
            End While
            Return K
        End Function

        ''' <summary>Jet DDL from the upgrade engine: Jet types to SQLite's, and ALTER VIEW as drop and create.</summary>
        Private Function Ddl(ByVal sql As String) As String
            Dim M As Match = CreateTable.Match(sql)
            Dim InCreate As Boolean = M.Success
            If Not InCreate Then M = AddColumn.Match(sql)
            If M.Success Then
                Dim Columns As New List(Of String)
                Dim Depth As Integer = 0
                Dim Start As Integer = 0
                Dim Cols As String = M.Groups("cols").Value
                For I As Integer = 0 To Cols.Length
                    If I = Cols.Length OrElse (Cols(I) = ","c AndAlso Depth = 0) Then
                        Columns.Add(DdlColumn(Cols.Substring(Start, I - Start), InCreate))
                        Start = I + 1
                    ElseIf Cols(I) = "("c Then
                        Depth += 1
                    ElseIf Cols(I) = ")"c Then
                        Depth -= 1
                    End If
                Next
                Return M.Groups("head").Value & String.Join(",", Columns) & M.Groups("tail").Value
            End If
            M = AlterView.Match(sql)
            If M.Success Then
                Dim View As String = M.Groups("name").Value
                Return "DROP VIEW IF EXISTS " & View & "; CREATE VIEW " & View & sql.Substring(M.Length)
            End If
            Return sql
        End Function

        ''' <summary>
        ''' One column: "[ID] INT IDENTITY NOT NULL" becomes an autonumber key in CREATE TABLE; MEMO and
        ''' TEXT(n) compare ignoring case as in Jet; a Yes/No is never Null and defaults to False; a
        ''' NOT NULL column added to a table gets a default, which SQLite requires.
        ''' </summary>
        Private Function DdlColumn(ByVal def As String, ByVal inCreate As Boolean) As String
            Dim M As Match = Column.Match(def)
            If Not M.Success Then Return def
            Dim SqlType As String = M.Groups("type").Value.ToUpperInvariant()
            If DdlTypes.ContainsKey(SqlType) Then SqlType = DdlTypes(SqlType)
            Dim Length As String = M.Groups("len").Value
            Dim Rest As String = M.Groups("rest").Value
            Dim Options As RegexOptions = RegexOptions.IgnoreCase
            If Regex.IsMatch(Rest, "\bIDENTITY\b", Options) Then
                Rest = Regex.Replace(Rest, "\bIDENTITY\b", "", Options)
                If Not inCreate Then Trace.WriteLine("OleDb stand-in: SQLite adds no autonumber column to a table; added as INTEGER: " & def)
                SqlType = If(inCreate, "INTEGER PRIMARY KEY AUTOINCREMENT", "INTEGER")
                Length = ""
            End If
            If (SqlType = "TEXT" OrElse SqlType = "VARCHAR") AndAlso Not Regex.IsMatch(Rest, "\bCOLLATE\b", Options) Then Length &= " COLLATE NOCASE"
            If SqlType = "BOOLEAN" Then Rest = Regex.Replace(Rest, "\b(NOT\s+)?NULL\b", "NOT NULL", Options)
            If Regex.IsMatch(Rest, "\bNOT\s+NULL\b", Options) AndAlso Not Regex.IsMatch(Rest, "\bDEFAULT\b", Options) AndAlso
               (SqlType = "BOOLEAN" OrElse (Not inCreate AndAlso Not SqlType.StartsWith("INTEGER PRIMARY"))) Then
                Dim Value As String = Nothing
                DdlDefaults.TryGetValue(SqlType, Value)
                Rest = Rest.TrimEnd() & " DEFAULT " & If(Value, "0") & " "
            End If
            Return M.Groups("name").Value & SqlType & Length & Rest
        End Function

    End Module

End Namespace
