' Lists the documents stored for one trust, filtered by a document-type dropdown, with a summary
' panel for the selected document and links to upload, delete, open or generate documents.
' BindData must run first: it checks the trust, fills the dropdown with an "All documents" entry
' on top and an "Other" entry at the end, then loads the list. Every reload goes through
' BindDocuments, which caches the rows in CurrentDocs and calls BindSummary to look up the
' selected item's Tag in that cache. Each database action opens the shared connection and closes
' it in a Finally block.
Imports TrustsDB
Imports ReportsDB
Imports SydaRa.Forms.Controls
Imports SydaRa.Forms

Public Class ViewTrustReportsControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Set by BindData and passed to every later query, the upload dialog and the wizard.
    ''' </summary>
    Public TrustID As Integer
    ''' <summary>
    ''' Rows from the last BindDocuments call; BindSummary searches it by DocumentID, so it must
    ''' match the list's items.
    ''' </summary>
    Private CurrentDocs As DataTable
    ''' <summary>
    ''' Stays false until BindData ends, so the selection handlers ignore events raised while the
    ''' dropdown and list are first bound.
    ''' </summary>
    Private PageLoaded As Boolean

    Private Sub ViewTrustReportsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Errors from any step are shown in a message box rather than raised to the caller.
    ''' </summary>
    Public Sub BindData(ByVal TrustID As Integer)
        Me.TrustID = TrustID
        Try
            ' Column 0 holds the file name and column 1 the formatted creation date written by
            ' BindDocuments.
            Me.LstReports.ColumnTypes(0) = ListView.ColumnType.NoneSorted
            Me.LstReports.ColumnTypes(1) = ListView.ColumnType.DateTimeSorted
            [Global].Database.OpenConnection()
            Dim trustDT As DataTable = TrustDB.GetTrust([Global].Database, TrustID, True)
            ' GetTrust must return exactly one row; zero or several rows abort the load with an
            ' error naming the trust number.
            If trustDT.Rows.Count <> 1 Then Throw New Exception("Trust #" & TrustID & " is not a valid record")

            'Get the doc types
            Dim docTypes As DataTable = ReportsDB.GetReportTypesDT(0, "")

            'Add a filter for all documents and another for other
            Dim dr As DataRow
            ' The "All documents" entry carries an empty DocumentTypeRef, which BindDocuments
            ' hands to GetDocuments unchanged as the type filter.
            dr = docTypes.NewRow
            dr("DocumentTypeRef") = ""
            dr("FriendlyName") = "All documents"
            docTypes.Rows.InsertAt(dr, 0)

            ' Added after the database types, so "Other" is always the last choice.
            dr = docTypes.NewRow
            dr("DocumentTypeRef") = "other"
            dr("FriendlyName") = "Other"
            docTypes.Rows.Add(dr)

            'Bind the doc types
            DrpDocType.DataSource = docTypes
            DrpDocType.ValueMember = "DocumentTypeRef"
            DrpDocType.DisplayMember = "FriendlyName"

            'Bind the docs
            BindDocuments([Global].Database)
        Catch ex As Exception
            MessageBox.ShowMessage("The documents could not be loaded", MessageBox.Buttons.Yes, ex)
        Finally
            [Global].Database.CloseConnection()
        End Try
        ' Placed after the Finally, so it becomes true whether or not loading succeeded.
        PageLoaded = True
    End Sub

    Private Sub BtnNew_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnNew.LinkClicked
        ' Opened with DocumentID 0 for this trust; the list reloads only when the dialog reports
        ' that a document was created.
        Dim frm As UploadDocForm = New UploadDocForm
        frm.TrustID = Me.TrustID
        frm.DocumentID = 0
        frm.ShowDialog(Me)
        If frm.DocumentCreated Then
            Try
                [Global].Database.OpenConnection()
                BindDocuments([Global].Database)
            Catch ex As Exception
                MessageBox.ShowMessage("The list could not be refreshed", MessageBox.Buttons.Yes, ex)
            Finally
                [Global].Database.CloseConnection()
            End Try
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Expects the connection to be open already; each caller opens and closes it. Each row becomes
    ''' an item whose text is the file name and whose Tag is the DocumentID.
    ''' </summary>
    Private Sub BindDocuments(ByVal Database As SydaRa.DB.MSAccess)
        CurrentDocs = DocumentDB.GetDocuments(Database, TrustID, 0, SydaRa.Conversion.ToText(DrpDocType.SelectedValue), 0, False)
        LstReports.Items.Clear()

        For Each row As DataRow In CurrentDocs.Rows
            Dim lvi As ListViewItem = New ListViewItem(SydaRa.Conversion.ToText(row("FileName")))
            lvi.Tag = SydaRa.Conversion.ToInteger(row("DocumentID"))

            Dim WhenCreated As String = ""
            ' A missing date leaves the date column blank; otherwise it shows day, abbreviated
            ' month and four-digit year.
            If SydaRa.Conversion.ToDate(row("WhenCreated")) <> Nothing Then
                WhenCreated = SydaRa.Conversion.ToDate(row("WhenCreated")).ToString("d MMM yyyy")
            End If
            lvi.SubItems.Add(WhenCreated)
            LstReports.Items.Add(lvi)
        Next

        ' select first if any found
        If LstReports.Items.Count > 0 Then LstReports.Items(0).Selected = True

        BindSummary()
    End Sub


    ''' <summary>
    ''' Fills the labels only when exactly one item is selected; otherwise it resets them and
    ''' disables delete.
    ''' </summary>
    Private Sub BindSummary()

        If LstReports.SelectedItems.Count = 1 Then
            Dim id As Integer = SydaRa.Conversion.ToInteger(LstReports.SelectedItems(0).Tag)
            For Each row As DataRow In CurrentDocs.Rows
                If SydaRa.Conversion.ToInteger(row("DocumentID")) = id Then
                    LblSelectionHeading.Text = SydaRa.Conversion.ToText(row("FileName"))

                    Dim WhenCreated As String = ""
                    If SydaRa.Conversion.ToDate(row("WhenCreated")) <> Nothing Then
                        WhenCreated = "Created " & SydaRa.Conversion.ToDate(row("WhenCreated")).ToString("d MMM yyyy")
                    End If
                    LblSelectionDate.Text = WhenCreated

                    Dim compName As String = SydaRa.Conversion.ToText(row("SavedByComputerName"))
                    If compName <> "" Then
                        ' The ", " separator is added only when a date is present, so a computer
                        ' name alone shows without it.
                        If LblSelectionDate.Text <> "" Then LblSelectionDate.Text &= ", "
                        LblSelectionDate.Text &= compName
                    End If

                    Dim detail As String = SydaRa.Conversion.ToText(row("DocDesc"))
                    ' The tooltip gets the full description before truncation, so text cut to 150
                    ' characters plus "..." can still be read whole.
                    ToolTip1.SetToolTip(LblSelectionDetail, detail)
                    If detail.Length > 150 Then detail = detail.Substring(0, 150) & "..."
                    LblSelectionDetail.Text = detail

                    Exit For
                End If
            Next
            BtnDelete.Enabled = True
        Else
            LblSelectionHeading.Text = "Select an item to view its details"
            LblSelectionDate.Text = ""
            LblSelectionDetail.Text = ""

            BtnDelete.Enabled = False
        End If
    End Sub

    Private Sub LstReports_IndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstReports.SelectedIndexChanged
        If Not PageLoaded Then Exit Sub
        BindSummary()
    End Sub

    Private Sub LstReports_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstReports.Resize
        ' The name column takes all but 100 pixels, e.g. a 400-pixel list gives a 300-pixel name
        ' column; at 101 pixels or less the width is left unchanged.
        If LstReports.Width > 101 Then LstReports.Columns(0).Width = LstReports.Width - 100
    End Sub

    Private Sub BtnDelete_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnDelete.LinkClicked

        ' When several items are selected, only the first is deleted.
        If LstReports.SelectedItems.Count = 0 Then
            MessageBox.ShowMessage("Please select a document to delete", MessageBox.Buttons.Yes, Nothing)
        Else
            ' Declared outside the Try so the Catch message can name it; if reading the Tag fails,
            ' the message shows 0.
            Dim id As Integer
            Select Case MessageBox.ShowMessage("Are you sure you wish to delete this Document?", MessageBox.Buttons.YesNo, Nothing)
                Case MessageBox.MsgResult.Yes
                    Try
                        id = SydaRa.Conversion.ToInteger(LstReports.SelectedItems(0).Tag)
                        [Global].Database.OpenConnection()
                        DocumentDB.DeleteDocument([Global].Database, id)
                        BindDocuments([Global].Database)
                    Catch ex As Exception
                        MessageBox.ShowMessage("Document #" & id & " could not be deleted", MessageBox.Buttons.Yes, ex)
                    Finally
                        [Global].Database.CloseConnection()
                    End Try

            End Select
        End If
    End Sub


    Private Sub DrpDocType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpDocType.SelectedIndexChanged
        ' Changing the filter reloads the list and resets the selection to the first document.
        If Not PageLoaded Then Exit Sub

        Try
            [Global].Database.OpenConnection()
            BindDocuments([Global].Database)
        Catch ex As Exception
            MessageBox.ShowMessage("The list could not be refreshed", MessageBox.Buttons.Yes, ex)
        Finally
            [Global].Database.CloseConnection()
        End Try
    End Sub

    Private Sub LstReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstReports.DoubleClick
        ' The document's id is passed to ViewDocument without opening the shared connection here.
        If LstReports.SelectedItems.Count <> 1 Then Exit Sub
        Try
            Dim id As Integer = SydaRa.Conversion.ToInteger(LstReports.SelectedItems(0).Tag)
            ReportsDB.ViewDocument(id)
        Catch ex As Exception
            MessageBox.ShowMessage("The document could not be loaded", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub BtnWizard_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnWizard.LinkClicked
        Dim frm As Reporting.CreateDocWizardForm = Nothing
        Try
            ' Opened for this trust with an empty type and a zero id.
            frm = New Reporting.CreateDocWizardForm(TrustID, "", 0)
            frm.ShowDialog()
        Catch ex As Exception
            MessageBox.ShowMessage("The wizard could not run", MessageBox.Buttons.Yes, ex)
        Finally
            If Not frm Is Nothing Then frm.Dispose()
        End Try

        ' The list is reloaded after the wizard whether it succeeded, failed or was cancelled,
        ' since no result is checked.
        Try
            [Global].Database.OpenConnection()

            BindDocuments([Global].Database)
        Catch ex As Exception
            MessageBox.ShowMessage("The list could not be refreshed", MessageBox.Buttons.Yes, ex)
        Finally
            [Global].Database.CloseConnection()
        End Try
    End Sub
End Class
