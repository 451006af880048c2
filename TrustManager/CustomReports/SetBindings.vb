' Lets a user link each bookmark of a Word template to a data binding picked from six lists: all,
' trust, two clients, gifts and general. The links are kept in a WordDocumentDetails object that
' the host passes in and this control edits in place. BindData fills the lists, takes the details
' and reloads the bookmark list. Selecting a bookmark first stores the binding chosen for the
' previous one, then shows its own stored binding; a pick in any list is mirrored into the rest.
' SetExamples fills the lists with sample values, and Save commits the pending choice and drops
' bindings for vanished bookmarks.
Imports TrustReports.CustomReports
Imports TrustReports.CustomReports.WordDocument

Imports Microsoft.Office.Interop.Word

Namespace CustomReports
Public Class SetBindings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised through ControlChanged when a binding is picked in any list or all bindings are
    ''' cleared.
    ''' </summary>
    Public Event ItemChanged(ByVal Obj As Object, ByVal E As EventArgs)
    ''' <summary>
    ''' Raised by the reload-examples link with True. SetExamples is the method that takes the
    ''' example rows.
    ''' </summary>
    Public Event RequestExamplesLoad(ByVal ForceSelection As Boolean)
    Public Event RequestNameEdit(ByVal Msg As String)

    ''' <summary>
    ''' Set by OnBindingChanged; the stored binding itself comes from the lists' selections in
    ''' SaveCurrentBookmarkBinding.
    ''' </summary>
    Private CurrentlySelectedBinding As String = ""

    ''' <summary>
    ''' Read by ValidateDetails to decide whether a missing template path is an error. BindData
    ''' overwrites it.
    ''' </summary>
    Public UserMustSelectDocument As Boolean = False

    ''' <summary>
    ''' Set only by BindData to the caller's object, so bindings added, changed or removed here are
    ''' seen by the caller.
    ''' </summary>
    Private _DocDetails As WordDocumentDetails
    Private Property DocDetails() As WordDocumentDetails
        Get
            Return Me._DocDetails
        End Get
        Set(ByVal Value As WordDocumentDetails)
            Me._DocDetails = Value
        End Set
    End Property

    ''' <summary>
    ''' Bookmark whose binding is still held only in the list selections; "" means none is pending.
    ''' It is saved when the bookmark selection changes and in Save.
    ''' </summary>
    Private PreviouslySelectedBookmark As String = ""
    ''' <summary>
    ''' Sample rows kept by SetExamples for SetBindingExamples to parse.
    ''' </summary>
    Private ExampleTrust, ExampleClient1, ExampleGifting, ExampleClient2 As DataRow

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub SetBindings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ControlChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ItemChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Goes through the button's click handler, so the name check, file creation and opening all
    ''' apply.
    ''' </summary>
    Public Sub EditWordDocument()
        BtnOpenWordFile.PerformClick()
    End Sub

    Private Sub BtnOpenWordFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOpenWordFile.Click
        Dim FileExists As Boolean = False
        Try
            ' When no document is bound, DocDetails is Nothing and this throws. The catch turns
            ' that into "no file", and the name check below then asks for a name.
            FileExists = System.IO.File.Exists(Me.DocDetails.PathToWordTemplate)
        Catch Ex As Exception
            FileExists = False
        End Try

        If FileExists = False Then
            If Me.DocDetails Is Nothing OrElse Me.DocDetails.FileName = "" Then
                RaiseEvent RequestNameEdit("Please enter a name before editing your Word document")
                Exit Sub
            End If
            ' Any answer other than No continues.
            If MessageBox.ShowMessage("This will create a new Microsoft Word document to use as a template for Trust Manager. Once you have saved the document, you must press the 'Reload Bookmarks' button on this form to begin binding information from Trust Manager. Please refer to the Help manual for detailed instructions." & vbNewLine & vbNewLine & "Continue?", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then Exit Sub

            Dim AppWord As Microsoft.Office.Interop.Word.Application = Nothing
            Try
                AppWord = New Microsoft.Office.Interop.Word.Application
                Dim NewDoc As Microsoft.Office.Interop.Word.Document = AppWord.Documents.Add()
                ' The new blank document is saved at the template path so the file exists before
                ' it is opened below.
                NewDoc.SaveAs(Me.DocDetails.PathToWordTemplate)
                FileExists = True
            Catch Ex As Exception
                MessageBox.ShowMessage("Trust Manager could not create your Word document. Please create one manually through Microsoft Word, and then reference it from the Trust Manager Document Template Manager", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            Finally
                ' Closes the Word instance that was only used to create the file, even when
                ' creation failed, so no hidden Word process is left running.
                If AppWord IsNot Nothing Then AppWord.Quit()
            End Try
        End If

        Try
            If FileExists Then
                Dim psi As New System.Diagnostics.ProcessStartInfo(Me.DocDetails.PathToWordTemplate)
                Dim myProcess As System.Diagnostics.Process = New System.Diagnostics.Process
                ' Opens the file through its shell association rather than through the interop
                ' instance, which has already quit.
                System.Diagnostics.Process.Start(psi)
            End If
        Catch Ex As Exception
            MsgBox("Your file could not be opened: " & Ex.Message, MsgBoxStyle.OKOnly, "Trust Manager")
        End Try
    End Sub

    Private Sub BtnReloadExamples_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnReloadExamples.LinkClicked
        Try
            Cursor.Current = Cursors.WaitCursor
            RaiseEvent RequestExamplesLoad(True)
        Catch Ex As Exception
            ' Errors thrown by the host's RequestExamplesLoad handler reach this catch, since
            ' RaiseEvent runs the handlers on this call.
            MsgBox("Your examples could not be reloaded: " & Ex.Message, MsgBoxStyle.OkOnly, "Document Manager")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub BtnReloadBookmarks_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnReloadBookmarks.LinkClicked
        ' With no document bound there are no bookmarks to read.
        If DocDetails Is Nothing Then Exit Sub

        Try
            ' Rereads the document so bookmarks added or removed in Word since the last load
            ' appear in the list.
            DocDetails.ReloadDocument(False, False)
            Me.BindBookmarks()
        Catch ex As Exception
            MsgBox("The bookmarks could not be loaded: " & ex.Message, MsgBoxStyle.OkOnly, "Bookmarks Failed")
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no document is bound. The name set here is what the open-file handler
    ''' checks before it creates a template.
    ''' </summary>
    Public Sub ChangeWordFileName(ByVal FileName As String)
        If DocDetails IsNot Nothing Then
            DocDetails.FileName = FileName
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' If the binding lists fail to load, the method exits before DocDetails is replaced, so the
    ''' control stays on the previous document.
    ''' </summary>
    Public Overloads Sub BindData(ByRef Details As WordDocumentDetails, ByVal UserMustSelectDocument As Boolean, ByVal Instructions As String)
        Me.LblInstructions.Text = Instructions

        Me.LstBookmarks.ColumnTypes(0) = SydaRa.Forms.Controls.ListView.ColumnType.Nominal

        Try
            ' The "All Bindings" list uses type None, which lists every binding, while the General
            ' tab uses the General type.
            Me.LstAllBindings.BindData(TrustReports.CustomReports.DatabaseParser.BindingTypes.None)
            Me.LstTrust.BindData(DatabaseParser.BindingTypes.Trust)
            Me.LstClient1.BindData(DatabaseParser.BindingTypes.Client1)
            Me.LstClient2.BindData(DatabaseParser.BindingTypes.Client2)
            Me.LstGiftings.BindData(DatabaseParser.BindingTypes.Gift)
            Me.LstGeneral.BindData(DatabaseParser.BindingTypes.General)
        Catch Ex As Exception
            MsgBox("The available bindings could not be loaded. Please contact Fernbrook Systems", MsgBoxStyle.OkOnly, "Trust Manager")
            Exit Sub
        End Try

        ' The last document's bookmark is forgotten first, so clearing the list does not save its
        ' selection into this document.
        PreviouslySelectedBookmark = ""
        ' The reference is kept, not copied, so every edit made later by this control lands in the
        ' caller's object.
        Me.DocDetails = Details
        Me.UserMustSelectDocument = UserMustSelectDocument
        ' Reuses the reload handler, so the document is reread and the bookmark list rebuilt for
        ' the new details.
        Me.BtnReloadBookmarks_LinkClicked(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Any failure while parsing or applying the examples reaches the catch below as a wrapped
    ''' message.
    ''' </summary>
    Public Sub SetExamples(ByVal Trust As DataRow, ByVal Client1 As DataRow, ByVal Client2 As DataRow, ByVal Gifting As DataRow)
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.ExampleTrust = Trust
            Me.ExampleClient1 = Client1
            Me.ExampleClient2 = Client2
            Me.ExampleGifting = Gifting
            SetBindingExamples()

        Catch Ex As Exception
            MsgBox("The examples for this Trust could not be loaded: " & Ex.Message, MsgBoxStyle.OkOnly, "Document Manager")
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub BindBookmarks()
        ' A Static local in an instance method lives once per control instance, so the hint below
        ' is shown at most once per control.
        Static FirstShow As Boolean = False
        ' Clearing raises selection events on the list; because PreviouslySelectedBookmark was
        ' emptied in BindData, nothing is saved into the new document.
        Me.LstBookmarks.Items.Clear()

        Try
            Cursor.Current = Cursors.WaitCursor

            For Each BookmarkName As String In Me.DocDetails.Bookmarks
                Dim Item As New ListViewItem(BookmarkName)
                ' The tag holds the same name as the text. The selection handler reads the text.
                Item.Tag = BookmarkName
                Me.LstBookmarks.Items.Add(Item)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Could not load bookmarks")
        Finally
            Cursor.Current = Cursors.Default
        End Try

        ' The hint is only shown when the list is on screen and has at least one bookmark.
        If Me.LstBookmarks.Visible = True AndAlso FirstShow = False And Me.LstBookmarks.Items.Count > 0 Then
            SydaRa.Forms.Highlight.ShowHighlight(Me.ParentForm, Me.LstBookmarks, SydaRa.Forms.Highlight.HighlightAlign.Right, "Select a bookmark from this list, then select a binding from the options on the right", False)
            FirstShow = True
        End If

        ' Leaves no bookmark selected, so no binding is pending until the user picks one.
        Me.LstBookmarks.SelectedItems.Clear()
    End Sub

    Public Function ValidateDetails() As String
        Dim Msg As New SydaRa.Text.StringBuilder(ControlChars.NewLine, 100, True)

        Try
            Cursor.Current = Cursors.WaitCursor

            ' If DocDetails is Nothing, this throws and the catch adds the "valid template"
            ' message instead.
            If DocDetails.PathToWordTemplate = "" Then
                ' Leaves with the function's default result, Nothing, rather than the built
                ' message. The Finally still restores the cursor.
                If Me.UserMustSelectDocument = False Then Exit Function
                Msg.Append("Please create your Word template(s)")
            End If
        Catch Ex As Exception
            Msg.Append("Please enter a valid Microsoft Word template")
        Finally
            Cursor.Current = Cursors.Default
        End Try

        Return Msg.ToString
    End Function

    ''' <summary>
    ''' The pending selection is committed first, so a binding just picked for the current bookmark
    ''' is kept, or pruned if that bookmark is gone.
    ''' </summary>
    Public Function Save() As Boolean
        SaveCurrentBookmarkBinding()

        Dim i As Integer = 0
        ' The index only moves on when nothing was removed, because RemoveAt shifts the next
        ' binding into slot i. For example, with bindings [A,B,C] and bookmarks {A,C}: A is kept
        ' (i=1), B is removed, C moves to slot 1 and is kept (i=2), and the loop ends.
        While i < DocDetails.BookMarkBindings.Count
            Dim Binding As BookmarkBinding = DocDetails.BookMarkBindings(i)
            If Not DocDetails.Bookmarks.Contains(Binding.BookmarkName) Then
                DocDetails.BookMarkBindings.RemoveAt(i)
            Else
                i += 1
            End If
        End While

        ' Always returns True.
        Return True
    End Function

    Private Sub SaveCurrentBookmarkBinding()
        'A serialization error has been reported here and its cause is still unknown.
        'The possibilities considered so far are:
        ' - There is no currently selected bookmark
        If PreviouslySelectedBookmark = "" Then
            Exit Sub
        End If

        Dim Bookmark As String = PreviouslySelectedBookmark
        Dim NewBinding As String = ""

        ' The first non-empty selection wins, in the order All, Trust, Client1, Client2, Gift,
        ' General. OnBindingChanged mirrors one method into all lists, so they normally agree.
        NewBinding = LstAllBindings.GetSelectedMethod
        If NewBinding = "" Then NewBinding = LstTrust.GetSelectedMethod
        If NewBinding = "" Then NewBinding = LstClient1.GetSelectedMethod
        If NewBinding = "" Then NewBinding = LstClient2.GetSelectedMethod
        If NewBinding = "" Then NewBinding = LstGiftings.GetSelectedMethod
        If NewBinding = "" Then NewBinding = LstGeneral.GetSelectedMethod

        Dim BindingUpdated As Boolean = False
        For Each Binding As BookmarkBinding In Me.DocDetails.BookMarkBindings
            ' An existing binding is overwritten even when nothing is selected, leaving it with an
            ' empty method name.
            If Binding.BookmarkName = Bookmark Then
                Binding.BindingMethodName = NewBinding
                BindingUpdated = True
                Exit For
            End If
        Next

        ' A new binding is only added when a method is selected, so a bookmark that never got one
        ' keeps no entry.
        If BindingUpdated = False Then
            'Check for a blank binding - if its not there there's probably a problem
            If NewBinding <> "" Then
                Me.DocDetails.BookMarkBindings.Add(New BookmarkBinding(Bookmark, NewBinding))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called by SetExamples, which catches the wrapped exceptions thrown here and shows them.
    ''' </summary>
    Private Sub SetBindingExamples()
        'Now parse
        Dim ExampleParser As New DatabaseParser(Me.ExampleTrust, Me.ExampleClient1, Me.ExampleClient2, Me.ExampleGifting, Date.Now, TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.CompanyName, ""), TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.CompanyAddress, ""))
        Try
            ' The connection is opened only for the parse and is closed in the Finally whether or
            ' not BindData succeeds.
            Call [Global].Database.OpenConnection()
            ExampleParser.BindData([Global].Database)
        Catch ex As Exception
            Throw New Exception("The bindings for this Trust could not be set: " & ex.Message)
        Finally
            Call [Global].Database.CloseConnection()
        End Try

        Try
            'Set binding examples
            Me.LstAllBindings.SetBindingExamples(ExampleParser)
            ' Each list gets the same parser, so every list shows values from the same sample
            ' rows.
            Me.LstTrust.SetBindingExamples(ExampleParser)
            Me.LstClient1.SetBindingExamples(ExampleParser)
            Me.LstClient2.SetBindingExamples(ExampleParser)
            Me.LstGiftings.SetBindingExamples(ExampleParser)
            Me.LstGeneral.SetBindingExamples(ExampleParser)
        Catch ex As Exception
            Throw New Exception("The binding examples could not be applied: " & ex.Message)
        End Try
    End Sub

    Private Sub LstBookmarks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBookmarks.SelectedIndexChanged
        'Save any pending changes to the currently selected bookmark
        SaveCurrentBookmarkBinding()

        ' Per-instance one-time flag for the "select the item" hint, like FirstShow in
        ' BindBookmarks.
        Static SecondMessageShow As Boolean = False

        'Now, select a new bookmark
        If Me.LstBookmarks.SelectedItems.Count <> 1 Then
            PreviouslySelectedBookmark = ""
            Exit Sub
        Else
            ' The lists are cleared so the old bookmark's method is not carried over as the new
            ' bookmark's choice.
            LstAllBindings.ClearSelection()
            LstTrust.ClearSelection()
            LstClient1.ClearSelection()
            LstClient2.ClearSelection()
            LstGiftings.ClearSelection()
            LstGeneral.ClearSelection()
        End If

        Dim NewBookmark As String = Me.LstBookmarks.SelectedItems(0).Text
        ' Must be set after the save above, which wrote the choice for the bookmark that was
        ' selected before.
        PreviouslySelectedBookmark = NewBookmark

        'Search for any bindings currently associated with this bookmark
        Dim MethodName As String = ""
        For Each BookmarkBinding As BookmarkBinding In DocDetails.BookMarkBindings
            If BookmarkBinding.BookmarkName = NewBookmark Then
                MethodName = BookmarkBinding.BindingMethodName
                Exit For
            End If
        Next


        'If we've found no binding, show the user the list of possible bindings
        If MethodName = "" Then
            If SecondMessageShow = False Then
                SydaRa.Forms.Highlight.ShowHighlight(Me.ParentForm, Me.TabControl1, SydaRa.Forms.Highlight.HighlightAlign.Bottom, "Select the item that you would like to replace this bookmark with", False)
                SecondMessageShow = True
            End If
        Else
            'Locate the item that corresponds to this binding
            If LstAllBindings.SelectItem(MethodName) Then
                Me.TabControl1.SelectedTab = Me.TabAll
            End If
            If LstGeneral.SelectItem(MethodName) Then
                Me.TabControl1.SelectedTab = Me.TabGeneral
            End If
            If LstGiftings.SelectItem(MethodName) Then
                Me.TabControl1.SelectedTab = Me.TabGift
            End If
            If LstClient2.SelectItem(MethodName) Then
                Me.TabControl1.SelectedTab = Me.TabClient2
            End If
            If LstClient1.SelectItem(MethodName) Then
                Me.TabControl1.SelectedTab = Me.TabClient1
            End If
            If LstTrust.SelectItem(MethodName) Then
                Me.TabControl1.SelectedTab = Me.TabTrust
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any answer other than No proceeds.
    ''' </summary>
    Private Sub BtnClearBindings_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnClearBindings.LinkClicked
        If MessageBox.ShowMessage("Are you certain you wish to clear all binding associations? You may re-associate your bookmarks at any time later", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then Exit Sub

        Try
            Dim ResultMsg As String
            ' The count is read before the list is emptied. For example, 3 bindings give "3
            ' bindings were removed".
            Select Case DocDetails.BookMarkBindings.Count
                Case 0
                    ResultMsg = "There were no existing bindings to clear"
                Case 1
                    ResultMsg = "One binding was removed"
                Case Else
                    ResultMsg = DocDetails.BookMarkBindings.Count & " bindings were removed"
            End Select

            ' The binding lists are cleared before the bookmark selection. Then, if deselecting
            ' raises SelectedIndexChanged, the save it triggers finds no method to store.
            LstAllBindings.ClearSelection()
            LstTrust.ClearSelection()
            LstClient1.ClearSelection()
            LstClient2.ClearSelection()
            LstGiftings.ClearSelection()
            LstGeneral.ClearSelection()

            Me.LstBookmarks.SelectedItems.Clear()
            ' Cleared after the selections, so a save run by deselection cannot re-add anything.
            DocDetails.BookMarkBindings.Clear()
            ControlChanged(Me, Nothing)

            MessageBox.ShowMessage(ResultMsg, MessageBox.Buttons.Yes, Nothing)
        Catch ex As Exception
            MessageBox.ShowMessage("Your bindings could not be cleared", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler for all six lists. The list that raised the event is left alone, and each other
    ''' list is cleared and made to select the same method if it has it.
    ''' </summary>
    Private Sub OnBindingChanged(ByVal Binding As BindingsList, ByVal MethodName As String) Handles LstTrust.SelectionChanged, LstClient1.SelectionChanged, LstClient2.SelectionChanged, LstGiftings.SelectionChanged, LstAllBindings.SelectionChanged, LstGeneral.SelectionChanged
        CurrentlySelectedBinding = MethodName

        If Binding IsNot LstAllBindings Then
            LstAllBindings.ClearSelection()
            LstAllBindings.SelectItem(MethodName)
        End If
        If Binding IsNot LstTrust Then
            LstTrust.ClearSelection()
            LstTrust.SelectItem(MethodName)
        End If
        If Binding IsNot LstClient1 Then
            LstClient1.ClearSelection()
            LstClient1.SelectItem(MethodName)
        End If
        If Binding IsNot LstClient2 Then
            LstClient2.ClearSelection()
            LstClient2.SelectItem(MethodName)
        End If
        If Binding IsNot LstGiftings Then
            LstGiftings.ClearSelection()
            LstGiftings.SelectItem(MethodName)
        End If
        If Binding IsNot LstGeneral Then
            LstGeneral.ClearSelection()
            LstGeneral.SelectItem(MethodName)
        End If
        ' Tells the host the binding choice changed. The choice is stored for the bookmark only
        ' when the selection changes or Save runs.
        ControlChanged(Me, Nothing)
    End Sub
End Class
End Namespace
