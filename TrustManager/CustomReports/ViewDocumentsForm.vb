' Edits document templates that are stored as serialized .tmt files in the template directory.
' Each template pairs general settings with a single-client and a multiple-client Word template,
' hosted by the ClientTemplate1 and ClientTemplate2 controls. Assigning CurrentDocument is the
' central path: it offers to save pending edits, swaps in the new document, enables delete and
' generate only when the .tmt file exists, copies the document into the controls and marks the
' form saved. Every edit in a bound control goes through ItemChanged, which clears IsSaved, and
' the IsSaved setter rebuilds the caption and renames both Word files after the template name.
' Save validates the form, writes control values back into the document, writes it to disk and
' rebinds the Open menu; Generate and Delete rely on that saved state.
Imports TrustReports.CustomReports
Imports TrustManager.Reporting
Imports SydaRa.Forms
Imports SydaRa.Text
Imports SydaRa
Imports Crownwood.Magic.Controls



Namespace CustomReports


Public Class ViewDocumentsForm

    ''' <summary>
    ''' Wizard shown non-modally by MMGenerate_Click; each generation replaces it with a new
    ''' instance.
    ''' </summary>
    Private FrmWizard As CreateDocWizardForm
    ''' <summary>
    ''' False means the form holds unsaved edits: the CurrentDocument setter prompts to save when it
    ''' is False, and the Closing handler cancels when it is still False.
    ''' </summary>
    Private _IsSaved As Boolean = True ' bind data before this is set, otherwise the IsSaved=False event will cause an alert message
    ''' <summary>
    ''' Only the CurrentDocument setter assigns this, so every document switch passes through its
    ''' save prompt and rebinding.
    ''' </summary>
    Private _CurrentDocument As WordDocument

    ''' <summary>
    ''' The setter does more than store the flag: it rebuilds the caption and renames both Word
    ''' files. For example, an unsaved template named "Lease" gives the caption "Trust Manager
    ''' Precedent System - Lease*".
    ''' </summary>
    Private Property IsSaved() As Boolean
        Get
            Return _IsSaved
        End Get
        Set(ByVal Value As Boolean)

            _IsSaved = Value
            ' The caption is rebuilt from its base text every time, so repeated edits never stack
            ' up asterisks or names.
            Me.Text = "Trust Manager Precedent System"
            If Not Me.CurrentDocument Is Nothing Then
                Me.Text &= " - "
                If Me.TxtName.Text = "" Then
                    Me.Text &= "Untitled Document"
                Else : Me.Text &= Me.TxtName.Text
                End If

                If Not Value Then Me.Text &= "*"

            End If

            ' Both Word file names follow the template name, so "Lease" gives "Lease - Single
            ' Client.doc" and "Lease - Multiple Clients.doc", and an empty name clears both.
            ' Because ItemChanged fires on each TxtName change, this runs on every keystroke.
            If Me.TxtName.Text = "" Then
                Me.ClientTemplate1.ChangeWordFileName("")
                Me.ClientTemplate2.ChangeWordFileName("")
            Else
                Me.ClientTemplate1.ChangeWordFileName(Me.TxtName.Text & " - Single Client.doc")
                Me.ClientTemplate2.ChangeWordFileName(Me.TxtName.Text & " - Multiple Clients.doc")
            End If
        End Set
    End Property

    Private Property CurrentDocument() As WordDocument
        Get
            Return Me._CurrentDocument
        End Get
        Set(ByVal Value As WordDocument)
            ' Yes saves and abandons the switch if Save returns False, Cancel abandons it, and No
            ' discards the edits; Exit Property leaves the old document in place.
            If Me.IsSaved = False Then
                Select Case MessageBox.ShowMessage("Save changes?", MessageBox.Buttons.YesNoCancel, Nothing)
                    Case MessageBox.MsgResult.Yes : If Not Me.Save Then Exit Property
                    Case MessageBox.MsgResult.No
                    Case MessageBox.MsgResult.Cancel : Exit Property
                End Select
            End If

            Me._CurrentDocument = Value


            ' A new document has no serialized path, so delete and generate stay disabled until it
            ' is first saved. A path that FileInfo rejects is treated as a missing file.
            Dim DocExists As Boolean = False
            If Me._CurrentDocument.PathToSerializedObject <> "" Then
                Try
                    Dim FileInf As New System.IO.FileInfo(Me._CurrentDocument.PathToSerializedObject)
                    DocExists = FileInf.Exists
                Catch EX As Exception

                End Try
            End If

            '   The following options are only available if the current template exists
            Me.MMDelete.Enabled = DocExists
            Me.TBDelete.Enabled = DocExists
            Me.MMGenerate.Enabled = DocExists
            Me.TBGenerate.Enabled = DocExists

            ' Each switch returns the user to the General tab.
            Me.TabControl1.SelectedTab = Me.TabGeneral

            ' Binding the page first sets ChkMultipleDocuments from the document, so the
            ' multiple-client control below is bound with the document's own checkbox state rather
            ' than the previous document's.
            Me.BindCurrentDocumentToPage()

            Dim SingleClientDesc As String = "The Trust Manager Precedent System works by replacing specific values in a Microsoft Word" & _
                " Document, with values found in the Trust Manager database - similar to running a traditional Mail Merge." & _
                "You must provide at least one template to merge information into, by completing the form below."

            Dim MultipleClientsDesc As String = "For advanced control over the layout of your documents, Trust Manager provides a second" & _
                " template option which will be used when your Trust has two clients, instead of one. For example, you may" & _
                " wish to display a numbered list of clients (if more than one), or just a bullet point if there is only one " & _
                "client. If you leave this section blank, the Single-Client Template will be used in all circumstances."

            If Not Me._CurrentDocument Is Nothing Then
                ' The single-client control always receives True, while the multiple-client
                ' control receives the checkbox state; both receive the description text shown
                ' above their form.
                Me.ClientTemplate1.BindData(Me._CurrentDocument.Client1Document, True, SingleClientDesc)
                Me.ClientTemplate2.BindData(Me._CurrentDocument.Client2Document, Me.ChkMultipleDocuments.Checked, MultipleClientsDesc)

            Else : Me.ClientTemplate1.BindData(Nothing, False, SingleClientDesc)
                Me.ClientTemplate2.BindData(Nothing, False, MultipleClientsDesc)
            End If

            ' With no document, the tabs are hidden and Save is disabled.
            Dim Exists As Boolean = Not (Me._CurrentDocument Is Nothing)
            Me.TabControl1.Visible = Exists
            MMSave.Enabled = Exists

            ' Binding raises TextChanged and SelectedIndexChanged events, which clear IsSaved
            ' through ItemChanged; resetting it here stops an untouched document from triggering
            ' the save prompt.
            Me.IsSaved = True
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Form events"

    ''' <summary>
    ''' The missing-Word check only warns and loading continues. The lists must be filled before
    ''' MMNew runs, because binding a document selects items within them.
    ''' </summary>
    Private Sub ViewDocumentsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not TrustReports.Global.MicrosoftWordIsInstalled Then
            MsgBox("Trust Manager could not detect an installation of Microsoft Word on your computer, and as such the Document Manager may not run correctly", MsgBoxStyle.OkOnly, "Microsoft Word Required")
        End If

        Me.BindCurrentTemplates()
        '    populates the list on the main page of existing templates
        Try
            Me.BindDocumentNumber()
            [Global].Database.OpenConnection()
            ' The connection is opened only for this load and is closed in Finally, even when
            ' binding fails.
            Me.BindAlertTypes([Global].Database)
        Catch EX As Exception
            MessageBox.ShowMessage("Your alert types could not be loaded", MessageBox.Buttons.Yes, EX)
        Finally : [Global].Database.CloseConnection()
        End Try

        ' PerformClick runs MMNew_Click. IsSaved is still True from its initializer at this point,
        ' so the switch to a blank document raises no prompt.
        Me.MMNew.PerformClick()
        Me.IsSaved = True

    End Sub

    ''' <summary>
    ''' Rebuilds the list of existing templates from the .tmt files. Each menu item's text is the
    ''' file name without its extension, for example "Lease.tmt" gives "Lease", and OnOpenFile
    ''' rebuilds the full path from that text.
    ''' </summary>
    Private Sub BindCurrentTemplates()
        Try
            ' Both menus are cleared first, so the repeated calls after save, delete and reinstall
            ' don't duplicate entries.
            Me.CMCurrentTemplates.MenuItems.Clear()
            Me.MMOpen.MenuItems.Clear()

            For Each File As System.IO.FileInfo In WordDocument.TemplateDirectory.GetFiles("*.tmt")
                Dim MI As New MenuItem(System.IO.Path.GetFileNameWithoutExtension(File.Name))
                AddHandler MI.Click, AddressOf Me.OnOpenFile
                Me.CMCurrentTemplates.MenuItems.Add(MI)
            Next
            ' MergeMenu copies the context menu's items into MMOpen, so both menus offer the same
            ' templates.
            Me.MMOpen.MergeMenu(Me.CMCurrentTemplates)
        Catch EX As Exception
            MessageBox.ShowMessage("Your current template list could not be bound", MessageBox.Buttons.Yes, EX)
        End Try
    End Sub

    ''' <summary>
    ''' Each entry is a ListViewItem that pairs display text with the enum value in its Tag. Save
    ''' casts SelectedItem back to ListViewItem to read the Tag, and BindCurrentDocumentToPage
    ''' matches entries on CInt of the Tag.
    ''' </summary>
    Private Sub BindDocumentNumber()
        Me.DrpDocumentNumber.Items.Clear()
        Me.DrpDocumentNumber.DisplayMember = "Text"
        Me.DrpDocumentNumber.ValueMember = "Tag"

        For Each DocType As WordDocument.BindMultipleDocumentTypes In System.Enum.GetValues(GetType(WordDocument.BindMultipleDocumentTypes))
            Dim Itm As New ListViewItem
            Itm.Tag = DocType
            Select Case DocType
                Case WordDocument.BindMultipleDocumentTypes.Always
                    Itm.Text = "Always create a copy of this document for each client in the Trust"
                Case WordDocument.BindMultipleDocumentTypes.IfAddressesAreDifferent
                    Itm.Text = "Only create seperate documents for each client if their addresses are different. Otherwise combine the information on to one document, addressed to both clients"
                Case WordDocument.BindMultipleDocumentTypes.OnlyClient1
                    Itm.Text = "Only ever generate one copy of this document"
                ' Enum members without a written description still appear, under their own name.
                Case Else : Itm.Text = DocType.ToString
            End Select
            Me.DrpDocumentNumber.Items.Add(Itm)
        Next

    End Sub

    ''' <summary>
    ''' Both lists get separate ListViewItem instances for each row, because a ListViewItem can
    ''' belong to only one ListView. Each Tag holds AlertItemRef as text, which Save later parses as
    ''' an AlertTypes name, so a value that names no enum member makes Save fail.
    ''' </summary>
    Private Sub BindAlertTypes(ByVal DB As SydaRa.DB.MSAccess)
        Dim Dt As DataTable
        Me.LstAlertTypes.Items.Clear()
        Me.LstFollowUp.Items.Clear()

        Dt = TrustsDB.AlertDB.GetAlertTypes(DB)
        Dim Row As DataRow
        For Each Row In Dt.Rows
            Dim AlertItm As New ListViewItem(Conversion.ToText(Row("AlertName")))
            AlertItm.Tag = Conversion.ToText(Row("AlertItemRef"))
            Me.LstAlertTypes.Items.Add(AlertItm)
            Dim TaskItm As New ListViewItem(Conversion.ToText(Row("AlertName")))
            TaskItm.Tag = Conversion.ToText(Row("AlertItemRef"))
            Me.LstFollowUp.Items.Add(TaskItm)
        Next
    End Sub

    ''' <summary>
    ''' Returns True at once when there is no document, so callers can continue. Otherwise, messages
    ''' from the name check and from both controls' ValidateDetails are collected, and any collected
    ''' text aborts the save before anything is written.
    ''' </summary>
    Private Function Save() As Boolean
        If Me.CurrentDocument Is Nothing Then Return True
        Dim Msg As New StringBuilder(ControlChars.CrLf, 100, True)
        ' Writing the trimmed name back raises TextChanged, which marks the form unsaved until the
        ' outcome below sets IsSaved again.
        Me.TxtName.Text = Trim(Me.TxtName.Text)
        If Me.TxtName.Text = "" Then Msg.Append("Please enter a name for this template")
        Msg.Append(Me.ClientTemplate1.ValidateDetails)
        Msg.Append(Me.ClientTemplate2.ValidateDetails)

        If Msg.Length > 0 Then
            MsgBox(Msg.ToString, MsgBoxStyle.OkOnly, "Invalid Data")
            Return False
        End If

        Dim DocIsSaved As Boolean = False
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            System.Threading.Thread.Sleep(1000)
            '       Apply the changes to the settings set by the user
            Me.CurrentDocument.DescriptionValue = Me.TxtDescription.Text
            Me.CurrentDocument.LongNameValue = Me.TxtName.Text
            Me.CurrentDocument.ShortNameValue = Me.TxtName.Text
            Me.CurrentDocument.UseMultipleDocuments = Me.ChkMultipleDocuments.Checked
            ' This needs an entry to be selected in DrpDocumentNumber; otherwise the cast fails
            ' and the Catch below reports "Save failed".
            Me.CurrentDocument.BindMultipleDocumentType = CType(DirectCast(Me.DrpDocumentNumber.SelectedItem, ListViewItem).Tag, WordDocument.BindMultipleDocumentTypes)

            '    Save list of follow-up tasks
            Me.CurrentDocument.FollowUpTasks.Clear()
            Dim Itm As ListViewItem
            For Each Itm In Me.LstFollowUp.SelectedItems
                Dim Task As TrustsDB.AlertDB.AlertTypes = CType(System.Enum.Parse(GetType(TrustsDB.AlertDB.AlertTypes), Conversion.ToText(Itm.Tag)), TrustsDB.AlertDB.AlertTypes)
                Me.CurrentDocument.FollowUpTasks.Add(Task)
            Next

            '    Save list of alert types

            Me.CurrentDocument._AlertTypes = ""
            For Each Itm In Me.LstAlertTypes.SelectedItems
                Dim Task As TrustsDB.AlertDB.AlertTypes = CType(System.Enum.Parse(GetType(TrustsDB.AlertDB.AlertTypes), Conversion.ToText(Itm.Tag)), TrustsDB.AlertDB.AlertTypes)
                Me.CurrentDocument._AlertTypes &= ";" & Task.ToString
            Next
            If Me.CurrentDocument._AlertTypes <> "" Then Me.CurrentDocument._AlertTypes &= ";"

            ' Both Word templates are saved before SaveToDisk writes the .tmt file, so an
            ' exception from either control skips the disk write.
            Me.ClientTemplate1.Save()
            Me.ClientTemplate2.Save()

            DocIsSaved = Me.CurrentDocument.SaveToDisk

            ' This matches the file-exists check in the CurrentDocument setter, now that the .tmt
            ' file has been written.
            If DocIsSaved Then
                Me.MMDelete.Enabled = True
                Me.TBDelete.Enabled = True
                Me.MMGenerate.Enabled = True
                Me.TBGenerate.Enabled = True
            End If

        Catch EX As Exception
            ' Returning here skips rebinding the menu and leaves IsSaved unchanged.
            MsgBox(EX.Message, MsgBoxStyle.OkOnly, "Save failed")
            Return False
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
        ' The menu is rebound only on success, so a newly named template appears under Open.
        If DocIsSaved = True Then
            Me.BindCurrentTemplates()
        End If

        ' When SaveToDisk returns False, the form stays marked unsaved, so a later switch or close
        ' prompts again.
        Me.IsSaved = DocIsSaved

        Return DocIsSaved
    End Function

    ''' <summary>
    ''' Handles example requests from both template controls by loading one sample trust, its
    ''' clients and its last gift. The trust ID is kept in local settings; a stored ID of 0, or
    ''' ForceSelection, asks the user to pick a trust.
    ''' </summary>
    Private Sub LoadExamplesForDocumentManager(ByVal ForceSelection As Boolean) Handles ClientTemplate1.RequestExamplesLoad, ClientTemplate2.RequestExamplesLoad

        '   Try to find the trust of record. If it doesn't exist, request the user selects a new one
        Dim ClientA As DataRow
        Dim ClientB As DataRow
        Dim Trust As DataRow
        Dim Gift As DataRow
        Dim GiftAdapter As OleDb.OleDbDataAdapter
        Dim TrustID As Integer = Conversion.ToInteger(TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.DocumentTemplateManagerTrustID, ""))

        If TrustID = 0 Or ForceSelection = True Then
            Dim FrmTrustSearch As SearchTrustForm
            Try
                FrmTrustSearch = New SearchTrustForm
                FrmTrustSearch.ShowDialog()
                TrustID = FrmTrustSearch.SelectedTrustID
            Catch EX As Exception
                MessageBox.ShowMessage("Your Trust could not be found", MessageBox.Buttons.Yes, EX)
            Finally : If Not FrmTrustSearch Is Nothing Then FrmTrustSearch.Dispose()
            End Try
            ' Both a cancelled search and a failed search leave TrustID at 0. The method then
            ' stops without storing a setting.
            If TrustID = 0 Then
                MessageBox.ShowMessage("You must select a valid Trust in order to update the examples", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If

            ' The chosen trust is remembered, so later requests reuse it without asking again.
            TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.DocumentTemplateManagerTrustID, TrustID.ToString)
        End If


        Try
            Cursor.Current = Cursors.WaitCursor
            [Global].Database.OpenConnection()

            ' Only the first matching row is used. The Exit Sub below still runs Finally, so the
            ' connection is closed.
            Dim Dt As DataTable = TrustsDB.TrustDB.GetTrust([Global].Database, TrustID, True)
            If Dt.Rows.Count > 0 Then
                Trust = Dt.Rows(0)
            Else : MessageBox.ShowMessage("Please create at least one Trust before managing your Document Templates", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If

            ' A client row stays Nothing when no person matches, for example when the trust has no
            ' second client.
            Dt = TrustsDB.PersonDB.GetPeople([Global].Database, Conversion.ToInteger(Trust("ClientID1")), False, True, True)
            If Dt.Rows.Count > 0 Then ClientA = Dt.Rows(0)

            Dt = TrustsDB.PersonDB.GetPeople([Global].Database, Conversion.ToInteger(Trust("ClientID2")), False, True, True)
            If Dt.Rows.Count > 0 Then ClientB = Dt.Rows(0)

            Dt = New DataTable
            TrustsDB.TrustDB.LoadTrustGifts([Global].Database, Conversion.ToInteger(Trust("TrustID")), Dt, GiftAdapter)
            ' The last row loaded is used as the example gift.
            If Dt.Rows.Count > 0 Then Gift = Dt.Rows(Dt.Rows.Count - 1)
        Catch EX As Exception
            MessageBox.ShowMessage("The examples could not be set", MessageBox.Buttons.Yes, EX)
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
            [Global].Database.CloseConnection()
        End Try
        ' This runs even after a failed load, passing whichever rows were found; any of them may
        ' be Nothing.
        Try
            Me.ClientTemplate1.SetExamples(Trust, ClientA, ClientB, Gift)
            Me.ClientTemplate2.SetExamples(Trust, ClientA, ClientB, Gift)

        Catch EX As Exception
            MessageBox.ShowMessage("The examples could not be set", MessageBox.Buttons.Yes, EX)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the current document's general settings and alert selections into the General tab.
    ''' Each alert list is handled in its own Try, so a failure in one list doesn't stop the other.
    ''' </summary>
    Private Sub BindCurrentDocumentToPage()
        If Me._CurrentDocument Is Nothing Then Exit Sub

        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Me.TxtName.Text = Me._CurrentDocument.ShortName
            Me.ChkMultipleDocuments.Checked = Me._CurrentDocument.UseMultipleDocuments
            ' Assigning Checked its current value raises no CheckedChanged event, so the handler
            ' is called directly to keep the two-client tab and UserMustSelectDocument in step
            ' with the document.
            Me.ChkMultipleDocuments_CheckedChanged(Nothing, Nothing)
            Me.TxtDescription.Text = Me._CurrentDocument.Description

            ' load in bind multiple document type
            Dim Itm As ListViewItem
            ' If no entry's Tag matches, the previous selection is left as it was.
            For Each Itm In Me.DrpDocumentNumber.Items
                If CInt(Itm.Tag) = Me._CurrentDocument.BindMultipleDocumentType Then
                    Me.DrpDocumentNumber.SelectedIndex = Me.DrpDocumentNumber.Items.IndexOf(Itm)
                    Exit For
                End If
            Next

        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

        ' Focus goes to the first empty field, name before description.
        If Me.TxtName.Text = "" Then Me.TxtName.Focus() _
        Else If Me.TxtDescription.Text = "" Then Me.TxtDescription.Focus()

        '    highlight listalert controls 

        Try

            ' Matching compares enum names with item tags, ignoring case; tasks that have no list
            ' item are skipped.
            Me.LstFollowUp.SelectedItems.Clear()
            Dim Task As TrustsDB.AlertDB.AlertTypes
            Dim TaskText As String
            Dim Itm As ListViewItem

            For Each Task In Me._CurrentDocument.FollowUpTasks

                TaskText = Task.ToString.ToLower
                For Each Itm In Me.LstFollowUp.Items
                    If Conversion.ToText(Itm.Tag).ToLower = TaskText Then
                        Itm.Selected = True
                        Exit For
                    End If
                Next
            Next

        Catch EX As Exception
            MessageBox.ShowMessage("The follow up tasks could not be displayed", MessageBox.Buttons.Yes, EX)
        End Try

        Try

            Me.LstAlertTypes.SelectedItems.Clear()
            Dim Task As TrustsDB.AlertDB.AlertTypes
            Dim TaskText As String
            Dim Itm As ListViewItem

            ' Splitting ";A;B;" gives "", "A", "B" and "". Parsing then calling ToString
            ' normalises each name; a name that isn't an AlertTypes member throws, which skips the
            ' remaining names and shows the message.
            For Each TaskText In Me._CurrentDocument._AlertTypes.Split(";")

                '    convert the task to its text description
                If TaskText <> "" Then
                    Task = CType(System.Enum.Parse(GetType(TrustsDB.AlertDB.AlertTypes), TaskText), TrustsDB.AlertDB.AlertTypes)
                    TaskText = Task.ToString.ToLower
                    For Each Itm In Me.LstAlertTypes.Items
                        If Conversion.ToText(Itm.Tag).ToLower = TaskText Then
                            Itm.Selected = True
                            Exit For
                        End If
                    Next

                End If
            Next

        Catch EX As Exception
            MessageBox.ShowMessage("The alert types could not be displayed", MessageBox.Buttons.Yes, EX)
        End Try

    End Sub

#End Region

#Region "Menus & toolbars"

    ''' <summary>
    ''' Opens the help file path through the shell; any failure shows a support message instead.
    ''' </summary>
    Private Sub MMHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMHelp.Click
        Try
            System.Diagnostics.Process.Start(Me.HelpProvider1.HelpNamespace)
        Catch EX As Exception
            MessageBox.ShowMessage("Please go to http://www.support.example for up to the minute help and support", MessageBox.Buttons.Yes, EX)
        End Try

    End Sub

    ''' <summary>
    ''' Edits the two-client template when its tab is showing, and otherwise switches to the
    ''' single-client tab first. Refresh paints that tab before Word is launched.
    ''' </summary>
    Private Sub MMEditWordTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMEditWordTemplate.Click
        Try
            If Me.TabControl1.SelectedTab Is Me.TabTwoClientTemplate Then
                Me.ClientTemplate2.EditWordDocument()
            Else
                Me.TabControl1.SelectedTab = Me.TabOneClientTemplate
                Me.Refresh()
                Me.ClientTemplate1.EditWordDocument()
            End If
        Catch EX As Exception
            MessageBox.ShowMessage("You may edit your Word Document via the Single- and Two-Client Template tabs at the top of this form", MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation before reinstalling defaults. CopyDocumentTemplates returns text to
    ''' show, where empty means nothing to report, and rebinding then lists the reinstalled files.
    ''' </summary>
    Private Sub MIInstallDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIInstallDefaults.Click
        '    Warn the user that this will overwrite files that already exist in the template directory
        If MessageBox.ShowMessage("This function will re-install the default document templates. If you have made any changes to your templates, these changes will be OVERWRITTEN and reset back to their original form." & ControlChars.CrLf & ControlChars.CrLf & _
             "Are you certain you wish to continue?", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then Exit Sub
        Try
            Dim Msg As String = [Global].CopyDocumentTemplates(True)

            If Msg <> "" Then MessageBox.ShowMessage(Msg, MessageBox.Buttons.Yes, Nothing)

            Me.BindCurrentTemplates()
        Catch EX As Exception
            MessageBox.ShowMessage("Your templates could not be created", MessageBox.Buttons.Yes, EX)
        End Try
    End Sub

    ''' <summary>
    ''' The tab page is removed or re-added rather than hidden, and a re-added page goes to the end
    ''' of the tab strip.
    ''' </summary>
    Private Sub ChkMultipleDocuments_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkMultipleDocuments.CheckedChanged
        '   Enable or disable the other template tabs
        If Me.ChkMultipleDocuments.Checked Then
            If Not Me.TabControl1.TabPages.Contains(Me.TabTwoClientTemplate) Then Me.TabControl1.TabPages.Add(Me.TabTwoClientTemplate)
        ElseIf Me.TabControl1.TabPages.Contains(Me.TabTwoClientTemplate) Then : Me.TabControl1.TabPages.Remove(Me.TabTwoClientTemplate)
        End If
        Me.ClientTemplate2.UserMustSelectDocument = Me.ChkMultipleDocuments.Checked
    End Sub

#End Region


    ''' <summary>
    ''' Assigning a document runs the setter's save prompt. Cancel, or a failed save, leaves IsSaved
    ''' False and so cancels the close; Yes with success, or No, ends with IsSaved True.
    ''' </summary>
    Private Sub ViewDocumentsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.CurrentDocument = New WordDocument '  free up the file from the user
        If Not Me.IsSaved Then e.Cancel = True
    End Sub

    Private Sub MMExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the file path from the clicked menu item's text; the file may have been removed
    ''' since the menu was built.
    ''' </summary>
    Private Sub OnOpenFile(ByVal Obj As Object, ByVal E As EventArgs)

        Try
            Dim FileToLoad As String = DirectCast(Obj, System.Windows.Forms.MenuItem).Text
            FileToLoad = System.IO.Path.Combine(WordDocument.TemplateDirectory.FullName, FileToLoad & ".tmt")

            If Not System.IO.File.Exists(FileToLoad) Then
                MessageBox.ShowMessage("The template file does not exist", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If

            ' Assigning the loaded document first asks whether to save the current one, and keeps
            ' the current one if the user cancels.
            Me.CurrentDocument = WordDocument.Create(FileToLoad)

        Catch EX As Exception
            MessageBox.ShowMessage("Your template could not be loaded", MessageBox.Buttons.Yes, EX)
        End Try

    End Sub

    Private Sub MMSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMSave.Click
        Me.Save()
    End Sub

    Private Sub MMNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMNew.Click
        Me.CurrentDocument = New WordDocument
    End Sub

    ''' <summary>
    ''' Toolbar buttons are routed to the matching menu handlers.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        If e.Button Is Me.TBNew Then
            MMNew_Click(Nothing, Nothing)
        ElseIf e.Button Is Me.TBOpen Then
        ElseIf e.Button Is Me.TBSave Then
            MMSave_Click(Nothing, Nothing)
        ElseIf e.Button Is Me.TBDelete Then
            MIDelete_Click(Nothing, Nothing)
        ElseIf e.Button Is Me.TBGenerate Then
            MMGenerate_Click(Nothing, Nothing)
        ElseIf e.Button Is Me.TBEditWord Then
            MMEditWordTemplate_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Every change marks the form unsaved, including changes made by code during binding; that is
    ''' why the CurrentDocument setter resets IsSaved afterwards.
    ''' </summary>
    Private Sub ItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.TextChanged, _
    TxtDescription.TextChanged, DrpDocumentNumber.SelectedIndexChanged, LstAlertTypes.SelectedIndexChanged, LstFollowUp.SelectedIndexChanged, _
    ClientTemplate1.ItemChanged, ClientTemplate2.ItemChanged
        Me.IsSaved = False
    End Sub

    ''' <summary>
    ''' Deletes the single-client Word template, then the two-client one, then the .tmt file. A
    ''' failure stops at that step and leaves the later files in place, and a path that FileInfo
    ''' rejects leaves its variable Nothing, so that file is skipped.
    ''' </summary>
    Private Sub MIDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMDelete.Click
        If MessageBox.ShowMessage("Are you sure you wish to delete this template?", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then Exit Sub
        Try
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim Client1Template As System.IO.FileInfo
            Try : If Me.CurrentDocument.Client1Document.PathToWordTemplate <> "" Then Client1Template = New System.IO.FileInfo(Me.CurrentDocument.Client1Document.PathToWordTemplate)
            Catch EX As Exception
            End Try

            Try : If Not Client1Template Is Nothing AndAlso Client1Template.Exists Then Client1Template.Delete()
            Catch EX As Exception
                MessageBox.ShowMessage("The single-client template could not be deleted: " & EX.Message & ". Please try deleting manually", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End Try

            Dim Client2Template As System.IO.FileInfo
            Try : If Me.CurrentDocument.Client2Document.PathToWordTemplate <> "" Then Client2Template = New System.IO.FileInfo(Me.CurrentDocument.Client2Document.PathToWordTemplate)
            Catch EX As Exception
            End Try

            Try : If Not Client2Template Is Nothing AndAlso Client2Template.Exists Then Client2Template.Delete()
            Catch EX As Exception
                MessageBox.ShowMessage("The two-client template could not be deleted: " & EX.Message & ". Please try deleting manually", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End Try

            Dim FileInf As System.IO.FileInfo
            Try
                If Me.CurrentDocument.PathToSerializedObject <> "" Then
                    FileInf = New System.IO.FileInfo(Me.CurrentDocument.PathToSerializedObject)

                    If FileInf.Exists Then FileInf.Delete()

                End If

            Catch EX As Exception
                MessageBox.ShowMessage("Your document may not have deleted correctly. Please try removing the .tmt file manually", MessageBox.Buttons.Yes, EX)
                Exit Sub
            End Try

            Me.BindCurrentTemplates()
            ' The form is marked saved before switching, so the blank document replaces the
            ' deleted one without a save prompt.
            Me.IsSaved = True
            Me.MMNew_Click(Nothing, Nothing)

        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Generation saves first, and a failed or invalid save aborts it.
    ''' </summary>
    Private Sub MMGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMGenerate.Click
        If MessageBox.ShowMessage("Generate document? Your changes will be saved first", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then Exit Sub


        If Not Me.Save Then Exit Sub

        '    Save any changes before generating document

        Dim FrmTrustSearch As SearchTrustForm
        Dim TrustID As Integer = 0
        Try
            FrmTrustSearch = New SearchTrustForm
            FrmTrustSearch.ShowDialog(Me)
            TrustID = FrmTrustSearch.SelectedTrustID
        Finally : If Not FrmTrustSearch Is Nothing Then FrmTrustSearch.Dispose()
        End Try
        ' A cancelled trust search leaves TrustID at 0.
        If TrustID = 0 Then
            MessageBox.ShowMessage("Document generation requires a valid Trust to draw information from", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If

        Try
            ' The wizard is opened for the chosen trust and prints the WordDocument report
            ' identified by the template name, which Save has just trimmed.
            Me.FrmWizard = New CreateDocWizardForm(TrustID, "", 0)
            Me.FrmWizard.Show()
            Me.FrmWizard.PrintReport(GetType(TrustReports.CustomReports.WordDocument), Me.TxtName.Text)
        Catch EX As Exception
            MessageBox.ShowMessage("Your document failed to print", MessageBox.Buttons.Yes, EX)
        End Try
    End Sub

    ''' <summary>
    ''' Refresh paints the General tab before the highlight is drawn over TxtName. If highlighting
    ''' fails, a plain message points to the tab instead.
    ''' </summary>
    Private Sub MMEditGeneralInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMEditGeneralInfo.Click
        Try
            Me.TabControl1.SelectedTab = Me.TabGeneral
            Me.Refresh()
            Highlight.ShowHighlight(Me, Me.TxtName, Highlight.HighlightAlign.CenterLeft, "Use this section to enter general information for your template", True)
        Catch EX As Exception
            MessageBox.ShowMessage("Please edit general information via the General tab at the top of this form", MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the alert-types list with guidance, falling back to a plain message as the
    ''' general-info handler does.
    ''' </summary>
    Private Sub MMEditNotificationTriggers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMEditNotificationTriggers.Click
        Try
            Me.TabControl1.SelectedTab = Me.TabGeneral
            Me.Refresh()
            Highlight.ShowHighlight(Me, Me.LstAlertTypes, Highlight.HighlightAlign.Top, "Please highlight the tasks which will activate this document. If you are unsure, you may leave this section blank, or refer to the Help file", True)
        Catch EX As Exception
            MessageBox.ShowMessage("Please edit notification triggers via the General tab at the top of this form", MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the follow-up list with guidance, using the same fallback.
    ''' </summary>
    Private Sub MMEditFollowupTasks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMEditFollowupTasks.Click
        Try
            Me.TabControl1.SelectedTab = Me.TabGeneral
            Me.Refresh()
            Highlight.ShowHighlight(Me, Me.LstFollowUp, Highlight.HighlightAlign.Top, "Please highlight the tasks which you would like automatically created after you create this document. If you are unsure, you may leave this section blank, or refer to the Help file", True)
        Catch EX As Exception
            MessageBox.ShowMessage("Please edit follow-up tasks via the General tab at the top of this form", MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Either template control can ask for a name with its own message, which is shown next to
    ''' TxtName; if highlighting fails, the same text appears in a message box.
    ''' </summary>
    Private Sub ClientTemplate_RequestNameEdit(ByVal Msg As String) Handles ClientTemplate1.RequestNameEdit, ClientTemplate2.RequestNameEdit
        Try
            Me.TabControl1.SelectedTab = Me.TabGeneral
            Me.Refresh()
            Highlight.ShowHighlight(Me, Me.TxtName, Highlight.HighlightAlign.CenterLeft, Msg, True)
            Me.TxtName.Focus()
        Catch EX As Exception
            MessageBox.ShowMessage(Msg, MessageBox.Buttons.Yes, Nothing)
        End Try


    End Sub


    ''' <summary>
    ''' Builds a dialog that shows only .tmt files in the template directory and allows a single
    ''' selection.
    ''' </summary>
    Private Function GetOpenFileDialog() As OpenFileDialog
        Dim OpenFile As New OpenFileDialog
        OpenFile.Filter = "Trust Manager Document Templates (*.tmt;)|*.tmt;"
        OpenFile.InitialDirectory = WordDocument.TemplateDirectory.FullName
        OpenFile.Title = "Open Trust Manager Template"
        OpenFile.Multiselect = False
        Return OpenFile
    End Function

End Class
End Namespace
