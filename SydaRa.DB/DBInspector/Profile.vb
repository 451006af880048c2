' Holds one comparison profile: source and destination connection settings, a name, a last-access
' time, the rules to apply and mapped tables, all as public fields written through XmlSerializer
' attributes. LoadFromCommandLine builds a profile from command-line arguments. It logs the
' arguments with passwords masked, resolves -type into both connection settings through the Type
' property, then fills each side's fields with GetCommandLineVariable and checks the required
' switches. ProfileComparer orders profiles by name or by last access, and the shared Flags
' properties return help text describing the accepted switches.
Imports SydaRa.DB.DBInspector.Rules

Namespace DBInspector
<Serializable()> Public Class Profile
    Public IsCurrent As Boolean = False
    Public IsSaved As Boolean = False
    Public Source As New ConnectionSettings
    Public Destination As New ConnectionSettings
    Public Name As String = ""
    ''' <summary>
    ''' Defaults to the construction time; the bydate comparer orders on it.
    ''' </summary>
    Public WhenLastAccessed As DateTime = Date.Now
    ''' <summary>
    ''' Rules is an untyped ArrayList, so XmlSerializer needs each concrete element type listed here
    ''' to write it and read it back. A new rule class stored in Rules needs its own XmlElement
    ''' entry, or serialization raises an error.
    ''' </summary>
    <Xml.Serialization.XmlElement(GetType(BaseRule)), _
    Xml.Serialization.XmlElement(GetType(Ignore)), _
    Xml.Serialization.XmlElement(GetType(IgnoreWhiteSpace)), _
    Xml.Serialization.XmlElement(GetType(ReplaceText))> Public Rules As New ArrayList
    ''' <summary>
    ''' IComparer for ArrayList.Sort and similar calls. Both orders are ascending, so bydate puts
    ''' the least recently accessed profile first.
    ''' </summary>
    Public Class ProfileComparer
        Implements IComparer

        Public Shadows Type As ProfileComparerTypes = ProfileComparerTypes.byname
        Public Enum ProfileComparerTypes
            bydate
            byname
        End Enum

        ''' <summary>
        ''' Both arguments are cast to Profile, so anything else raises InvalidCastException. Names
        ''' compare with String.Compare, which is case-sensitive and culture-aware; for example,
        ''' 'Alpha' against 'beta' gives a negative result. A Type value outside the two cases falls
        ''' through and returns 0, treating every pair as equal.
        ''' </summary>
        Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Select Case Type
                Case ProfileComparerTypes.bydate
                    Return Date.Compare(CType(x, Profile).WhenLastAccessed, CType(y, Profile).WhenLastAccessed)
                Case ProfileComparerTypes.byname
                    Return String.Compare(CType(x, Profile).Name, CType(y, Profile).Name)
            End Select
        End Function

        Public Sub New(ByVal Type As ProfileComparerTypes)
            Me.Type = Type
        End Sub

    End Class

    ''' <summary>
    ''' Write-only; it sets the same type on both sides, so a single -type switch decides how both
    ''' the Source and Destination blocks of LoadFromCommandLine are filled. Either side left
    ''' Nothing is skipped.
    ''' </summary>
    Public WriteOnly Property Type() As ConnectionSettings.ProfileTypes
        Set(ByVal Value As ConnectionSettings.ProfileTypes)
            If Source IsNot Nothing Then
                Source.Type = Value
            End If
            If Destination IsNot Nothing Then
                Destination.Type = Value
            End If
        End Set
    End Property
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Source, Destination, Rules and MappingTables keep their field initialisers; only the name
    ''' and access time are taken from the arguments.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal WhenLastAccessed As DateTime)
        Me.Name = Name
        Me.WhenLastAccessed = WhenLastAccessed
    End Sub
    ''' <summary>
    ''' Name and owner pair stored in MappingTables, serialized through the XmlElement attribute on
    ''' that list.
    ''' </summary>
    <Serializable()> Public Class MappedTable
        Public Name As String = ""
        Public Owner As String = ""
    End Class
    <Xml.Serialization.XmlElement(GetType(Profile.MappedTable))> Public MappingTables As New ArrayList

    ''' <summary>
    ''' Builds a profile from switch and value pairs such as -type MSAccess -sourcefile a.mdb
    ''' -destinationfile b.mdb. The source and destination Select blocks run one after another
    ''' against the same type. Each throws when its required switches are empty, but only if the
    ''' matching Required argument is True, so a caller needing one side only can pass False for the
    ''' other.
    ''' </summary>
    Public Shared Function LoadFromCommandLine(ByVal Cmd As String(), ByVal SourceRequired As Boolean, ByVal DestinationRequired As Boolean) As Profile

        Dim LogCmd As New Text.StringBuilder(" ", 100, True)
        Dim s As String
        Dim MaskNext As Boolean = False
        ' Logging masks the argument that follows any argument ending in 'password'
        ' (case-insensitive), so -sourcepassword secret is logged with ***** in place of the
        ' value. The flag decides only for the next argument.
        For Each s In Cmd
            If MaskNext Then
                LogCmd.Append("*****")
            Else
                LogCmd.Append(s)
            End If
            MaskNext = Conversion.ToText(s).ToLower.EndsWith("password")
        Next
        Trace.WriteLine("Processing command line: " & LogCmd.ToString, "info")


        Dim P As New Profile
        P.Name = "Database Inspector"
        P.WhenLastAccessed = DateTime.Now

        ' An absent -type switch and a -type switch with no value after it both come back as an
        ' empty string and fall to the Sql Server default.
        Dim ProfileType As String = GetCommandLineVariable(Cmd, "type")

        If ProfileType = "" Then
            P.Type = ConnectionSettings.ProfileTypes.SqlServer
            Trace.WriteLine("No database type has been specified - Microsoft Sql Server assumed. Use the -type switch to specify a database type.", "info")
        Else
            ' Matching is case-insensitive against the enumeration names, so -type msaccess
            ' selects MSAccess. -type none is accepted here but is then rejected by the Case Else
            ' below.
            P.Type = ConnectionSettings.ProfileTypes.none
            Dim Recognized As Boolean = False
            Dim pt As String
            For Each pt In [Enum].GetNames(GetType(ConnectionSettings.ProfileTypes))
                If pt.ToLower = ProfileType.ToLower Then
                    P.Type = CType([Enum].Parse(GetType(ConnectionSettings.ProfileTypes), pt), ConnectionSettings.ProfileTypes)
                    Recognized = True
                    Exit For
                End If
            Next
            If Not Recognized Then
                ' The error message lists every enumeration name except none.
                Dim st As New Text.StringBuilder(", ", 100, True)
                For Each pt In [Enum].GetNames(GetType(ConnectionSettings.ProfileTypes))
                    If pt <> ConnectionSettings.ProfileTypes.none.ToString Then
                        st.Append(pt.ToString)
                    End If
                Next
                Throw New Exception("An unrecognized type was provided. Please use one of: " & st.ToString)
            End If

        End If

        ' Requirements differ by type: Access needs -sourcefile, Sql Server needs both
        ' -sourceserver and -sourcedatabase, and Excel needs -sourcefile, stored as
        ' ODBCSourceFile. Username, password and workgroup stay empty strings when absent. Every
        ' other type, including none, throws.
        Select Case P.Source.Type
            Case ConnectionSettings.ProfileTypes.MSAccess

                P.Source.MsAccessFile = GetCommandLineVariable(Cmd, "sourcefile")
                P.Source.MsAccessPassword = GetCommandLineVariable(Cmd, "sourcepassword")
                P.Source.MsAccessUsername = GetCommandLineVariable(Cmd, "sourceusername")
                P.Source.MsAccessWorkgroup = GetCommandLineVariable(Cmd, "sourceworkgroup")

                If SourceRequired Then
                    If P.Source.MsAccessFile = "" Then
                        Throw New Exception("MS Access command lines must include the following flags: -sourcefile")
                    End If
                End If
            Case ConnectionSettings.ProfileTypes.SqlServer

                P.Source.MsSqlPassword = GetCommandLineVariable(Cmd, "sourcepassword")
                P.Source.MsSqlDatabase = GetCommandLineVariable(Cmd, "sourcedatabase")
                P.Source.MsSqlServer = GetCommandLineVariable(Cmd, "sourceserver")
                P.Source.MsSqlUsername = GetCommandLineVariable(Cmd, "sourceusername")

                If SourceRequired Then
                    If (P.Source.MsSqlServer = "" Or P.Source.MsSqlDatabase = "") Then
                        Throw New Exception("Sql Server command lines must include the following flags: -sourceserver -sourcedatabase")
                    End If
                End If

            Case ConnectionSettings.ProfileTypes.Excel
                P.Source.ODBCSourceFile = GetCommandLineVariable(Cmd, "sourcefile")
                If SourceRequired Then
                    If P.Source.ODBCSourceFile = "" Then
                        Throw New Exception("Excel command lines must include the -sourcefile flag")
                    End If
                End If
            Case Else
                Throw New Exception("Sorry, the '" & P.Source.Type.ToString & "' connection type is not supported")
        End Select

        ' Mirrors the source block with the destination switches; because both sides share one
        ' type, a profile built here always has the same type for source and destination.
        Select Case P.Destination.Type
            Case ConnectionSettings.ProfileTypes.MSAccess

                P.Destination.MsAccessFile = GetCommandLineVariable(Cmd, "destinationfile")
                P.Destination.MsAccessPassword = GetCommandLineVariable(Cmd, "destinationpassword")
                P.Destination.MsAccessUsername = GetCommandLineVariable(Cmd, "destinationusername")
                P.Destination.MsAccessWorkgroup = GetCommandLineVariable(Cmd, "destinationworkgroup")
                If DestinationRequired Then
                    If P.Destination.MsAccessFile = "" Then
                        Throw New Exception("MS Access command lines must include the following flags: -destinationfile")
                    End If
                End If
            Case ConnectionSettings.ProfileTypes.SqlServer

                P.Destination.MsSqlPassword = GetCommandLineVariable(Cmd, "destinationpassword")
                P.Destination.MsSqlDatabase = GetCommandLineVariable(Cmd, "destinationdatabase")
                P.Destination.MsSqlServer = GetCommandLineVariable(Cmd, "destinationserver")
                P.Destination.MsSqlUsername = GetCommandLineVariable(Cmd, "destinationusername")
                If DestinationRequired Then
                    If (P.Destination.MsSqlServer = "" Or P.Destination.MsSqlDatabase = "") Then
                        Throw New Exception("Sql Server command lines must include the following flags: -destinationserver -destinationdatabase")
                    End If
                End If

            Case ConnectionSettings.ProfileTypes.Excel
                P.Destination.ODBCSourceFile = GetCommandLineVariable(Cmd, "destinationfile")
                If DestinationRequired Then
                    If P.Destination.ODBCSourceFile = "" Then
                        Throw New Exception("Excel command lines must include the -destinationfile flag")
                    End If
                End If
            Case Else
                Throw New Exception("Sorry, the '" & P.Destination.Type.ToString & "' connection type is not supported")
        End Select

        Return P
    End Function

    ''' <summary>
    ''' Finds the first argument equal to the key, after prefixing '-' when it is missing and
    ''' lower-casing both sides, then returns the following argument with its case kept. A key that
    ''' is last or absent gives an empty string. A value wrapped in double quotes loses every
    ''' leading and trailing quote character, so -SourceServer followed by a quoted db1 gives db1.
    ''' The following argument is not checked, so -sourcefile followed by -destinationfile yields
    ''' '-destinationfile'.
    ''' </summary>
    Private Shared Function GetCommandLineVariable(ByVal Cmd As String(), ByVal KeyName As String) As String
        If Not KeyName.StartsWith("-") Then KeyName = "-" & KeyName
        KeyName = KeyName.ToLower
        Dim Counter As Integer
        For Counter = 0 To Cmd.Length - 1
            Dim test As String = Conversion.ToText(Cmd(Counter)).ToLower
            If test = KeyName Then
                If Counter + 1 >= Cmd.Length Then
                    Return ""
                Else
                    Dim Retval As String = Cmd(Counter + 1)
                    If Retval.StartsWith("""") And Retval.EndsWith("""") Then
                        Retval = Retval.TrimStart(CType("""", Char)).TrimEnd(CType("""", Char))
                    End If
                    Return Retval
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Help text for the Access switches: the switch name on one line, its description on the next,
    ''' and entries separated by a blank line. The Sql Server and general properties below use the
    ''' same layout.
    ''' </summary>
    Public Shared ReadOnly Property MSAccessFlags() As String
        Get
            Return "-sourcefile" & vbCrLf & _
"The fully qualified path to the source Microsoft Access file (usually with a *.mdb file extension)." & vbCrLf & vbCrLf & _
"-sourceworkgroup" & vbCrLf & _
"The fully qualified path to the source Microsoft Access Workgroup file (usually with a *.mdw file extension). If left blank, the default system.mdw file is used." & vbCrLf & vbCrLf & _
"-sourceusername (optional)" & vbCrLf & _
"The username used in the connection string to the source database." & vbCrLf & vbCrLf & _
"-sourcepassword (optional)" & vbCrLf & _
"The password used in the connection string to the source database." & vbCrLf & vbCrLf & _
"-destinationfile" & vbCrLf & _
"The fully qualified path to the destination Microsoft Access file (usually with a *.mdb file extension)." & vbCrLf & vbCrLf & _
"-destinationworkgroup" & vbCrLf & _
"The fully qualified path to the destination Microsoft Access Workgroup file (usually with a *.mdw file extension). If left blank, the default system.mdw file is used." & vbCrLf & vbCrLf & _
"-destinationusername (optional)" & vbCrLf & _
"The username used in the connection string to the destination database." & vbCrLf & vbCrLf & _
"-destinationpassword (optional)" & vbCrLf & _
"The password used in the connection string to the destination database." & vbCrLf & vbCrLf
        End Get
    End Property

    Public Shared ReadOnly Property MSSqlServerFlags() As String
        Get
            Return "-sourceserver" & vbCrLf & _
"The server name of the source database." & vbCrLf & vbCrLf & _
"-sourcedatabase" & vbCrLf & _
"The source database name" & vbCrLf & vbCrLf & _
"-sourceusername (optional)" & vbCrLf & _
"The username used in the connection string to the source database. If left blank, Trusted Security is assumed." & vbCrLf & vbCrLf & _
"-sourcepassword (optional)" & vbCrLf & _
"The password used in the connection string to the source database." & vbCrLf & vbCrLf & _
"-destinationserver" & vbCrLf & _
"The server name of the destination database." & vbCrLf & vbCrLf & _
"-destinationdatabase" & vbCrLf & _
"The destination database name" & vbCrLf & vbCrLf & _
"-destinationusername (optional)" & vbCrLf & _
"The username used in the connection string to the destination database. If left blank, Trusted Security is assumed." & vbCrLf & vbCrLf & _
"-destinationpassword (optional)" & vbCrLf & _
"The password used in the connection string to the destination database." & vbCrLf & vbCrLf
        End Get
    End Property

    ''' <summary>
    ''' LoadFromCommandLine itself reads none of these three switches.
    ''' </summary>
    Public Shared ReadOnly Property GeneralFlags() As String
        Get
            Return "-saveto" & vbCrLf & _
"The fully qualified file name to which you wish to save the generated Sql Script file." & vbCrLf & vbCrLf & _
"-logto" & vbCrLf & _
"The fully qualified path name to save the trace output to. If not supplied, then a default log file called 'Log.html' is created alongside the DBInspector.exe executable file." & vbCrLf & vbCrLf & _
"-profile" & vbCrLf & _
"Rather than passing all the connection flags, you can pass the name of an existing Database Inspector Profile using the -profile flag. Not only does this make the command line easier, but it also allows the system to apply any Rules or Mappings which you may have created for this profile." & vbCrLf & vbCrLf
        End Get
    End Property

End Class

End Namespace
