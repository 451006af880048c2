' Lets the user choose, create or upgrade the database file the application will use, and saves
' that choice into local settings. On load it fills in a default path under the default directory,
' builds the database from the schema template when that file is missing, and compares the version
' stored in the database with the application's own. The radio buttons switch between the
' standalone file, an existing network file and a new network install. Loading, the standalone and
' new-network options, leaving the path box, upgrading and OK each run CheckUpgradeRequired, which
' sets the flags the OK button reads. Copies made for new network installs are tracked so that
' Cancel or OK can delete the ones not chosen.
Imports SydaRa.Forms

Public Class SelectDatabaseForm

    ''' <summary>
    ''' Load combines DefaultDatabaseDirectory with fixed file names and calls ToLower on it, so it
    ''' has to be set here before the form loads.
    ''' </summary>
    Public Sub New(ByVal DefaultDatabaseDirectory As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.DefaultDatabaseDirectory = DefaultDatabaseDirectory
    End Sub

#Region "Local vars"
    ''' <summary>
    ''' Holds the first value ever assigned through DBPath, and Cancel puts it back.
    ''' </summary>
    Dim OriginalPath As String = ""
    ''' <summary>
    ''' Both flags are passed to [Global].CompareDBVersionToAppVersion in CheckUpgradeRequired and
    ''' read afterwards to choose between the upgrade prompt and disabling the upgrade button.
    ''' </summary>
    Dim DBRequiresUpgrade As Boolean = False
    Dim AppRequiresUpgrade As Boolean = False
    ''' <summary>
    ''' Empty when the path could not be combined, and CreateNetworkInstall then refuses to run. Its
    ''' workgroup partner comes from replacing ".bbd", so "TrustManagerSchema.bbdschema" pairs with
    ''' "TrustManagerSchema.bbwschema".
    ''' </summary>
    Dim DBTemplatePath As String
    ''' <summary>
    ''' Holds the full paths of the .bbd files copied by CreateNetworkInstall. The matching .bbw
    ''' path is derived again at deletion time rather than stored.
    ''' </summary>
    Dim CreatedFiles As New ArrayList
    ''' <summary>
    ''' Stays False while Load runs, so that Load's own radio and path changes do not trigger
    ''' browsing, installing or repeated checks in the event handlers.
    ''' </summary>
    Dim IsLoaded As Boolean = False
    Dim DefaultDatabaseDirectory As String
#End Region

#Region "Properties"

    ' Path to database to load
    Public Property DBPath() As String
        Get
            Return TxtDBPath.Text
        End Get
        Set(ByVal Value As String)
            ' Only the first assignment is recorded, so later browsing or installs do not move the
            ' path that Cancel restores.
            If OriginalPath = "" Then
                OriginalPath = Value
            End If
            TxtDBPath.Text = Value
        End Set
    End Property

#End Region

#Region "Form Layer"

    Private Sub SelectDatabaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CVersion As String = System.Windows.Forms.Application.ProductVersion
        Dim Parts As String() = CVersion.Split(".")
        Dim AppVersion As New Version(SydaRa.Conversion.ToInteger(Parts(0)), SydaRa.Conversion.ToInteger(Parts(1)))
        LblAppVersion.Text = "Current Application Version: " & AppVersion.Major & "." & AppVersion.Minor

        Try
            ' Path.Combine throws on a null directory or invalid characters. The empty path it
            ' leaves behind then blocks network installs.
            DBTemplatePath = IO.Path.Combine(DefaultDatabaseDirectory, "TrustManagerSchema.bbdschema")
        Catch ex As Exception
            DBTemplatePath = ""
        End Try

        ' When the caller set no path, the default TrustManager.bbd is used. If that file is
        ' missing, the upgrade handler's branch for a missing destination copies the template into
        ' place.
        If DBPath = "" Then
            DBPath = IO.Path.Combine(DefaultDatabaseDirectory, "TrustManager.bbd")
            Dim fi As New IO.FileInfo(DBPath)
            If Not fi.Exists Then
                BtnUpgrade_Click(Nothing, Nothing)
            End If
        End If

        ' Directory names are compared case-insensitively to pick the radio. IsLoaded is still
        ' False, so the CheckedChanged handler returns without acting.
        If DefaultDatabaseDirectory.ToLower = IO.Path.GetDirectoryName(DBPath).ToLower Then
            RadStandalone.Checked = True
        ElseIf DBPath <> "" Then
            RadExistingNetwork.Checked = True
        End If

        Try
            ' CheckUpgradeRequired reports version-reading errors itself, so this catch only sees
            ' what the version comparison throws.
            CheckUpgradeRequired()
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, Nothing)
        End Try
        IsLoaded = True
    End Sub

    ''' <summary>
    ''' Set by GetDatabaseVersion. It is True only after a version was read and parsed, and OK
    ''' refuses to close without it.
    ''' </summary>
    Dim ValidFile As Boolean = False
    ''' <summary>
    ''' Reads the ApplicationVersion setting, falling back to "#error#", and parses it with the
    ''' Version constructor, which needs at least two parts such as "2.3". A missing setting gives
    ''' "#error#", which fails to parse and lands in the catch, clearing the label and ValidFile
    ''' before rethrowing.
    ''' </summary>
    Private Function GetDatabaseVersion() As Version
        Dim DBVersionString As String = ""
        Dim FI As New IO.FileInfo(DBPath)

        If Not FI.Exists Then
            LblDBVersion.Text = ""
            ValidFile = False
            Throw New Exception("The selected file does not exist or is at an unavailable network location")
        End If

        Dim DB As SydaRa.DB.MSAccess
        Dim AppVersion As Version
        Try
            Cursor.Current = Cursors.WaitCursor
            Try
                ' The workgroup path comes from lowercasing the whole path and swapping the
                ' extension, so "C:\Data\TrustManager.bbd" opens with "c:\data\trustmanager.bbw".
                DB = New SydaRa.DB.MSAccess(DBPath, DBPath.ToLower.Replace(".bbd", ".bbw"), "", "")
                DB.OpenConnection()
                DBVersionString = TrustsDB.SettingsDB.GetDBSetting(DB, TrustsDB.SettingsDB.SettingNames.ApplicationVersion, "#error#")

                AppVersion = New Version(DBVersionString)
            Catch ex As Exception
                ValidFile = False
                LblDBVersion.Text = ""
                ' Only the message is passed on, and CheckUpgradeRequired shows it as a highlight
                ' under the path box.
                Throw New Exception(ex.Message)
            Finally
                If Not DB Is Nothing Then
                    DB.CloseConnection()
                End If
            End Try
            LblDBVersion.Text = "Current Database Version: " & AppVersion.Major & "." & AppVersion.Minor
            ValidFile = True
            Return AppVersion
        Finally
            ' This outer Finally resets the cursor whether the version was returned or an
            ' exception escaped.
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Private Sub BtnBrowseDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseDB.Click
        Dim Dialog As OpenFileDialog
        Try
            Dialog = New OpenFileDialog
            Dialog.Filter = "Trust Manager Configuration (*.bbd;)|*.bbd;"
            ' The path is taken in the FileOk handler rather than from ShowDialog's result, and
            ' that handler runs only when the user confirms a file.
            AddHandler Dialog.FileOk, AddressOf OnDBPathSelected
            Dialog.ShowDialog()
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, ex)
        Finally
            If Not Dialog Is Nothing Then
                Dialog.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' This sets the path only. The version check follows when the path box loses focus or when OK
    ''' is pressed.
    ''' </summary>
    Private Sub OnDBPathSelected(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim OldPath As String = DBPath
        DBPath = CType(sender, OpenFileDialog).FileName
    End Sub

    ''' <summary>
    ''' The upgrade button is re-enabled first so that an earlier disable does not stick to a newly
    ''' chosen file. Read errors become a highlight and are swallowed, leaving ValidFile False.
    ''' Comparison errors are rethrown to the caller's message box.
    ''' </summary>
    Private Sub CheckUpgradeRequired()
        BtnUpgrade.Enabled = True
        Dim dbversion As Version
        Try
            dbversion = GetDatabaseVersion()
        Catch ex As Exception
            Highlight.ShowHighlight(Me, TxtDBPath, Highlight.HighlightAlign.Below, ex.Message, True)
            Return
        End Try

        Try
            [Global].CompareDBVersionToAppVersion(dbversion, DBRequiresUpgrade, AppRequiresUpgrade, LblUpgrade.Text)

            ' An older database gets a prompt to upgrade. An older application cannot be fixed
            ' from this form, so the button is disabled.
            If DBRequiresUpgrade Then
                Highlight.ShowHighlight(Me, BtnUpgrade, Highlight.HighlightAlign.Right, "Click this button to upgrade your database", True)
            ElseIf AppRequiresUpgrade Then
                BtnUpgrade.Enabled = False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub LoadStandalone()
        Try
            ' DirectoryInfo.FullName turns a relative default directory into an absolute one.
            ' Writing the text box directly bypasses the DBPath setter.
            Dim DefaultFile As New IO.DirectoryInfo(DefaultDatabaseDirectory)
            Dim NewPath As String = IO.Path.Combine(DefaultFile.FullName, "TrustManager.bbd")
            TxtDBPath.Text = NewPath
        Catch ex As Exception
            MessageBox.ShowMessage("The default database could not be found. Please reinstall Trust Manager and try again", MessageBox.Buttons.Yes, Nothing)
        End Try
        Try
            CheckUpgradeRequired()
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the template database and workgroup into a "Data" folder under a user-chosen
    ''' directory, creating that folder if it is absent. It refuses to overwrite an existing
    ''' TrustManager.bbd and asks for confirmation before copying.
    ''' </summary>
    Private Sub CreateNetworkInstall()
        Dim dlg As FolderBrowserDialog
        If DBTemplatePath = "" Then
            MessageBox.ShowMessage("Trust Manager could not find the template database. Please reinstall Trust Manager and try again, or contact SydaRa Software to obtain a new template", MessageBox.Buttons.Yes, Nothing)
            Return
        End If

        Try
            Dim SourceDB As IO.FileInfo
            Dim Workgroup As IO.FileInfo
            Dim DestInstall As String = ""
            Dim DestDB As IO.FileInfo
            Try
                dlg = New FolderBrowserDialog
                dlg.ShowDialog()
                ' With an empty selection it returns without changes, and the Finally still
                ' disposes the dialog.
                If dlg.SelectedPath = "" Then Return
                Dim DestDir As New IO.DirectoryInfo(dlg.SelectedPath)
                If DestDir.GetDirectories("Data").Length = 0 Then
                    DestDir.CreateSubdirectory("Data")
                End If
                DestDir = DestDir.GetDirectories("Data")(0)
                DestInstall = DestDir.FullName
            Catch ex As Exception
                MessageBox.ShowMessage("Your install directory could not be created", MessageBox.Buttons.Yes, ex)
                Return
            Finally
                If Not dlg Is Nothing Then
                    dlg.Dispose()
                End If
            End Try

            DestDB = New IO.FileInfo(IO.Path.Combine(DestInstall, "TrustManager.bbd"))
            If DestDB.Exists Then
                MessageBox.ShowMessage("The destination '" & DestDB.FullName & "' already exists. Please browse to another folder, or connect to this existing installation via the appropriate option at the top of the screen", MessageBox.Buttons.Yes, Nothing)
                Return
            End If

            If MessageBox.ShowMessage("Create network installation at '" & DestDB.FullName & "'?", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then Return

            ' A non-empty DBTemplatePath only means the path could be combined, so the file's
            ' existence is checked here.
            SourceDB = New IO.FileInfo(DBTemplatePath)
            If Not SourceDB.Exists Then
                MessageBox.ShowMessage("Trust Manager could not find the template database. Please reinstall Trust Manager and try again", MessageBox.Buttons.Yes, Nothing)
                Return
            End If

            Workgroup = New IO.FileInfo(SourceDB.FullName.Replace(".bbd", ".bbw"))
            If Not Workgroup.Exists Then
                MessageBox.ShowMessage("Trust Manager could not find the template workgroup file. Please reinstall Trust Manager and try again", MessageBox.Buttons.Yes, Nothing)
                Return
            End If
            ' copy!
            IO.File.Copy(SourceDB.FullName, DestDB.FullName)
            ' The path is recorded before the workgroup copy, so a failed second copy still leaves
            ' the database copy listed for later removal.
            CreatedFiles.Add(DestDB.FullName)
            IO.File.Copy(Workgroup.FullName, DestDB.FullName.Replace(".bbd", ".bbw"))

            ' The path moves to the new install only after both copies succeed.
            DBPath = DestDB.FullName

        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
        ' Reached after a successful copy or a reported error. The early Returns above leave the
        ' sub before this point.
        Try
            CheckUpgradeRequired()
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub
#End Region

#Region "Refine paths"

    ''' <summary>
    ''' Deletes each tracked copy with its .bbw partner, sparing the one in the path box (compared
    ''' case-insensitively) unless DeleteCurrentSelection is True. An error ends the loop and is
    ''' only traced. The list itself is not cleared.
    ''' </summary>
    Private Sub RemoveDuplicatedFiles(ByVal DeleteCurrentSelection As Boolean)

        ' Remove any unused files
        Try
            For Each Pth As String In CreatedFiles

                If Not Pth.ToLower = TxtDBPath.Text.ToLower Or DeleteCurrentSelection = True Then

                    Dim FI As New IO.FileInfo(Pth)
                    If FI.Exists Then FI.Delete()
                    FI = New IO.FileInfo(Pth.Replace(".bbd", ".bbw"))
                    If FI.Exists Then FI.Delete()

                End If

            Next
        Catch ex As Exception
            Trace.WriteLine("Could not remove created files: " & ex.ToString)
        End Try
    End Sub

#End Region

#Region "Form Handlers"
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Cancel removes every copy made in this session, including the selected one, before
        ' restoring the original path.
        RemoveDuplicatedFiles(True)
        DBPath = OriginalPath
        Close()
    End Sub

    Private Sub BtnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOkay.Click
        Try
            CheckUpgradeRequired()
            ' The form stays open when the file is unreadable or still needs an upgrade. The
            ' highlight from the check explains why.
            If Not ValidFile OrElse DBRequiresUpgrade Then Return
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, Nothing)
            Return
        End Try

        RemoveDuplicatedFiles(False)
        ' Passing the value through the setter records it as OriginalPath only if nothing was
        ' recorded yet.
        DBPath = DBPath
        SaveSettings()
        Close()

    End Sub


#End Region

#Region "Settings"
    ''' <summary>
    ''' Stores the database path, then a settings.xml beside it, so
    ''' "\\server\share\Data\TrustManager.bbd" gives "\\server\share\Data\settings.xml". The
    ''' settings object is then pointed at that file and read once.
    ''' </summary>
    Private Sub SaveSettings()
        Dim TestValue As String
        Dim csfile As String
        TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.DatabasePath, DBPath)

        ' Save settings path
        csfile = IO.Path.Combine(IO.Path.GetDirectoryName(DBPath), "settings.xml")
        TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.SettingsFilePath, csfile)
        ' --- Reload settings with new path ---
        TrustsDB.Global.Settings.PathToSettingsFile = csfile
        TestValue = TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.CompanyName, "")
    End Sub

#End Region

#Region "Upgrading"

    ''' <summary>
    ''' Handles two cases. A missing destination gets the template files copied over it. An existing
    ''' one is backed up, its schema is brought in line with the template, its workgroup is replaced
    ''' and its alert types are synchronised. Both cases end by stamping the version. Load also
    ''' calls this directly with Nothing arguments.
    ''' </summary>
    Private Sub BtnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpgrade.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Trace.WriteLine("[---------- TRUST MANAGER DATABASE UPGRADE " & DateTime.Now.ToString("d MMM yyyy HH:mm") & " ----------]")

            Dim Upgrader As SydaRa.DB.MSAccess
            Dim DB As SydaRa.DB.MSAccess

            Dim SourceDB As New IO.FileInfo(DBTemplatePath)
            Dim SourceWorkgroup As New IO.FileInfo(DBTemplatePath.Replace(".bbd", ".bbw"))

            Dim DestDB As New IO.FileInfo(DBPath)
            Dim DestWorkgroup As New IO.FileInfo(DBPath.Replace(".bbd", ".bbw"))

            Try
                If Not DestDB.Exists Then
                    Trace.WriteLine("Creating new database")
                    ' No existing database - copy template into place
                    IO.File.Copy(SourceDB.FullName, DestDB.FullName, True)
                    IO.File.Copy(SourceWorkgroup.FullName, DestWorkgroup.FullName, True)
                    DB = New SydaRa.DB.MSAccess(DestDB.FullName, DestWorkgroup.FullName, "", "")
                    DB.OpenConnection()
                Else
                    ' Upgrade existing
                    Upgrader = New SydaRa.DB.MSAccess(SourceDB.FullName, SourceWorkgroup.FullName, "", "")
                    DB = New SydaRa.DB.MSAccess(DestDB.FullName, DestWorkgroup.FullName, "", "")

                    Upgrader.OpenConnection()
                    DB.OpenConnection()

                    ' Backup existing first
                    Dim BackupPath As String
                    Try
                        ' The backup name is the database file name plus ".bak_beforeupgrade_" and
                        ' a yyyyMMddHHmmss timestamp, placed in the admin backup folder.
                        BackupPath = IO.Path.Combine(Admin.GetBackupPath(), DestDB.Name) & ".bak_beforeupgrade_" & Date.Now.ToString("yyyyMMddHHmmss")
                        Trace.WriteLine("Backing up existing database to " & BackupPath)
                        IO.File.Copy(DestDB.FullName, BackupPath, True)
                    Catch ex As Exception
                        ' A failed backup aborts before the schema is touched, and the outer catch
                        ' reports that the upgrade failed.
                        Throw New Exception("Your current database could not be backed up. Please check the backup path you specified under the admin tab")
                    End Try

                    Trace.WriteLine("Updating database schema")
                    ' Any failed statement makes UpdateSchema throw. That skips the workgroup
                    ' copy, the alert sync and the version stamp, so the old version stays and the
                    ' upgrade is still offered.
                    UpdateSchema(Upgrader, DB)

                    ' Re-do workgroup settings after compare
                    IO.File.Copy(SourceWorkgroup.FullName, DestWorkgroup.FullName, True)

                    ' Set new alert names etc
                    Try
                        ' Alert rows are copied from the template by AlertItemRef. A failure here
                        ' is reported but does not stop the version stamp below.
                        Dim dt As Data.DataTable = TrustsDB.AlertDB.GetAlertTypes(Upgrader)
                        For Each Row As Data.DataRow In dt.Rows
                            TrustsDB.AlertDB.UpdateAlertItem(DB, SydaRa.Conversion.ToText(Row("AlertItemRef")), SydaRa.Conversion.ToText(Row("AlertName")), SydaRa.Conversion.ToText(Row("AlertDescription")), SydaRa.Conversion.ToBoolean(Row("RequiresDocumentation")))

                        Next
                    Catch ex As Exception
                        MessageBox.ShowMessage("The database structure was updated and your system will still function.  However, the alert types could not be synchronised, which means that Trust Manager may not provide you with some of your default alert items. Please contact SydaRa Software for further instructions", MessageBox.Buttons.Yes, ex)
                    End Try
                End If

                ' Set new DB Version number
                Try
                    ' The version is stamped as major.minor of the product version, the same
                    ' two-part form that GetDatabaseVersion parses.
                    TrustsDB.SettingsDB.UpdateSetting(DB, TrustsDB.SettingsDB.SettingNames.ApplicationVersion, Application.ProductVersion.Split(".")(0) & "." & Application.ProductVersion.Split(".")(1))
                Catch ex As Exception
                    Throw New Exception("The upgrade was successful, however the new version number could not be set: " & ex.Message)
                End Try

            Finally

                ' Upgrader is only opened for existing databases, hence the check before closing
                ' it.
                If Not Upgrader Is Nothing Then
                    Upgrader.CloseConnection()
                End If

                If Not DB Is Nothing Then
                    DB.CloseConnection()
                End If

            End Try

            Cursor.Current = Cursors.Default
            ' The success message appears only when no exception escaped the inner block.
            MessageBox.ShowMessage("Trust Manager has completed a successful database upgrade. Click OK to continue.", MessageBox.Buttons.Yes, Nothing)

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MessageBox.ShowMessage("Your database could not be upgraded", MessageBox.Buttons.Yes, ex)
            Return
        End Try

        Try
            CheckUpgradeRequired()
        Catch ex As Exception
            ' Version-reading errors are already handled inside CheckUpgradeRequired, so only
            ' comparison errors reach this catch.
            Throw New Exception("The upgrade was successful, however the integrity of the files could not be checked. Please close and reopen this window to perform the operation again")
        End Try

    End Sub

    ''' <summary>
    ''' DB1 is the template and DB2 the target. The engine loads both schemas, compares them and
    ''' leaves the statements to run in Inspector2.PendingSql. Each statement runs separately so
    ''' that one failure does not stop the rest. The failures are collected and thrown together at
    ''' the end.
    ''' </summary>
    Private Sub UpdateSchema(ByVal DB1 As SydaRa.DB.MSAccess, ByVal DB2 As SydaRa.DB.MSAccess)
        Dim ErrorString As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)

        Try
            ' Compare schema
            Dim Engine As SydaRa.DB.DBInspector.Engine
            Dim InspectorSource As New SydaRa.DB.DBInspector.MSAccessInspector(DB1)
            Dim InspectorDest As New SydaRa.DB.DBInspector.MSAccessInspector(DB2)

            Engine = New SydaRa.DB.DBInspector.Engine
            Engine.Inspector1 = InspectorSource
            Engine.Inspector2 = InspectorDest
            Engine.LoadSource()
            Engine.LoadDestination()
            Engine.Compare(True)

            ' Run the pending SQL against the destination
            Dim Sb2 As New SydaRa.Text.StringBuilder((vbCrLf & vbCrLf), 100, True)
            For Each Table As SydaRa.DB.DBInspector.DBEntities.SqlCommand In Engine.Inspector2.PendingSql
                For Each Cmd As String In Table.SQL
                    Try
                        Trace.WriteLine("--------- Running SQL ---------" & vbCrLf & Cmd)
                        DB2.RunSQL(Cmd)
                    Catch ex As Exception
                        Trace.WriteLine("SQL FAILED: " & ex.ToString)
                        ErrorString.Append("SQL FAILED: " & ex.Message)
                    End Try
                Next
            Next
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            ErrorString.Append(ex.Message)
        End Try

        ' Any appended message, whether from one statement or from the comparison itself, makes
        ' the whole update count as failed.
        If ErrorString.Length > 0 Then Throw New Exception(ErrorString.ToString)
    End Sub

#End Region

    ''' <summary>
    ''' One handler serves all three radios. Switching raises CheckedChanged on both the radio being
    ''' cleared and the one being set, so the event from the cleared one is ignored and the action
    ''' runs once.
    ''' </summary>
    Private Sub Rad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadExistingNetwork.CheckedChanged, RadStandalone.CheckedChanged, RadNewNetwork.CheckedChanged
        If Not IsLoaded Then Return
        If Not CType(sender, RadioButton).Checked Then Return
        If RadExistingNetwork.Checked Then
            BtnBrowseDB_Click(sender, e)
        ElseIf RadStandalone.Checked Then
            LoadStandalone()
        ElseIf RadNewNetwork.Checked Then
            CreateNetworkInstall()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name this handles Leave, so typed paths are checked when the box loses focus.
    ''' </summary>
    Private Sub TxtDBPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDBPath.Leave
        If Not IsLoaded Then Return
        Try
            CheckUpgradeRequired()
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub
End Class
