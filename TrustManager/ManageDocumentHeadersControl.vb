' Lets the user manage the image files kept in the folder given by ReportsDB.GetHeaderImageRoot:
' list them, open one, add new ones and delete one. Loading binds the list to the folder's files,
' and both add and delete rebind afterwards so the list matches the folder again. Adding goes
' through an open-file dialog whose FileOk handler copies the chosen images into the folder.
' Errors are shown in a message box instead of being raised.
#Region " Imports "
Imports SydaRa.Forms
Imports TrustManager.TrustsDB
Imports System.ComponentModel
Imports System.IO
#End Region

Public Class ManageDocumentHeadersControl
    Inherits BaseControl

#Region " Constructors "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

    Private Sub ManageDocumentHeadersControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        BindDocImages()
    End Sub

#Region " Manage Document Headers "

    ''' <summary>
    ''' With nothing selected, a double-click starts the add flow instead. Otherwise the first
    ''' selected file opens in the program the shell associates with it.
    ''' </summary>
    Private Sub LstDocHeaders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDocHeaders.DoubleClick
        Dim Item As System.IO.FileInfo
        If LstDocHeaders.SelectedItems.Count = 0 Then
            ' Nothing is passed as the event args, which the add handler never reads.
            BtnAddHeaderImage_LinkClicked(sender, Nothing)
        Else
            Try
                ' List items are FileInfo objects because BindDocImages binds the list to the
                ' folder's GetFiles result.
                Item = LstDocHeaders.SelectedItems(0)
                Process.Start(Item.FullName)
            Catch ex As Exception
                MessageBox.ShowMessage("Your file could not be loaded: " & ex.Message, MessageBox.Buttons.Yes, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Binds the list to every file directly in the header folder, showing each by its Name. An
    ''' empty folder path leaves the current binding as it was.
    ''' </summary>
    Public Sub BindDocImages()
        Try
            Dim Folder As String = ReportsDB.GetHeaderImageRoot
            If Folder = "" Then Exit Sub
            ' GetFiles does not filter by type, so any non-image file in the folder is listed too.
            LstDocHeaders.DataSource = New System.IO.DirectoryInfo(Folder).GetFiles
            LstDocHeaders.DisplayMember = "Name"
        Catch ex As Exception
            MessageBox.ShowMessage("The header images could not be loaded: " & ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub LstDocHeaders_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstDocHeaders.SelectedIndexChanged
        ' Delete is enabled only while an item is selected. SelectedIndex is -1 when nothing is,
        ' for example after rebinding to an empty folder.
        BtnDeleteHeaderImage.Enabled = LstDocHeaders.SelectedIndex <> -1
    End Sub

    Private Sub BtnDeleteHeaderImage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnDeleteHeaderImage.LinkClicked
        Dim Item As System.IO.FileInfo
        ' Acts only when exactly one item is selected.
        If LstDocHeaders.SelectedItems.Count <> 1 Then Exit Sub
        Try
            Item = LstDocHeaders.SelectedItems(0)
            ' Removes the file from disk. The list is then rebound so the deleted entry
            ' disappears.
            Item.Delete()
            BindDocImages()
        Catch ex As Exception
            MessageBox.ShowMessage("Your file could not be deleted: " & ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub BtnAddHeaderImage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnAddHeaderImage.LinkClicked
        Dim OpenFileDialog As System.Windows.Forms.OpenFileDialog = Nothing
        Try
            OpenFileDialog = New System.Windows.Forms.OpenFileDialog

            OpenFileDialog.Filter = "GIF, JPG, PNG, BMP (*.gif;*.jpg;*.png;*.bmp)|*.gif;*.jpg;*.png;*.bmp;*.jpeg;"
            ' The FileOk handler does the copying while the dialog is still open, before
            ' ShowDialog returns. Dispose in Finally releases the dialog whatever happens.
            OpenFileDialog.Multiselect = True
            AddHandler OpenFileDialog.FileOk, AddressOf Me.OnHeaderFileSelected
            OpenFileDialog.ShowDialog()
        Catch ex As Exception
            MessageBox.ShowMessage("Your file could not be loaded: " & ex.Message, MessageBox.Buttons.Yes, ex)
        Finally
            If Not OpenFileDialog Is Nothing Then OpenFileDialog.Dispose()
        End Try
    End Sub

    Private Sub OnHeaderFileSelected(ByVal Obj As Object, ByVal E As CancelEventArgs)
        Dim OpenFileDialog As System.Windows.Forms.OpenFileDialog = Obj
        Dim FileInfo As System.IO.FileInfo
        Dim Filename As String
        Dim Folder As String = ReportsDB.GetHeaderImageRoot
        Dim Count As Integer = 0

        Try
            ' An exception on one file ends the loop. Files copied before it stay in the folder.
            For Each Filename In OpenFileDialog.FileNames
                FileInfo = New System.IO.FileInfo(Filename)
                If FileInfo.Exists Then
                    ' The extension test below ignores case. Copying overwrites any existing
                    ' image with the same name.
                    Dim TargetFile As String = Path.Combine(Folder, FileInfo.Name)
                    If TargetFile.ToLower.EndsWith(".gif") Or TargetFile.ToLower.EndsWith(".jpg") Or TargetFile.ToLower.EndsWith(".jpeg") Or TargetFile.ToLower.EndsWith(".png") Or TargetFile.ToLower.EndsWith(".bmp") Then
                        IO.File.Copy(FileInfo.FullName, TargetFile, True)
                        Count += 1
                    Else
                        ' Each unsupported file gets its own message and is skipped, and the loop
                        ' moves on. Selecting "logo.tif" reports ".tif".
                        MessageBox.ShowMessage("The Document Wizard does not support files of type " & System.IO.Path.GetExtension(TargetFile), MessageBox.Buttons.Yes, Nothing)
                    End If
                End If
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("An error occurred during the copy: " & ex.Message, MessageBox.Buttons.Yes, ex)
        Finally
            Try
                ' Rebinding in Finally makes the list show whatever was copied before a failure.
                BindDocImages()
            Catch ex2 As Exception
            End Try
        End Try
    End Sub
#End Region

End Class
