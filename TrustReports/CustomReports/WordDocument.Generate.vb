Imports TrustsDB

Namespace CustomReports

    Partial Public Class WordDocument

        ''' <summary>
        ''' Writes one document: the template's Word file with each bound bookmark filled with the
        ''' value its DatabaseParser field gives for this trust, client(s) and gift, saved as FileName.
        ''' </summary>
        Private Sub GenerateForClient(ByVal Database As SydaRa.DB.MSAccess, ByVal Details As WordDocumentDetails, ByVal FileName As String, ByVal Trust As DataRow, ByVal Client1 As DataRow, ByVal Client2 As DataRow, ByVal Gift As DataRow)
            ' A missing template fails here, before a Word instance is started.
            If Not IO.File.Exists(Details.PathToWordTemplate) Then Throw New Exception("The Word template " & Details.PathToWordTemplate & " could not be found")

            ' Company name and address are read from the shared Settings object.
            Dim Parser As New DatabaseParser(Trust, Client1, Client2, Gift, DocumentDate, _
                TrustsDB.[Global].Settings.GetSetting(TrustsDB.[Global].SettingType.CompanyName, ""), TrustsDB.[Global].Settings.GetSetting(TrustsDB.[Global].SettingType.CompanyAddress, ""))
            ' Binding happens once, before any bookmark reads a field through ReflectMember.
            Parser.BindData(Database)

            WordApplication = New Microsoft.Office.Interop.Word.Application
            ' The third argument opens the template read-only, so the filled copy is saved as
            ' FileName.
            Document = WordApplication.Documents.Open(Details.PathToWordTemplate, Nothing, True)
            For Each Binding As BookmarkBinding In Details.BookMarkBindings
                ' Bindings with no method name, or whose bookmark this template lacks, are skipped
                ' without error.
                If Binding.BindingMethodName <> "" AndAlso Document.Bookmarks.Exists(Binding.BookmarkName) Then
                    ' The bookmark's range text is replaced by the named field's value.
                    Document.Bookmarks(Binding.BookmarkName).Range.Text = Parser.ReflectMember(Binding.BindingMethodName)
                End If
            Next
            SaveCurrentDocument(FileName)
            Document.Close()
            ' Each generated document starts and quits its own Word instance.
            WordApplication.Quit()
        End Sub

    End Class

End Namespace
