' Builds the reports available for a trust, lists them as a table, and opens the trust documents
' stored on disk. GetReportTypes gathers report objects from two sources: concrete BaseReport
' classes in TrustReports*.dll files beside the executable, and serialized WordDocument templates.
' Each report gets the document font, the trust ID and a destination path under the document root,
' and the list is then sorted. GetReportTypesDT turns that list into ShortName/LongName rows.
' ViewDocument joins the document root, the trust ID and a stored file name, and both roots are
' created on first use.
Imports TrustsDB
Imports System.Xml
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Reflection
Imports SydaRa.Conversion

Public Class ReportsDB

    ''' <summary>
    ''' Each call reloads assemblies and templates through GetReportTypes. ShortName goes to
    ''' DocumentTypeRef and LongName to FriendlyName.
    ''' </summary>
    Public Shared Function GetReportTypesDT(ByVal TrustID As Integer, ByVal TrustName As String) As DataTable

        Dim Reports As ArrayList = GetReportTypes(TrustID, TrustName)
        Dim DT As New DataTable
        DT.Columns.Add("DocumentTypeRef", GetType(String))
        DT.Columns.Add("FriendlyName", GetType(String))

        For Each BR As TrustReports.BaseReport In Reports
            Dim DR As DataRow = DT.NewRow

            DR("DocumentTypeRef") = BR.ShortName
            DR("FriendlyName") = BR.LongName

            DT.Rows.Add(DR)
        Next

        Return DT

    End Function

    ''' <summary>
    ''' The connection is open only for the lookup; Finally closes it before any file is touched.
    ''' </summary>
    Shared Sub ViewDocument(ByVal DocumentID As Integer)
        Dim DR As DataRow

        Try
            [Global].Database.OpenConnection()
            ' Rows(0) throws when no document matches, so that case ends in the catch's message.
            DR = DocumentDB.GetDocuments([Global].Database, 0, 0, "", DocumentID, False).Rows(0)
            If DR Is Nothing Then
                Throw New Exception
            End If
        Catch ex As Exception
            MessageBox.ShowMessage("The database does not contain a reference to document #" & DocumentID, MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        Finally
            [Global].Database.CloseConnection()
        End Try

        Dim FullPath As String
        Try
            Dim TrustID As Integer = ToInteger(DR("TrustID"))
            FullPath = CreateDocumentPath(TrustID, ToText(DR("FileName")))

            Dim FI As New FileInfo(FullPath)
            If Not FI.Exists Then
                MessageBox.ShowMessage("This file no longer exists at '" & FullPath & "'", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If

            ' Process.Start with a file path opens the file in the application registered for its
            ' type.
            Process.Start(FullPath)
        Catch ex As Exception
            MessageBox.ShowMessage("The document could not be displayed", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Shared Function CreateDocumentPath(ByVal TrustID As Integer, ByVal FileName As String) As String
        ' Needs GetDocumentRoot's trailing backslash; TrustID 12 and "a.doc" give root &
        ' "12\a.doc".
        Return GetDocumentRoot() & TrustID & "\" & FileName
    End Function

    Shared Function GetDocumentRoot() As String
        Dim DirInfo As DirectoryInfo
        ' The DatabasePath setting names a file, and its folder is the base; when the setting is
        ' empty, the application path is used instead.
        Dim CustomPath As String = TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.DatabasePath, "")
        If CustomPath <> "" Then
            DirInfo = New DirectoryInfo(Path.GetDirectoryName(CustomPath))
        Else
            DirInfo = TrustsDB.Global.GetApplicationPath("")
        End If
        DirInfo = New DirectoryInfo(Path.Combine(DirInfo.FullName, "Documents\Trusts"))
        If Not DirInfo.Exists Then
            DirInfo.Create()
        End If

        Dim Str As String = DirInfo.FullName
        ' Adds the separator that CreateDocumentPath concatenates onto; GetHeaderImageRoot does
        ' not add one.
        If Not Str.EndsWith("\") Then
            Str &= "\"
        End If
        Return Str
    End Function

    Shared Function GetHeaderImageRoot() As String
        Dim DirInfo As DirectoryInfo
        Dim CustomPath As String = TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.DatabasePath, "")
        If CustomPath <> "" Then
            DirInfo = New DirectoryInfo(Path.GetDirectoryName(CustomPath))
        Else
            DirInfo = TrustsDB.Global.GetApplicationPath("")
        End If
        DirInfo = New DirectoryInfo(Path.Combine(DirInfo.FullName, "headerimages"))
        If Not DirInfo.Exists Then
            DirInfo.Create()
        End If

        Return DirInfo.FullName
    End Function

    Shared Function GetReportTypes(ByVal TrustID As Integer, ByVal TrustName As String) As ArrayList

        Dim Out As New ArrayList
        Dim Font As Font
        Try
            Dim sFont As BBSFont
            Dim o As New XmlDocument
            ' The font setting holds a serialized BBSFont as XML. Any failure while loading or
            ' deserializing it falls back to 10-pixel Times New Roman.
            o.LoadXml(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DocumentFont, ""))
            sFont = SydaRa.Objects.Serialization.Deserialize(o.ChildNodes(0), GetType(BBSFont))
            Font = sFont.GetFont
        Catch ex As Exception
            Font = New Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        End Try

        Dim DocumentDirectory As String = GetDocumentRoot()

        ' Only assemblies whose file names start with TrustReports in the executable's folder are
        ' scanned, and they are loaded by assembly name.
        Dim Location As New DirectoryInfo(Path.GetDirectoryName((Application.ExecutablePath)))
        For Each FI As FileInfo In Location.GetFiles("TrustReports*.dll")
            Dim DLL As String = Path.GetFileNameWithoutExtension(FI.Name)
            Dim ASM As Assembly = Assembly.Load(DLL)
            For Each T As Type In ASM.GetTypes()
                ' WordDocument is left out here because its instances come from template files
                ' below.
                If T.IsSubclassOf(GetType(TrustReports.BaseReport)) And Not T.IsAbstract And Not T Is GetType(TrustReports.CustomReports.WordDocument) Then
                    Dim ClassName As String = T.FullName
                    ' CreateInstance needs a public parameterless constructor, or it yields
                    ' Nothing.
                    Dim R As TrustReports.BaseReport = ASM.CreateInstance(ClassName)
                    ' The destination is root, then the trust ID folder, then "TrustName,
                    ' ShortName <d MMM yyyy>.doc"; this code does not create that folder.
                    R.DestinationFileName = Path.Combine(DocumentDirectory, TrustID & "\" & TrustName & ", " & R.ShortName & " " & Date.Now.ToString("d MMM yyyy") & ".doc")
                    R.TrustID = TrustID
                    R.Font = Font
                    Out.Add(R)
                End If
            Next
        Next

        For Each FI As FileInfo In TrustReports.CustomReports.WordDocument.TemplateDirectory.GetFiles("*.tmt")
            ' A template that fails to load is traced and skipped, and the rest still load; errors
            ' while loading assemblies are not caught here.
            Try
                Dim w As TrustReports.CustomReports.WordDocument
                w = SydaRa.Objects.Serialization.LoadObjectFromDisk(GetType(TrustReports.CustomReports.WordDocument), FI.FullName, "data")
                w.Font = Font
                w.DestinationFileName = Path.Combine(DocumentDirectory, TrustID & "\" & TrustName & ", " & w.ShortName & " " & DateTime.Now.ToString("d MMM yyyy") & ".doc")
                w.TrustID = TrustID
                Out.Add(w)
            Catch ex As Exception
                Trace.WriteLine("Custom Report " & Path.GetFileNameWithoutExtension(FI.FullName) & " could not be loaded: " & ex.Message)
            End Try
        Next

        ' The final order is whatever ReportComparer defines.
        Out.Sort(New TrustReports.Components.ReportComparer)

        Return Out

    End Function

End Class
