' Lets the user attach a file from disk to a trust, both as a document record and as a stored
' copy. On load it fills the type drop-down with report types plus an "Other" entry, then shows
' the trust name when TrustID was preset. Saving asks for a trust if none is set and checks the
' source file. It refuses a target path that already holds a file, writes the record, then copies
' the file, deleting the new record again if the copy fails. Each database step opens and closes
' the shared connection itself.
Imports System.IO
Imports TrustsDB
Imports SydaRa.Forms

Public Class UploadDocForm
    Inherits BaseForm

    ''' <summary>
    ''' Zero means no trust has been chosen, and saving then prompts for one.
    ''' </summary>
    Public TrustID As Integer
    ''' <summary>
    ''' Passed to UpdateDocument and replaced by its return value, so after a save it holds the id
    ''' of the record written.
    ''' </summary>
    Public DocumentID As Integer
    Private WithEvents Browsefile As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Set only after both the record and the file copy succeed, just before the form closes.
    ''' </summary>
    Public DocumentCreated As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The type list is bound before BindTrust runs, and a binding failure returns early, so the
    ''' trust label is then left untouched.
    ''' </summary>
    Private Sub UploadDocForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            [Global].Database.OpenConnection()

            Dim dt As DataTable
            Dim dr As DataRow

            dt = ReportsDB.GetReportTypesDT(0, "")
            dr = dt.NewRow
            dr("DocumentTypeRef") = "other"
            dr("FriendlyName") = "Other"
            ' The extra row's value is "other", which is what SelectedValue yields at save time
            ' when the user picks Other.
            dt.Rows.Add(dr)

            DrpType.DataSource = dt
            DrpType.ValueMember = "DocumentTypeRef"
            DrpType.DisplayMember = "FriendlyName"

        Catch ex As Exception
            MessageBox.ShowMessage("Could not bind information", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            ' Finally closes the connection on success and also after the early Exit Sub in the
            ' catch.
            [Global].Database.CloseConnection()
        End Try

        BindTrust()

    End Sub

    ''' <summary>
    ''' Shows the name from the first row of the trust lookup, or clears the label when TrustID is
    ''' zero.
    ''' </summary>
    Private Sub BindTrust()

        If TrustID <> 0 Then
            Try

                [Global].Database.OpenConnection()

                Dim dr As DataRow
                dr = TrustsDB.TrustDB.GetTrust([Global].Database, TrustID, True).Rows(0)

                LblTrust.Text = TrustsDB.TrustDB.ParseTrustName(dr, "Name")

            Catch ex As Exception
                MessageBox.ShowMessage("The document information could not be bound", MessageBox.Buttons.Yes, ex)
                Exit Sub
            Finally
                [Global].Database.CloseConnection()
            End Try
        Else
            LblTrust.Text = ""
        End If

    End Sub

    Private Sub BtnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click
        ' The dialog is created on the first click and reused after that, so it keeps the last
        ' folder and file name.
        If Browsefile Is Nothing Then
            Browsefile = New System.Windows.Forms.OpenFileDialog
        End If

        Browsefile.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' FileOk fires only when the user confirms a file, so cancelling the dialog leaves TxtFile
    ''' unchanged.
    ''' </summary>
    Private Sub Browsefile_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Browsefile.FileOk
        TxtFile.Text = Browsefile.FileName
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        ' If the search form leaves SelectedTrustID at zero, the save stops with nothing written.
        If TrustID = 0 Then
            Using frm As New SearchTrustForm
                frm.ShowDialog()
                TrustID = frm.SelectedTrustID
            End Using
            If TrustID = 0 Then Exit Sub
            BindTrust()
        End If

        ' The trimmed values are written back, so the stored notes and path match what the user
        ' sees.
        TxtFile.Text = Trim(TxtFile.Text)
        TxtNotes.Text = Trim(TxtNotes.Text)

        If TxtFile.Text = "" Then
            MessageBox.ShowMessage("No file has been specified", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If

        Dim fi As New FileInfo(TxtFile.Text)
        If fi.Exists = False Then
            MessageBox.ShowMessage("The file does not exist", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If

        ' Only the bare name goes to CreateDocumentPath and to the record's name, while the full
        ' source path is passed separately.
        Dim filename As String = Path.GetFileName(TxtFile.Text)

        Dim docPath As String
        Try
            ' Checked before the record is written, so a refused name leaves no record behind.
            docPath = ReportsDB.CreateDocumentPath(TrustID, filename)
            Dim existing As New FileInfo(docPath)
            If existing.Exists Then
                MessageBox.ShowMessage("You have already imported a file with this name '" & existing.FullName & "'. Please select another.", MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If

            [Global].Database.OpenConnection()
            DocumentID = DocumentDB.UpdateDocument([Global].Database, DocumentID, filename, 0, DrpType.SelectedValue.ToString(), TxtNotes.Text, TrustID, 0, TxtFile.Text, SystemInformation.ComputerName)
        Catch ex As Exception
            MessageBox.ShowMessage("Your file could not be saved", MessageBox.Buttons.Yes, ex)
            Exit Sub
        Finally
            [Global].Database.CloseConnection()
        End Try

        Try

            Dim name As String
            If Path.HasExtension(filename) Then
                name = Path.GetExtension(filename)
            End If

            ' The target folder is created on demand, so the first document stored for a trust can
            ' be copied.
            Dim fol As New DirectoryInfo(Path.GetDirectoryName(docPath))
            If Not fol.Exists Then
                fol.Create()
            End If

            File.Copy(TxtFile.Text, docPath, True)
        Catch ex As Exception
            MessageBox.ShowMessage("Your file could not be saved", MessageBox.Buttons.Yes, ex)

            ' Errors from this cleanup are swallowed, so the user sees only the one save message.
            Try
                [Global].Database.OpenConnection()

                DocumentDB.DeleteDocument([Global].Database, DocumentID)
            Catch
            Finally
                [Global].Database.CloseConnection()
            End Try

            Exit Sub
        End Try

        ' Reached only when both try blocks have completed without an exception.
        DocumentCreated = True

        Me.Close()

    End Sub
End Class
