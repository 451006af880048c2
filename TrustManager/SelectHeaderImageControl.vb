''' <summary>
''' Lets the user choose a header image for a report from the files in the header image root, with a
''' preview. The dropdown holds FileInfo items, topped by two entries for files that do not exist:
''' "New File..." opens the header manager and then rebinds, and "No header..." clears the preview.
''' The constructor binds the list, preselects the given path and loads its preview.
''' </summary>
Public Class SelectHeaderImageControl
    Inherits BaseControl

    Sub New(ByVal ReportName As String, ByVal HeaderImagePath As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        Try
            BindFiles()

            LblFile.Text = ReportName

            If HeaderImagePath <> "" Then
                Dim Attachment As IO.FileInfo
                ' The match is on full path, so an empty or unlisted path leaves nothing selected.
                For Each Attachment In DrpFiles.Items
                    If Attachment.FullName = HeaderImagePath Then
                        DrpFiles.SelectedIndex = DrpFiles.Items.IndexOf(Attachment)
                        ' The handler is called directly so that the preview loads for the
                        ' preselected file.
                        DrpFiles_SelectedIndexChanged(Nothing, Nothing)
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub DrpFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpFiles.SelectedIndexChanged
        If DrpFiles.SelectedItem Is Nothing Then Exit Sub

        Dim File As IO.FileInfo
        File = DrpFiles.SelectedItem

        ' The placeholder entries are recognized by not existing on disk and by their name prefix.
        If Not File.Exists AndAlso File.Name.StartsWith("New File") Then
            Dim Form As New ManageDocumentHeadersForm
            Form.ShowDialog()
            ' After the dialog, rebinding adds only new files, which BindFiles may then select.
            BindFiles()
        ElseIf Not File.Exists AndAlso File.Name.StartsWith("No header") Then
            If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        Else
            Try
                Dim Img As Image = Image.FromFile(File.FullName)
                If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
                PictureBox1.Image = Img
            Catch ex As Exception
                PictureBox1.Image = Nothing
            End Try
        End If
    End Sub

    Private Sub BindFiles()
        Dim NewFileItem As Integer

        ' A Static local in an instance method keeps its value per control instance, so the
        ' placeholders are inserted only once.
        Static BoundFiles As Boolean = False

        Dim Dir As New IO.DirectoryInfo(ReportsDB.GetHeaderImageRoot)
        Dim Files() As IO.FileInfo = Dir.GetFiles
        Dim File, Attachment As IO.FileInfo

        Dim AlreadyBound As Boolean
        For Each File In Files
            AlreadyBound = False
            For Each Attachment In DrpFiles.Items
                If Attachment.FullName = File.FullName Then
                    AlreadyBound = True
                    Exit For
                End If
            Next
            If Not AlreadyBound Then
                DrpFiles.Items.Add(File)
                ' This keeps the index of the last file added on this call, or 0 if none was
                ' added.
                NewFileItem = DrpFiles.Items.IndexOf(File)
            End If
        Next

        If Not BoundFiles Then
            Dim NoHeaderFile As New IO.FileInfo("x:\No header...")
            DrpFiles.Items.Insert(0, NoHeaderFile)
            Dim NewFile As New IO.FileInfo("x:\New File...")
            DrpFiles.Items.Insert(0, NewFile)
            BoundFiles = True
        End If

        DrpFiles.DisplayMember = "Name"

        ' If "New File..." is still selected (index 0) and a file was added at, say, index 5, the
        ' selection moves to index 5.
        If DrpFiles.SelectedIndex = 0 AndAlso NewFileItem > 0 Then
            DrpFiles.SelectedIndex = NewFileItem
        End If
    End Sub

End Class
