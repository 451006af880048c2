Imports TrustsDB

'Reports that are built entirely in word.
'They can take a multitude of formats or forms

Namespace CustomReports
'''<summary>
''' This is a custom report built entirely from a word document that is stored on the disk as an XML serialization class.
'''</summary>
<Serializable()> Partial Public Class WordDocument
    Inherits BaseReport

    ''' <summary>
    ''' Path of the .tmt file as last loaded or saved. SaveToDisk compares it with
    ''' PathToSerializedObject to detect a rename.
    ''' </summary>
    Private OriginalPathToSerializedObject As String = ""
    Public UseMultipleDocuments As Boolean = False
    Public Client1Document As New WordDocumentDetails
    Public Client2Document As New WordDocumentDetails
    ''' <summary>
    ''' Controls how many documents Generate writes when the trust has a second client. OnlyClient1
    ''' always writes one.
    ''' </summary>
    Enum BindMultipleDocumentTypes
        IfAddressesAreDifferent = 0
        Always = 1
        OnlyClient1 = 2
    End Enum
    Public BindMultipleDocumentType As BindMultipleDocumentTypes = BindMultipleDocumentTypes.IfAddressesAreDifferent

    <Serializable()> Public Class WordDocumentDetails
        Private _FileName As String

        ''' <summary>
        ''' Not serialized. ReloadDocument rebuilds it from the template each time it runs.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> Public Bookmarks As New ArrayList

        ''' <summary>
        ''' Only BookmarkBinding items can be serialized in this list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(GetType(BookmarkBinding))> Public BookMarkBindings As New ArrayList

        Public Property FileName() As String
            Get
                FileName = _FileName
            End Get
            Set(ByVal Value As String)
                _FileName = Value
            End Set
        End Property

        Public ReadOnly Property PathToWordTemplate() As String
            Get
                If FileName = "" Then
                    PathToWordTemplate = ""
                Else
                    ' Templates resolve under TemplateDirectory, so the same FileName follows the
                    ' configured folder.
                    PathToWordTemplate = IO.Path.Combine(TemplateDirectory.FullName, FileName)
                End If
            End Get
        End Property

        Public Function ReloadDocument(Optional ByVal KeepDocumentOpen As Boolean = False, Optional ByVal DocVisible As Boolean = False) As Microsoft.Office.Interop.Word.Document
            ' Cleared first, so an empty name, a missing file or an invalid path leaves no stale
            ' bookmarks. In those cases Nothing is returned.
            Bookmarks.Clear()
            If PathToWordTemplate = "" Then Exit Function
            'Load the current document and retrieve all of the bookmarks
            Dim D As Microsoft.Office.Interop.Word.Document
            Try
                ' FileInfo throws on paths with illegal characters; that case is treated like a
                ' missing file.
                Dim fl As New IO.FileInfo(PathToWordTemplate)
                If fl.Exists = False Then 'Do not load file
                    Exit Function
                End If
            Catch
                Exit Function 'Invalid filename
            End Try
            ' Every call starts its own Word instance.
            Dim W As New Microsoft.Office.Interop.Word.Application
            W.Visible = DocVisible 'Show word
            ' Opened read-only (third argument), so reading the bookmarks does not change the
            ' template on disk.
            D = W.Documents.Open(PathToWordTemplate, Nothing, True)

            Dim B As Microsoft.Office.Interop.Word.Bookmark
            For Each B In D.Bookmarks
                Bookmarks.Add(B.Name)
            Next

            ' With KeepDocumentOpen set, the caller owns D and its Word instance and must close
            ' and quit them.
            If KeepDocumentOpen = False Then
                'Close word and discard
                D.Close()
                W.Quit()
            End If

            'Pass the document back if they want to keep it open
            ReloadDocument = D
        End Function

    End Class

    <Serializable()> Public Class BookmarkBinding
        Public BookmarkName As String = ""
        Public BindingMethodName As String = ""

        ''' <summary>
        ''' XML deserialization needs this parameterless constructor.
        ''' </summary>
        Sub New()

        End Sub

        Sub New(ByVal Bookmark As String, ByVal MethodName As String)
            BookmarkName = Bookmark
            BindingMethodName = MethodName
        End Sub
    End Class

    ''' <summary>
    ''' ShortNameValue is still "" here. The original path is therefore the template folder plus
    ''' ".tmt", and LoadWordTemplates does nothing. As a result, a newly named object always counts
    ''' as renamed on its first save.
    ''' </summary>
    Sub New()
        OriginalPathToSerializedObject = PathToSerializedObject
        LoadWordTemplates()
    End Sub

    Sub LoadWordTemplates()
        'Load each of the word document
        If ShortNameValue <> "" Then
            'The Single Client Document
            Try
                ' These names must match RenameWordDocument's pattern: "<ShortName> - Single
                ' Client.doc" and "<ShortName> - Multiple Clients.doc". Any FileName that was
                ' loaded from disk is overwritten here.
                Client1Document.FileName = ShortNameValue & " - Single Client.doc"
                Client1Document.ReloadDocument()
            Catch ex As Exception
                ' Any failure while opening the template is reported as an unrecognizable format,
                ' and the message names only the path.
                Throw New Exception("The file " & Client1Document.PathToWordTemplate & " has an unrecognizable format")
            End Try

            'the multiple client document
            Try
                Client2Document.FileName = ShortNameValue & " - Multiple Clients.doc"
                Client2Document.ReloadDocument()
            Catch ex As Exception
                Throw New Exception("The file " & Client2Document.PathToWordTemplate & " has an unrecognizable format")
            End Try
        End If
    End Sub

    Public ReadOnly Property PathToSerializedObject() As String
        Get
            ' Example: ShortName "Annual Letter" gives "<TemplateDirectory>\Annual Letter.tmt".
            ' Reading TemplateDirectory creates the folder if it is missing.
            PathToSerializedObject = IO.Path.Combine(TemplateDirectory.FullName, ShortName() & ".tmt")
        End Get
    End Property

    '''<summary>
    ''' This is a public static member that has the ability to load this reference from disk.
    ''' If you pass a null string, then a new object is returned.
    '''</summary>
    Public Shared Function Create(Optional ByVal PathToObject As String = "") As WordDocument
        Dim WD As New WordDocument
        If PathToObject = "" Then
            'Nothing - create a new object
        Else
            ' A non-empty path must exist; otherwise this throws rather than returning a new
            ' object.
            If IO.File.Exists(PathToObject) = False Then Throw New Exception("File " & PathToObject & " does not exist")
            Try
                WD = SydaRa.Objects.Serialization.LoadObjectFromDisk(GetType(WordDocument), PathToObject, "data")
                ' Reset after loading so that a later SaveToDisk treats the loaded name as the
                ' original. Only a changed ShortName then counts as a rename.
                WD.OriginalPathToSerializedObject = WD.PathToSerializedObject 'This the orignal document. That way we can see the change when the file name has changed
            Catch ex As Exception
                Throw New Exception("The template could not be loaded (" & ex.Message & ")")
            End Try
        End If

        'Mark
        WD.LoadWordTemplates()

        'Return
        Create = WD
    End Function

    <System.Xml.Serialization.XmlIgnore()> Public Shared ReadOnly Property TemplateDirectory() As IO.DirectoryInfo
        Get
            'Get or Create the template documents directory
            Dim Folder As IO.DirectoryInfo
            Dim TemplateFolder As String = TrustsDB.[Global].LocalSettings.GetSetting(TrustsDB.[Global].LocalSettingType.DatabasePath, "")
            If TemplateFolder <> "" Then
                ' The setting's parent folder is used. For example, "C:\Data\Trusts.mdb" gives
                ' "C:\Data", and then "C:\Data\DocumentTemplates" below.
                Folder = New IO.DirectoryInfo(IO.Path.GetDirectoryName(TemplateFolder))
            Else
                Folder = TrustsDB.[Global].GetApplicationPath("")
            End If

            Folder = New IO.DirectoryInfo(IO.Path.Combine(Folder.FullName, "DocumentTemplates"))
            ' Created on every read if missing, so callers can rely on the folder existing.
            If Folder.Exists = False Then Folder.Create()
            Dim T As String = Folder.FullName
            TemplateDirectory = Folder
        End Get
    End Property

    <System.Xml.Serialization.XmlIgnore()> Public Shared ReadOnly Property _InstallTemplateDefaultsDirectory() As IO.DirectoryInfo
        Get
            'This is the installation defaults directory
            Dim D As IO.DirectoryInfo = New IO.DirectoryInfo(IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath))
            ' Defaults live beside the executable's folder, not inside it. For example,
            ' "C:\App\bin\x.exe" gives "C:\App\_DocTemplates", which is created if absent.
            D = D.Parent
            If D.GetDirectories("_DocTemplates").Length = 0 Then D.CreateSubdirectory("_DocTemplates")
            D = D.GetDirectories("_DocTemplates")(0)
            Return D
        End Get
    End Property

    ''' <summary>
    ''' Order matters here. The name clash check runs before anything is written, and the new .tmt
    ''' is written before the old one is deleted. OriginalPathToSerializedObject moves to the new
    ''' path only after both Word templates are renamed.
    ''' </summary>
    Public Function SaveToDisk() As Boolean
        'Checks to see if the object name has been changed.
        If OriginalPathToSerializedObject <> PathToSerializedObject Then
            'The name has been changed OR it doesn't lead to an existing object 
            'Check to see if the new file name already exists on disk. 
            If IO.File.Exists(PathToSerializedObject) = True Then
                'Do not save anything
                Throw New Exception("You already have a template called " & ShortName() & ". Please choose another")
            End If
        End If

        ' Recomputed from the current bindings before serializing, so RequiresGiftID matches what
        ' is saved.
        _GiftIDRequired = DocumentRequiresGiftID(Client1Document) OrElse DocumentRequiresGiftID(Client2Document)

        'Save the serialized word template
        Try
            SydaRa.Objects.Serialization.SaveObjectToDisk(Me, PathToSerializedObject, "data")
        Catch ex As Exception
            Throw New Exception("Your template could not be saved. Please ensure that the name of the template conforms to standard file naming conventions")
        End Try

        'Rename the only two word documents that can exist
        Try
            ' Reached only after the new .tmt has been saved, so it already exists if anything
            ' below fails.
            If OriginalPathToSerializedObject <> PathToSerializedObject Then
                If IO.File.Exists(OriginalPathToSerializedObject) = True Then
                    IO.File.Delete(OriginalPathToSerializedObject)
                End If

                'Rename the documents
                RenameWordDocument("Single Client")
                RenameWordDocument("Multiple Clients")

                OriginalPathToSerializedObject = PathToSerializedObject
            End If
        Catch ex As Exception
            Throw New Exception("Your file was saved, but the original object could not be removed. Please manually delete the template at " & OriginalPathToSerializedObject)
        End Try

        'Return true - the document has been saved
        Return True
    End Function

    ''' <summary>This renames one of the word documents, not the serialized objects</summary>
    Private Sub RenameWordDocument(ByVal DocName As String)
        Dim Src As String = IO.Path.GetDirectoryName(OriginalPathToSerializedObject) & "\" & IO.Path.GetFileNameWithoutExtension(OriginalPathToSerializedObject) & " - " & DocName & ".doc"
        Dim Dest As String = IO.Path.GetDirectoryName(PathToSerializedObject) & "\" & IO.Path.GetFileNameWithoutExtension(PathToSerializedObject) & " - " & DocName & ".doc"
        ' Copy and then delete. A missing source or an existing destination skips the rename and
        ' leaves the files as they are. Example: renaming "Letter" to "Reminder" moves "Letter -
        ' Single Client.doc" to "Reminder - Single Client.doc".
        If IO.File.Exists(Src) = True And IO.File.Exists(Dest) = False Then
            Try
                IO.File.Copy(Src, Dest)
                IO.File.Delete(Src)
            Catch ex As Exception
                Throw New Exception("One of your word templates could not be renamed. Please manually rename the template files")
            End Try
        End If
    End Sub

#Region " Class Implementation "

    Public _GiftIDRequired As Boolean = False

    ''' <summary>
    ''' A binding counts only when its method name is a public method on DatabaseParser that carries
    ''' FieldDescriptionAttribute. Unknown names and methods without the attribute are ignored. An
    ''' overloaded name makes GetMethod throw AmbiguousMatchException.
    ''' </summary>
    Private Function DocumentRequiresGiftID(ByVal WD As WordDocumentDetails) As Boolean
        'See if the current document has any bindings that require a gift ID.
        'This is important when the word template is first saved
        For Each B As BookmarkBinding In WD.BookMarkBindings
            If B.BindingMethodName <> "" Then
                'Check to see if this user requires a gift ID
                Dim M As System.Reflection.MethodInfo = GetType(DatabaseParser).GetMethod(B.BindingMethodName)
                If Not M Is Nothing Then
                    If M.GetCustomAttributes(GetType(DatabaseParser.FieldDescriptionAttribute), True).Length > 0 Then
                        Dim O As DatabaseParser.FieldDescriptionAttribute = M.GetCustomAttributes(GetType(DatabaseParser.FieldDescriptionAttribute), True)(0)
                        If O.RequiresTrustGiftID = True Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Uses the same lookup as DocumentRequiresGiftID but tests RequiresAddress instead.
    ''' </summary>
    Private Function DocumentRequiresAddress(ByVal WD As WordDocumentDetails) As Boolean
        'See if the current document has any bindings that require an address.
        For Each B As BookmarkBinding In WD.BookMarkBindings
            If B.BindingMethodName <> "" Then
                'Check to see if this binding requires an address
                Dim M As System.Reflection.MethodInfo = GetType(DatabaseParser).GetMethod(B.BindingMethodName)
                If Not M Is Nothing Then
                    If M.GetCustomAttributes(GetType(DatabaseParser.FieldDescriptionAttribute), True).Length > 0 Then
                        Dim O As DatabaseParser.FieldDescriptionAttribute = M.GetCustomAttributes(GetType(DatabaseParser.FieldDescriptionAttribute), True)(0)
                        If O.RequiresAddress = True Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        Return False
    End Function

    Public Overrides ReadOnly Property DocumentGroupName() As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides ReadOnly Property AlertTypes() As String
        Get
            Return _AlertTypes
        End Get
    End Property

    Public Overrides Function Description() As String
        Return DescriptionValue
    End Function

    Public Overrides Sub Generate(ByVal Database As SydaRa.DB.MSAccess)
        Dim Cl1Add As String, Cl1Intro As String, Cl2Add As String, Cl2Intro As String
        Dim Dic As Data.DataTable = TrustDB.GetTrust(Database, TrustID, False)
        If Dic.Rows.Count = 0 Then Throw New Exception("Trust #" & TrustID & " does not exist")

        Dim Trust As Data.DataRow = Dic.Rows(0)
        Dim C1 As Data.DataRow
        Try
            ' Rows(0) throws when no person matches, and that is reported as a missing client.
            C1 = PersonDB.GetPeople(Database, SydaRa.Conversion.ToInteger(Trust("ClientID1")), False, True, True).Rows(0) 'First client always needs to exist
        Catch ex As Exception
            Throw New Exception("Please specify a client for this Trust")
        End Try
        Dim C2 As Data.DataRow
        ' A ClientID2 of 0 means there is no second client, and C2 then stays Nothing.
        If SydaRa.Conversion.ToInteger(Trust("ClientID2")) <> 0 Then C2 = PersonDB.GetPeople(Database, SydaRa.Conversion.ToInteger(Trust("ClientID2")), False, True, True).Rows(0) 'clientid2 is optional

        Dim Gift As Data.DataRow
        ' Without a gift ID, Gift is passed on as Nothing.
        If TrustGiftID <> 0 Then
            Try
                Gift = TrustDB.GetGift(Database, TrustGiftID)
            Catch ex As Exception
                Throw New Exception("Gifting #" & TrustGiftID & " could not be loaded: " & ex.Message)
            End Try
        End If

        Dim DocumentsRequiresAddress As Boolean = DocumentRequiresAddress(Client1Document) OrElse DocumentRequiresAddress(Client2Document)

        Dim BothClientsHaveSameAddress As Boolean = False

        ' CreateAddress returns 2 only when both clients exist and their addresses differ,
        ' compared case-insensitively.
        If [Global].CreateAddress(C1, C2, Cl1Add, Cl1Intro, Cl2Add, Cl2Intro) = 2 Then
            BothClientsHaveSameAddress = True
        End If

        If C2 Is Nothing Then
            '******
            '*Single client only
            '******
            'We have one client only on he trust
            GenerateForClient(Database, Client1Document, GetFileNameForClient(PersonDB.ParsePersonFullName(C1)), Trust, C1, C2, Gift)
        Else
            ' The Multiple Clients template is used only when UseMultipleDocuments is set.
            ' Otherwise the single-client template serves both clients.
            Dim CurrentDocument As WordDocumentDetails = If(UseMultipleDocuments = True, Client2Document, Client1Document)
            '*******************
            '* Multiple Client
            '*******************
            Dim BindDocument As Boolean
            'we have more than one client on the trust
            Select Case BindMultipleDocumentType
                Case BindMultipleDocumentTypes.Always
                    BindDocument = True
                Case BindMultipleDocumentTypes.IfAddressesAreDifferent
                    ' True exactly when CreateAddress returned 2.
                    BindDocument = BothClientsHaveSameAddress
                Case BindMultipleDocumentTypes.OnlyClient1
                    BindDocument = False
            End Select

            ' The two calls swap C1 and C2, so each client is the primary person in a file named
            ' after them.
            If BindDocument = True Then
                'We need to bind two documents - one for either of the clients
                GenerateForClient(Database, CurrentDocument, GetFileNameForClient(PersonDB.ParsePersonFullName(C1)), Trust, C1, C2, Gift)
                GenerateForClient(Database, CurrentDocument, GetFileNameForClient(PersonDB.ParsePersonFullName(C2)), Trust, C2, C1, Gift)
            Else
                'We need to bind one document - either the first document will suffice
                GenerateForClient(Database, CurrentDocument, GetFileNameForClient(PersonDB.ParsePersonFullName(C1)), Trust, C1, C2, Gift)
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property LongName() As String
        Get
            Return LongNameValue
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresGiftID() As Boolean
        Get
            Return _GiftIDRequired
        End Get
    End Property

    Public Overrides Sub SetFollowUpTasks()

    End Sub

    Public Overrides Sub SetParameters()
    End Sub

    Public Overrides Function ShortName() As String
        Return ShortNameValue
    End Function

    ''' <summary>
    ''' There is no Return, so this yields 0.
    ''' </summary>
    Public Overrides ReadOnly Property SortOrder() As Integer
        Get

        End Get
    End Property

#End Region
    ''' <summary>
    ''' Read by AppliesToAlertType. Entries are wrapped in semicolons.
    ''' </summary>
    Public _AlertTypes As String = ""

    Public DescriptionValue As String = ""
    Public LongNameValue As String = ""
    Public ShortNameValue As String = ""

End Class

End Namespace
