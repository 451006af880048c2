Imports System.Windows.Forms
Imports TrustManager
Imports TrustReports.CustomReports
Imports TM = TrustManager.Global

''' <summary>
''' Documents from the console: a precedent made in the precedent editor with a binding, and a
''' file imported into a trust.
''' </summary>
Public Class DocumentTests
    Inherits ProgramFixture

    ''' <summary>Clicks the console's Documents menu entry with the text given.</summary>
    Private Shared Sub DocumentsMenu(ByVal Main As ConsoleForm2, ByVal Text As String)
        ' First throws when no entry has that text, so a renamed menu entry fails here.
        Main.MIDocuments.MenuItems.Cast(Of MenuItem).First(Function(M) M.Text = Text).PerformClick()
    End Sub

    <Fact>
    Public Sub PrecedentIsCheckedSavedAndBindingABookmarkMarksItUnsaved()
        Connect()
        ' The default templates are placed and then copied into the template directory, so Gift
        ' Letter is available to open in the editor.
        PlaceDefaultTemplates()
        TM.CopyDocumentTemplates(False)
        Dim Method As String = ""
        Dim UnsavedAfterBinding, StayedOpen As Boolean
        ' The first save, with no name, gives the Invalid Data message. The .doc written next
        ' holds a [[GiftValue]] marker, which the Word stub reads as a bookmark, so reloading
        ' lists GiftValue for binding.
        Dim Edit As Action(Of Form) = Sub(F As Form)
                                          Dim Editor As CustomReports.ViewDocumentsForm = CType(F, CustomReports.ViewDocumentsForm)
                                          Editor.MMSave.PerformClick()
                                          Editor.TxtName.Text = "Deed of Gift"
                                          File.WriteAllText(Path.Combine(WordDocument.TemplateDirectory.FullName, "Deed of Gift - Single Client.doc"), "You gave [[GiftValue]]" & vbCrLf)
                                          Dim Template As CustomReports.SetBindings = Editor.ClientTemplate1
                                          ClickLink(Template.BtnReloadBookmarks)
                                          Editor.MMSave.PerformClick()
                                          SelectItem(Template.LstBookmarks, "GiftValue")
                                          Dim Binding As ListViewItem = Template.LstClient1.LstBindings.Items(0)
                                          ' The binding's method name is kept from its Tag, to
                                          ' compare with the saved .tmt below.
                                          Method = CStr(Binding.Tag)
                                          SelectItem(Template.LstClient1.LstBindings, Binding.Text)
                                          ' A trailing * on the editor's title marks unsaved
                                          ' changes.
                                          UnsavedAfterBinding = Editor.Text.EndsWith("*")
                                          Editor.MMSave.PerformClick()
                                          ' The bookmark still selected stays with this precedent when another is opened.
                                          Editor.MMOpen.MenuItems.Cast(Of MenuItem).First(Function(M) M.Text = "Gift Letter").PerformClick()
                                          Editor.MMSave.PerformClick()
                                          ' Cancel at the save prompt keeps the editor open; No then closes it.
                                          Editor.TxtDescription.Text = "Draft"
                                          ' The changed description makes Exit ask about saving.
                                          ' Cancel leaves DialogResult at None, and the second
                                          ' Exit, answered No, closes the editor.
                                          Editor.MMExit.PerformClick()
                                          StayedOpen = Editor.DialogResult = DialogResult.None
                                          Editor.MMExit.PerformClick()
                                      End Sub
        ' The handlers follow the asserted messages in order: a close for the Word message, Edit
        ' for the editor, a close for Invalid Data, then Cancel and No for the two save prompts.
        Using D As New Dialogs(Sub(F As Form) F.Close(), Edit, Sub(F As Form) F.Close(), Dialogs.Press("BtnCanc"), Dialogs.Press("BtnNo")), Main As ConsoleForm2 = OpenConsole()
            DocumentsMenu(Main, "Create a new document precedent...")
            Assert.Equal({"[Microsoft Word Required]", "[Invalid Data]", "Save changes?", "Save changes?"}, D.Messages)
            Dim Entries As IEnumerable(Of MenuItem) = Main.MIDocuments.MenuItems.Cast(Of MenuItem)
            ' The new precedent is looked for among the Documents entries and one level of their
            ' submenus.
            Assert.Contains(Entries.Concat(Entries.SelectMany(Function(M) M.MenuItems.Cast(Of MenuItem)())), Function(M) M.Text = "Deed of Gift")
        End Using
        Assert.True(UnsavedAfterBinding)
        Assert.True(StayedOpen)
        ' The saved Deed of Gift holds exactly one binding, GiftValue, with the method taken from
        ' the list.
        Dim Saved As WordDocument = WordDocument.Create(Path.Combine(WordDocument.TemplateDirectory.FullName, "Deed of Gift.tmt"))
        Dim Bound As WordDocument.BookmarkBinding = Saved.Client1Document.BookMarkBindings.Cast(Of WordDocument.BookmarkBinding).Single()
        Assert.Equal("GiftValue", Bound.BookmarkName)
        Assert.Equal(Method, Bound.BindingMethodName)
        Dim GiftLetter As WordDocument = WordDocument.Create(Path.Combine(WordDocument.TemplateDirectory.FullName, "Gift Letter.tmt"))
        ' Gift Letter, saved after being opened in the same editor, holds a GiftValue binding to
        ' Client1GiftValue.
        Assert.Contains(GiftLetter.Client1Document.BookMarkBindings.Cast(Of WordDocument.BookmarkBinding), Function(B) B.BookmarkName = "GiftValue" AndAlso B.BindingMethodName = "Client1GiftValue")
    End Sub

    <Fact>
    Public Sub FileIsImportedIntoTheTrustChosen()
        Connect()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        Dim Letter As String = Path.Combine(Folder, "Letter from IRD.txt")
        File.WriteAllText(Letter, "Tax return received")
        ' The first save, with no file, gives the "No file has been specified" message. The second
        ' save imports the letter with its notes.
        Dim Import As Action(Of Form) = Sub(F As Form)
                                            Dim Upload As UploadDocForm = CType(F, UploadDocForm)
                                            Upload.BtnSave.PerformClick()
                                            Upload.TxtFile.Text = Letter
                                            Upload.TxtNotes.Text = "2029 return"
                                            Upload.BtnSave.PerformClick()
                                        End Sub
        ' The handlers cover the upload form, the trust chooser that selects Lee Family Trust, and
        ' an OK press for the message.
        Using D As New Dialogs(Import, ChooseTrust("Lee Family Trust"), Dialogs.Press("BtnOK")), Main As ConsoleForm2 = OpenConsole()
            Main.MMImportDocument.PerformClick()
            Assert.Equal("No file has been specified", D.Messages.Single())
        End Using
        ' Importing the same file name again is refused, and Cancel closes the form, so only one
        ' Document row exists afterwards.
        Dim ImportAgain As Action(Of Form) = Sub(F As Form)
                                                 CType(F, UploadDocForm).TxtFile.Text = Letter
                                                 CType(F, UploadDocForm).BtnSave.PerformClick()
                                                 CType(F, UploadDocForm).BtnCancel.PerformClick()
                                             End Sub
        Using D As New Dialogs(ImportAgain, ChooseTrust("Lee Family Trust"), Dialogs.Press("BtnOK")), Main As ConsoleForm2 = OpenConsole()
            Main.MMImportDocument.PerformClick()
            Assert.StartsWith("You have already imported a file with this name", D.Messages.Single())
        End Using
        Assert.Equal(1, Query("select * from Document").Count)
        Dim Document As DataRow = Query("select * from Document")(0)
        Assert.Equal(TrustID, CInt(Document("TrustID")))
        Assert.Equal("2029 return", CStr(Document("DocDesc")))
        ' The imported copy sits under the trust's document path under the original file name,
        ' with its text unchanged.
        Assert.Equal("Tax return received", File.ReadAllText(ReportsDB.CreateDocumentPath(TrustID, "Letter from IRD.txt")))
    End Sub

    <Fact>
    Public Sub TasksGiftLetterIsMadeWithANewGiftingAndItsFollowUpTask()
        Connect()
        PlaceDefaultTemplates()
        TM.CopyDocumentTemplates(False)
        Dim GiftLetter As String = Path.Combine(WordDocument.TemplateDirectory.FullName, "Gift Letter.tmt")
        Dim Template As WordDocument = WordDocument.Create(GiftLetter)
        ' Adding Interview as a follow-up task to Gift Letter is what makes generation create the
        ' one Interview calendar item checked at the end.
        Template.FollowUpTasks.Add(TrustsDB.AlertDB.AlertTypes.Interview)
        Template.SaveToDisk()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        AddHouse(TrustID)
        ' The task dated yesterday is overdue, so the pending window lists it.
        AddTask(TrustID, "Annual gifting", Date.Today.AddDays(-1))
        ' The wizard moves on a step, presses the single button inside the current step panel, and
        ' then moves on twice more.
        Dim Wizard As Action(Of Form) = Sub(F As Form)
                                            Dim Steps As Reporting.CreateDocWizardForm = CType(F, Reporting.CreateDocWizardForm)
                                            Steps.BtnNext.PerformClick()
                                            Steps.PnlStep.Controls(0).Controls.OfType(Of Button).Single().PerformClick()
                                            Steps.BtnNext.PerformClick()
                                            Steps.BtnNext.PerformClick()
                                        End Sub
        ' A new gift of 20000 is created instead of choosing an existing one; its value lands in
        ' ItemValueForPerson1.
        Dim NewGift As Action(Of Form) = Sub(F As Form)
                                             Dim Gift As SelectGiftForm = CType(F, SelectGiftForm)
                                             Gift.RadCreate.Checked = True
                                             Gift.TxtDesc.Text = "Gifting for this year"
                                             Gift.TxtAmount1.Text = "20000"
                                             Gift.BtnOkay.PerformClick()
                                         End Sub
        Using D As New Dialogs(Wizard, NewGift, Dialogs.Press("BtnOK"), Dialogs.Press("BtnOkay"))
            TM.CheckForAlerts(True, False)
            SelectItem(TM.FrmCalendarAlert.LstAlerts, "Annual gifting")
            TM.FrmCalendarAlert.MIGenerate.PerformClick()
            Assert.StartsWith("These documents were created", D.Messages.Single())
        End Using
        Assert.Equal(20000.0, CDbl(Query("select ItemValueForPerson1 from TrustGift")(0)(0)))
        Dim Letter As String = ReportsDB.CreateDocumentPath(TrustID, CStr(Query("select FileName from Document")(0)(0)))
        ' 20000 appears in the letter with a dollar sign, a thousands separator and two decimals.
        Assert.Contains("$20,000.00", File.ReadAllText(Letter))
        ' Generating from the task marks its documentation as generated.
        Assert.True(CBool(Query("select HasGeneratedDocumentation from Calendar where Notes='Annual gifting'")(0)(0)))
        Assert.Equal(1, Query("select * from Calendar where AlertItemRef='Interview'").Count)
    End Sub

End Class
