' Defines rules that adjust or suppress queued SqlCommand objects. BaseRule.IsMatch decides
' whether a rule concerns a command by its type and object name, and each Apply override acts only
' when IsMatch holds. Ignore flags the command, IgnoreWhiteSpace flags it when only whitespace or
' ALTER versus CREATE differ, and ReplaceText rewrites its SQL lines. LoadRulesFromAssembly makes
' one default instance of each concrete rule class by reflection.
Namespace DBInspector.Rules

<Serializable()> Public Class Ignore
    Inherits BaseRule

    Public Sub New()

    End Sub
    Public Overrides ReadOnly Property FriendlyName() As String
        Get
            Return "Ignore"
        End Get
    End Property

    ''' <summary>
    ''' OR-ing keeps an Ignore flag set by an earlier rule; this rule never clears it.
    ''' </summary>
    Public Overrides Function Apply(ByRef SqlCmd As SydaRa.DB.DBInspector.DBEntities.SqlCommand) As Boolean

        Dim Matched As Boolean = IsMatch(SqlCmd)
        SqlCmd.Ignore = SqlCmd.Ignore Or Matched
        Return Matched

    End Function

End Class
<Serializable()> Public Class IgnoreWhiteSpace
    Inherits Ignore

    Public Sub New()

    End Sub
    Public Overrides ReadOnly Property FriendlyName() As String
        Get
            Return "Do not match differences in white space"
        End Get
    End Property

    ''' <summary>
    ''' Joins the SQL lines, lower-cases both sides, turns 'alter ' into 'create ' and strips all
    ''' whitespace before comparing. For example, 'ALTER VIEW v AS SELECT 1' against 'create view v
    ''' as' plus a line break and 'select 1' both become 'createviewvasselect1', so the command is
    ''' ignored. It returns whether the rule matched, not whether it ignored the command.
    ''' </summary>
    Public Overrides Function Apply(ByRef SqlCmd As SydaRa.DB.DBInspector.DBEntities.SqlCommand) As Boolean

        Dim Matched As Boolean = IsMatch(SqlCmd)
        If Matched Then

            Dim Source As String = ""
            Dim Destination As String = SqlCmd.DescriptionOfCurrentObject.ToString

            For Each s As String In SqlCmd.SQL
                Source &= s
            Next

            Source = Source.ToLower.Replace("alter ", "create ")
            Destination = Destination.ToLower.Replace("alter ", "create ")

            Dim r As New System.Text.RegularExpressions.Regex("\s")
            Source = r.Replace(Source, "")
            Destination = r.Replace(Destination, "")

            If Source = Destination Then
                SqlCmd.Ignore = True
            End If


        End If
        Return Matched

    End Function

End Class

<Serializable()> Public Class ReplaceText
    Inherits BaseRule

    Public FromText As String = ""
    Public ToText As String = ""

    Public Sub New()

    End Sub
    Public Overrides ReadOnly Property FriendlyName() As String
        Get
            Return "Replace Text"
        End Get
    End Property

    Public Overrides Function Apply(ByRef SqlCmd As SydaRa.DB.DBInspector.DBEntities.SqlCommand) As Boolean

        Dim Changed As Boolean = False
        Dim Matched As Boolean = IsMatch(SqlCmd)
        If Matched Then

            For index As Integer = 0 To SqlCmd.SQL.Count - 1
                Dim s As String = CType(SqlCmd.SQL(index), String)
                Dim Original As String = s
                ' FromText is a regular expression matched case-insensitively, and ToText is a
                ' replacement pattern; each changed line adds a message. The result is True only
                ' if some line changed, unlike the other rules, which return the match.
                s = System.Text.RegularExpressions.Regex.Replace(s, FromText, ToText, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If Original <> s Then
                    SqlCmd.SQL(index) = s
                    SqlCmd.ReplaceTextRuleMsg.Append("The rule '" & Name & "' has replaced the text '" & FromText & "' with '" & ToText & "'")
                    Changed = True
                End If
            Next

        End If
        Return Changed

    End Function

End Class

<Serializable()> Public MustInherit Class BaseRule

    Public Name As String = ""
    Public MustOverride ReadOnly Property FriendlyName() As String

    ''' <summary>
    ''' Command types the rule applies to. IsMatch passes this array to Array.IndexOf, which throws
    ''' on Nothing, so it must be set before Apply.
    ''' </summary>
    Public ObjectTypes() As DBEntities.SqlCommand.SqlCommandTypes

    Public ObjectName As String = ""
    Public NameMatchType As NameMatchTypes = NameMatchTypes.matches
    Public MustOverride Function Apply(ByRef SqlCmd As SydaRa.DB.DBInspector.DBEntities.SqlCommand) As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' A command's type must appear in ObjectTypes. Its name is then tested case-insensitively,
    ''' except for regex, which is case-sensitive and treats an invalid pattern as no match. An
    ''' empty ObjectName with matches accepts every name, and endswith '_log' accepts 'Audit_Log'.
    ''' </summary>
    Protected Function IsMatch(ByVal SqlCmd As DBEntities.SqlCommand) As Boolean

        Dim Index As Integer = Array.IndexOf(ObjectTypes, SqlCmd.Type)
        If Index = -1 Then
            Return False
        Else

            Dim Matched As Boolean = False
            Select Case NameMatchType

                Case NameMatchTypes.doesnotmatch
                    Matched = (ObjectName.ToLower <> SqlCmd.ObjectName.ToLower)
                Case NameMatchTypes.endswith
                    Matched = SqlCmd.ObjectName.ToLower.EndsWith(ObjectName.ToLower)
                Case NameMatchTypes.matches
                    If ObjectName = "" Then Return True
                    Matched = (ObjectName.ToLower = SqlCmd.ObjectName.ToLower)
                Case NameMatchTypes.startswith
                    Matched = SqlCmd.ObjectName.ToLower.StartsWith(ObjectName.ToLower)
                Case NameMatchTypes.regex
                    Try
                        Dim r As New System.Text.RegularExpressions.Regex(ObjectName)
                        Matched = r.IsMatch(SqlCmd.ObjectName)
                    Catch

                    End Try
            End Select
            Return Matched

        End If

    End Function

    ''' <summary>
    ''' Instantiates, through its parameterless constructor, each non-abstract class in this
    ''' assembly that derives directly or indirectly from BaseRule, so IgnoreWhiteSpace is included
    ''' through Ignore. A rule class without such a constructor makes CreateInstance throw here.
    ''' </summary>
    Public Shared Function LoadRulesFromAssembly() As ArrayList
        Dim result As New ArrayList
        Dim Rule As BaseRule
        Dim a As Reflection.Assembly = Reflection.Assembly.GetAssembly(GetType(BaseRule))
        For Each t As Type In a.GetTypes

            If t.IsSubclassOf(GetType(BaseRule)) Then
                If Not t.IsAbstract Then
                    Dim TypeName As String = t.FullName
                    Rule = CType(a.CreateInstance(TypeName), BaseRule)
                    result.Add(Rule)
                End If
            End If
        Next
        Return result
    End Function


End Class

End Namespace
