' Runs at setup time to prepare the application's Data folder under the install directory passed
' as the "name" parameter. It writes a trace log file into that folder, then creates the database
' by copying the schema files, but only when TrustManager.bbd is not already there. Its trace
' listener is added for the duration of Install and is removed and disposed in the Finally block.
' Any failure is shown as a message rather than rethrown.
Imports SydaRa.IO.Trace
Imports SydaRa.DB
Imports SydaRa.Text
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports System.IO
Imports SydaRa

<RunInstaller(True)> Public Class BackupDatabaseInstaller
    Inherits System.Configuration.Install.Installer

    Private Err As New StringBuilder(vbCrLf & vbCrLf, 100, True)

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Installer overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        ' The base installer runs before the Data folder and database are prepared.
        MyBase.Install(stateSaver)
        Dim Location As DirectoryInfo
        Dim NewTraceListener As FileTraceListener = Nothing
        Dim SettingsForm As SelectDatabaseForm = Nothing
        Try
            ' Failures in creating the folder or log are swallowed so the database copy is still
            ' attempted; NewTraceListener then stays Nothing and the Finally block skips it.
            Try
                Location = New DirectoryInfo(Me.Context.Parameters("name"))
                Location = New DirectoryInfo(Location.FullName & "\Data")
                If Location.Exists = False Then Location.Create()
                Dim LogFile As String = System.IO.Path.Combine(Location.FullName, "TrustManagerInstallLog.txt")
                NewTraceListener = New FileTraceListener(LogFile, "TM v" & Application.ProductVersion & "(" & Date.Now.ToString("d MMM yyyy") & ")", 30000)
                Trace.Listeners.Add(NewTraceListener)
                Trace.WriteLine("")
                Trace.WriteLine("Beginning installation procedure")

            Catch ex As Exception

            End Try

            ' Location was reassigned to the Data folder above, so it is rebuilt from the base
            ' parameter before the file paths are combined.
            Location = New DirectoryInfo(Me.Context.Parameters("name"))
            Dim DefBBDSchema As New FileInfo(System.IO.Path.Combine(Location.FullName, "Data\TrustManagerSchema.bbdschema"))
            Dim DefBBWSchema As New FileInfo(System.IO.Path.Combine(Location.FullName, "Data\TrustManagerSchema.bbwschema"))

            Dim DefBBDatabase As New FileInfo(System.IO.Path.Combine(Location.FullName, "Data\TrustManager.bbd"))
            Dim DefBBWDatabase As New FileInfo(System.IO.Path.Combine(Location.FullName, "Data\TrustManager.bbw"))
            ' An existing database is never replaced; when the .bbd is missing, both files are
            ' copied with overwrite on, so a leftover .bbw is replaced.
            If DefBBDatabase.Exists = False Then
                Me.Context.LogMessage("Creating new database")
                File.Copy(DefBBDSchema.FullName, DefBBDatabase.FullName, True)
                File.Copy(DefBBWSchema.FullName, DefBBWDatabase.FullName, True)
            End If
        Catch ex As Exception
            MessageBox.ShowMessage("Sorry, Trust Manager could not load your database. Please retry using the Settings Form from within Trust Manager", MessageBox.Buttons.Yes, Nothing)

        Finally
            If Not SettingsForm Is Nothing Then SettingsForm.Dispose()
            ' The listener is removed before disposal so that later trace writes do not reach a
            ' disposed listener.
            If Not NewTraceListener Is Nothing Then
                Trace.Listeners.Remove(NewTraceListener)
                NewTraceListener.Dispose()
            End If
        End Try

    End Sub


End Class
