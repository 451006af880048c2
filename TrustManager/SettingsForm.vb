' Lets the user view and edit application settings on tabbed pages. Some settings are local to
' this machine and others are shared settings kept with the database. Loading reads both stores
' into the controls and fills in defaults for missing or non-positive values. It also checks the
' version stored in the selected database file, and reopens the database chooser when no path is
' set or an upgrade is reported. Saving validates the backup folder and the form, always writes
' the local settings, and writes the shared settings and the serialized document font only for
' non-network installs. It then raises SettingsChanged.
Imports System.IO
Imports System.Xml

Imports SydaRa
Imports SydaRa.IO
Imports SydaRa.IO.Trace
Imports SydaRa.Objects
Imports SydaRa.Objects.Serialization
Imports SydaRa.Text

Imports Reports = TrustManager.ReportsDB
Imports TrustsDB

Imports Crownwood.Magic.Controls
Imports Crownwood.Magic.Collections

Public Class SettingsForm
    Inherits BaseForm


#Region "Interface"

    Private WithEvents Diag As OpenFileDialog
    Public Delegate Sub SettingsChangedEventHandler()
    ''' <summary>
    ''' Raised only at the end of a successful Save, after both setting stores have been written, so
    ''' subscribers see the new values.
    ''' </summary>
    Public Event SettingsChanged As SettingsChangedEventHandler
    Public Delegate Sub CheckForUpdatesEventHandler(ByVal Obj As Object)
    ''' <summary>
    ''' Raised with Nothing from the update button; this form does no update checking itself.
    ''' </summary>
    Public Event CheckForUpdates As CheckForUpdatesEventHandler

    'Field Font Def
    Private FontDefault As New Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' The font currently chosen for documents. It is set at load and by the font picker, and
    ''' serialized into the shared settings on save.
    ''' </summary>
    Private DocumentFont As Font
    ''' <summary>
    ''' The database path as it was read at load, before any browsing replaces LblDBPath's text.
    ''' </summary>
    Private OriginalDBPath As String

#End Region


#Region "Form Initialization"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            'Populate Connection Tab
            LblDBPath.Text = SydaRa.Conversion.ToText(LocalSettings.GetSetting(LocalSettingType.DatabasePath, ""))
            ' Kept before any later step on this form can change the label.
            OriginalDBPath = LblDBPath.Text

            ' A failure to read the backup path is ignored and the textbox keeps its designer
            ' value. Save then rejects the path if it is unusable.
            Try
                TxtBackupPath.Text = Admin.GetBackupPath()
            Catch ex As Exception
            End Try

            LoadNetworkSettings()

            'Populate Configure Tab
            ChkShowTips.Checked = SydaRa.Conversion.ToBoolean(LocalSettings.GetSetting(LocalSettingType.ShowTips, "True"))

            Dim FontXML As String
            Dim TmpFont As Font
            Try
                FontXML = Settings.GetSetting(SettingType.DocumentFont, "")

                ' An empty setting skips deserialization and jumps straight to applying the
                ' default font.
                If FontXML = "" Then TmpFont = FontDefault : GoTo SetFont


                Dim Serializer As New XmlDocument
                Serializer.LoadXml(FontXML)

                Dim Font As BBSFont
                ' The stored XML is the OuterXml that Save writes, so its first child node is the
                ' serialized BBSFont.
                Font = CType(Deserialize(Serializer.ChildNodes(0), GetType(BBSFont)), BBSFont)

                TmpFont = Font.GetFont

            Catch ex As Exception
                ' Malformed XML or a failed deserialization falls back to the default font rather
                ' than aborting the load.
                TmpFont = FontDefault
            End Try
SetFont:
            DocumentFont = TmpFont
            LblFont.Font = TmpFont
            LblFont.Text = TmpFont.Name

            'Populate Automated Tasks Tab
            ChkPlaySoundOnAlert.Checked = SydaRa.Conversion.ToBoolean(LocalSettings.GetSetting(LocalSettingType.PlaySoundOnAlert, "True"))
            TxtAlertReminderMinutes.Text = SydaRa.Conversion.ToText(LocalSettings.GetSetting(LocalSettingType.AlertIntervalMinutes, "60"))
            ChkShowNotifications.Checked = SydaRa.Conversion.ToBoolean(LocalSettings.GetSetting(LocalSettingType.ShowNotifications, "True"))

            ' Called directly because setting Checked raises CheckedChanged only when the value
            ' actually changes. This call makes the dependent controls match the checkbox in every
            ' case.
            ChkShowNotifications_CheckedChanged(Nothing, Nothing)


            'Populate Administration Tab
            Dim val As String
            val = SydaRa.Conversion.ToText(LocalSettings.GetSetting(LocalSettingType.PromptWhenLogFull, ""))
            ' An unset value counts as true, so the option starts checked until the user
            ' explicitly saves False.
            If val = "" OrElse SydaRa.Conversion.ToBoolean(val) Then
                ChkNotifyErrorLog.Checked = True
            Else
                ChkNotifyErrorLog.Checked = False
            End If

            val = SydaRa.Conversion.ToText(LocalSettings.GetSetting(LocalSettingType.ShowConsoleAtStartup, ""))
            If val = "" OrElse SydaRa.Conversion.ToBoolean(val) Then
                ChkShowConsole.Checked = True
            Else
                ChkShowConsole.Checked = False
            End If

            Dim TmpInt As Integer = SydaRa.Conversion.ToInteger(Settings.GetSetting(SettingType.DefaultGiftAmount, ""))
            ' A missing, unparsable or non-positive amount falls back to 27000, which the "0,000"
            ' format displays as "27,000".
            If TmpInt <= 0 Then TmpInt = 27000

            TxtDefaultGift.Text = TmpInt.ToString("0,000")

            ' With no database path, the chooser opens at once and the general tab is selected for
            ' the user to continue from.
            If LblDBPath.Text = "" Then
                BtnBrowseDB_Click(Nothing, Nothing)
                SelectTab("general")
            ElseIf File.Exists(LblDBPath.Text) Then

                Try
                    Database.OpenConnection()

                    Dim storedVersion As String
                    ' If the version setting is absent, "#error#" makes the Version constructor
                    ' throw. The catch below traces it, and Finally still closes the connection.
                    storedVersion = SettingsDB.GetDBSetting(Database, SettingsDB.SettingNames.ApplicationVersion, "#error#")

                    Dim StoredDBVersion As New Version(storedVersion)

                    Dim RequiresUpgrade As Boolean
                    Dim RequiresNewService As Boolean

                    CompareDBVersionToAppVersion(StoredDBVersion, RequiresUpgrade, RequiresNewService, "")

                    ' When the stored database version calls for an upgrade, the user is sent back
                    ' to the database chooser.
                    If RequiresUpgrade Then
                        BtnBrowseDB_Click(Nothing, Nothing)
                    End If
                Catch ex As Exception
                    System.Diagnostics.Trace.WriteLine(ex.ToString)
                Finally
                    Database.CloseConnection()
                End Try

            End If

            ' These run after any reload from the chooser and replace zero, negative or
            ' non-numeric text with the defaults also used in LoadNetworkSettings.
            If SydaRa.Conversion.ToInteger(TxtMeetingPeriod.Text) <= 0 Then TxtMeetingPeriod.Text = "365"
            If SydaRa.Conversion.ToInteger(TxtProcessPeriod.Text) <= 0 Then TxtProcessPeriod.Text = "14"
            If SydaRa.Conversion.ToInteger(TxtReminderDays.Text) <= 0 Then TxtReminderDays.Text = "14"

            ' Hides or restores the shared-settings tabs to match whether this is a network
            ' install.
            EnableSettingsModification(IsNetworkInstall)

        Catch ex As Exception
            MessageBox.ShowMessage("Your settings may not have loaded correctly", MessageBox.Buttons.Yes, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the controls backed by the shared settings. It is also called again whenever the
    ''' chooser switches to a different settings file, so that these fields reflect that file.
    ''' </summary>
    Private Sub LoadNetworkSettings()
        TxtAddress.Text = SydaRa.Conversion.ToText(Settings.GetSetting(SettingType.CompanyAddress, ""))
        TxtCompanyName.Text = SydaRa.Conversion.ToText(Settings.GetSetting(SettingType.CompanyName, ""))

        TxtMeetingPeriod.Text = SydaRa.Conversion.ToText(Settings.GetSetting(SettingType.DaysBeforeNextMeeting, "365"))
        TxtProcessPeriod.Text = SydaRa.Conversion.ToText(Settings.GetSetting(SettingType.DaysBeforeGiftProcessing, "14"))

        TxtReminderDays.Text = SydaRa.Conversion.ToText(Settings.GetSetting(SettingType.DaysBeforeRemindingDocumentationFollowup, "14"))

        ChkAutomaticallyCreateMeeting.Checked = SydaRa.Conversion.ToBoolean(Settings.GetSetting(SettingType.AutomaticallyCreateFirstTask, "True"))

        LblDocumentRepository.Text = "The documents generated by Trust Manager will be stored alongside your installation at: " & vbCrLf & _
                             Reports.GetDocumentRoot
    End Sub

    ''' <summary>
    ''' Matches tab titles case-insensitively, so "general" selects a tab titled "General". An empty
    ''' or unmatched name leaves the current selection unchanged.
    ''' </summary>
    Public Sub SelectTab(ByVal TabName As String)
        If TabName <> "" Then
            Dim t As TabPage
            For Each t In TabControl1.TabPages
                If t.Title.ToLower = TabName.ToLower Then
                    TabControl1.SelectedTab = t
                    Exit Sub
                End If
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Also called directly from the load handler with Nothing arguments.
    ''' </summary>
    Private Sub BtnBrowseDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseDB2.Click, LblDBPath.Click

        Dim SelectDB As SelectDatabaseForm = Nothing
        Dim newNetwork As Boolean = False
        Try
            ' Read before the chooser runs so that it can be compared with the settings file path
            ' afterwards.
            Dim storedPath As String = LocalSettings.GetSetting(LocalSettingType.SettingsFilePath, "")
            Dim dir As DirectoryInfo = GetApplicationPath("Data")
            Dim Path As String = dir.FullName

            SelectDB = New SelectDatabaseForm(Path)
            SelectDB.DBPath = LblDBPath.Text
            SelectDB.ShowDialog()
            ' The label takes whatever path the chooser holds when it closes, including the
            ' original one if the user made no change.
            LblDBPath.Text = SelectDB.DBPath


            ' A settings file path that now differs from the stored local value means another
            ' database was picked, so the shared fields are reloaded from it.
            newNetwork = Settings.PathToSettingsFile <> storedPath

            If newNetwork Then
                LoadNetworkSettings()
            End If

        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, MessageBox.Buttons.Yes, ex)
        Finally
            ' Disposed in Finally so that the dialog is released even when showing it or reading
            ' the settings throws.
            If Not SelectDB Is Nothing Then SelectDB.Dispose()
        End Try

    End Sub

    Private Sub EnableSettingsModification(ByVal IsNetwork As Boolean)
        ' Each Contains check keeps these calls repeatable: adding a page that is already present
        ' or removing one that is absent is skipped.
        If Not IsNetwork Then

            If Not TabControl1.TabPages.Contains(TabCompany) Then TabControl1.TabPages.Add(TabCompany)
            If Not TabControl1.TabPages.Contains(TabAutomation) Then TabControl1.TabPages.Add(TabAutomation)
            If Not TabControl1.TabPages.Contains(TabDocuments) Then TabControl1.TabPages.Add(TabDocuments)
            If Not TabControl1.TabPages.Contains(TabAdmin) Then TabControl1.TabPages.Add(TabAdmin)


        Else
            If TabControl1.TabPages.Contains(TabCompany) Then TabControl1.TabPages.Remove(TabCompany)
            If TabControl1.TabPages.Contains(TabAutomation) Then TabControl1.TabPages.Remove(TabAutomation)
            If TabControl1.TabPages.Contains(TabDocuments) Then TabControl1.TabPages.Remove(TabDocuments)
            If TabControl1.TabPages.Contains(TabAdmin) Then TabControl1.TabPages.Remove(TabAdmin)

        End If
    End Sub

#Region "Validation"

    Private Function ValidateForm() As String
        Dim err As New StringBuilder(vbCrLf, 100, True)

        ' The trimmed values are written back to the controls, so Save later stores the same text
        ' that was validated.
        LblDBPath.Text = Trim(LblDBPath.Text)
        TxtAddress.Text = Trim(TxtAddress.Text)
        TxtCompanyName.Text = Trim(TxtCompanyName.Text)

        ' Strips currency symbols, separators, dots and spaces before converting, so "$27,000"
        ' becomes 27000.
        Dim MaxGift As Integer = SydaRa.Conversion.ToInteger(TxtDefaultGift.Text.Replace("$", "").Replace(",", "").Replace(".", "").Replace(" ", ""))

        ' Returns the error text from CheckSettings. Save treats an empty string as valid and
        ' shows any other text to the user.
        Return TrustsDB.[Global].CheckSettings(IsNetworkInstall, LblDBPath.Text, TxtAddress.Text, MaxGift, TxtCompanyName.Text, _
                                   SydaRa.Conversion.ToInteger(TxtProcessPeriod.Text), SydaRa.Conversion.ToInteger(TxtMeetingPeriod.Text), SydaRa.Conversion.ToInteger(TxtReminderDays.Text), _
                                   TxtBackupPath.Text, SydaRa.Conversion.ToInteger(TxtAlertReminderMinutes.Text))

    End Function

#End Region

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        Me.Close()

    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' The form stays open when Save fails, so the user can correct the values.
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Function Save() As Boolean

        'validate bkup path settings
        Dim info As DirectoryInfo
        ' The DirectoryInfo constructor throws for an empty or malformed path. That case is
        ' reported here before any setting is written.
        Try
            info = New DirectoryInfo(TxtBackupPath.Text)
        Catch ex As Exception
            MessageBox.ShowMessage("The specified backup path is invalid", MessageBox.Buttons.Yes, Nothing)
            Return False
        End Try

        If Not info.Exists Then
            ' The user may create a missing folder. Declining returns False and leaves every
            ' setting unsaved.
            If MessageBox.ShowMessage("The specified backup path '" & info.FullName & "' does not exist. Create?", MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.Yes Then

                Try
                    info.Create()
                Catch ex As Exception
                    MessageBox.ShowMessage("The path could not be created. Please ensure that it is valid and available on the current network", MessageBox.Buttons.Yes, Nothing)
                    Return False
                End Try

            Else
                Return False
            End If
        End If

        Try
            Dim err As String
            err = ValidateForm()

            If err <> "" Then
                MessageBox.ShowMessage(err, MessageBox.Buttons.Yes, Nothing)
                Return False
            End If

            ' Local settings are written for every install type, before the network check below.
            LocalSettings.SetSetting(LocalSettingType.ShowConsoleAtStartup, ChkShowConsole.Checked.ToString)
            LocalSettings.SetSetting(LocalSettingType.PlaySoundOnAlert, ChkPlaySoundOnAlert.Checked.ToString)
            LocalSettings.SetSetting(LocalSettingType.ShowNotifications, ChkShowNotifications.Checked.ToString)
            LocalSettings.SetSetting(LocalSettingType.ShowTips, ChkShowTips.Checked.ToString)
            LocalSettings.SetSetting(LocalSettingType.PromptWhenLogFull, ChkNotifyErrorLog.Checked.ToString)
            LocalSettings.SetSetting(LocalSettingType.BackupPath, TxtBackupPath.Text)
            LocalSettings.SetSetting(LocalSettingType.AlertIntervalMinutes, TxtAlertReminderMinutes.Text)

            ' A failure to read the computer name is only traced, so the remaining settings are
            ' still saved.
            Try
                'this throws an exception if it fails to get the computer name. in that case, have a default value that never need be 
                'updated
                LocalSettings.SetSetting(LocalSettingType.ComputerName, SystemInformation.ComputerName)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine("Could not save computer name: " & ex.ToString)
            End Try

            ' Shared settings are written only for non-network installs, the same case in which
            ' their tabs are shown.
            If Not IsNetworkInstall Then

                'ensure that we save to the current db file, must re-set database connection AGAIN
                Settings.PathToSettingsFile = LocalSettings.GetSetting(LocalSettingType.SettingsFilePath, "")

                Settings.SetSetting(SettingType.CompanyAddress, TxtAddress.Text)
                ' Uses the same stripping as ValidateForm, so the stored text is the plain
                ' integer, for example "27000".
                Settings.SetSetting(SettingType.DefaultGiftAmount, SydaRa.Conversion.ToInteger(TxtDefaultGift.Text.Replace("$", "").Replace(",", "").Replace(".", "").Replace(" ", "")).ToString)
                Settings.SetSetting(SettingType.CompanyName, TxtCompanyName.Text)
                Settings.SetSetting(SettingType.DaysBeforeGiftProcessing, TxtProcessPeriod.Text)
                Settings.SetSetting(SettingType.DaysBeforeNextMeeting, TxtMeetingPeriod.Text)
                Settings.SetSetting(SettingType.DaysBeforeRemindingDocumentationFollowup, TxtReminderDays.Text)
                Settings.SetSetting(SettingType.AutomaticallyCreateFirstTask, ChkAutomaticallyCreateMeeting.Checked.ToString)

                Dim Font As New BBSFont(DocumentFont)

                Dim FontXML As XmlElement

                FontXML = Serialize(Font, "")

                ' Stored as the OuterXml of the serialized element, which is the form the load
                ' handler parses back.
                Settings.SetSetting(SettingType.DocumentFont, FontXML.OuterXml)

            End If

            RaiseEvent SettingsChanged()
            ' Assigning to the function name sets the return value. Any exception before this line
            ' returns the default False after the error message.
            Save = True


        Catch ex As Exception

            MessageBox.ShowMessage("There was an error saving your settings", MessageBox.Buttons.Yes, ex)

        End Try

    End Function

    Private Sub BtnEditStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim manageStaff As ManageStaffForm = Nothing
        Try

            manageStaff = New ManageStaffForm
            manageStaff.ShowDialog()

        Catch ex As Exception
            MessageBox.ShowMessage("An error may have occurred", MessageBox.Buttons.Yes, ex)
        Finally
            If Not manageStaff Is Nothing Then manageStaff.Dispose()
        End Try

    End Sub

    Private Sub BtnViewLog_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnViewLog.LinkClicked
        Dim form As UploadTraceForm = Nothing
        Try
            ' The last argument is the inverse of the checkbox. After the dialog, the checkbox is
            ' set from the dialog's choice; that choice is persisted only when the form is saved.
            form = New UploadTraceForm(FileTrace, False, Not ChkNotifyErrorLog.Checked)
            form.ShowDialog()
            ChkNotifyErrorLog.Checked = Not form.NeverNotifyErrorLog
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.ToString)
            MsgBox("There was an error displaying the trace: " & ex.Message)
        Finally
            If Not form Is Nothing Then form.Dispose()
        End Try

    End Sub

    Private Sub BtnEditStaff_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnEditStaff.LinkClicked

        Dim manageStaff As ManageStaffForm = Nothing
        ' Settings are saved first, and the staff form opens only if the save succeeded.
        If Save() Then
            Try

                manageStaff = New ManageStaffForm
                manageStaff.ShowDialog()

            Catch ex As Exception
                MessageBox.ShowMessage("Your staff may not have saved", MessageBox.Buttons.Yes, ex)
            Finally
                If Not manageStaff Is Nothing Then manageStaff.Dispose()
            End Try
        End If

    End Sub

    Private Sub BtnSelectFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelectFont.Click
        Dim Dialog As FontDialog = Nothing
        Dim TmpFont As Font

        Try
            Dialog = New FontDialog

            Dialog.AllowVectorFonts = False
            Dialog.AllowVerticalFonts = False
            Dialog.FontMustExist = True
            Dialog.ShowColor = False
            Dialog.ShowEffects = False

            ' Seeding the dialog with the current font means a cancelled dialog leaves
            ' DocumentFont unchanged, since the result of ShowDialog is not checked.
            Dialog.Font = DocumentFont

            Dialog.ShowDialog()

            TmpFont = Dialog.Font

        Catch ex As Exception
            MessageBox.ShowMessage("Your font could not be loaded: " & ex.Message, MessageBox.Buttons.Yes, Nothing)
            ' If the dialog fails, the label and DocumentFont are reset to the default font.
            TmpFont = FontDefault
        Finally
            If Not Dialog Is Nothing Then Dialog.Dispose()
        End Try

        LblFont.Text = TmpFont.Name
        LblFont.Font = TmpFont
        DocumentFont = TmpFont
    End Sub

    Private Sub BtnBrowseBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseBackup.Click
        ' A new dialog is created on each click, so SelectedPath starts empty and a cancel leaves
        ' the current backup path untouched.
        FolderBrowserDialog1 = New FolderBrowserDialog()

        FolderBrowserDialog1.ShowDialog(Me)

        If FolderBrowserDialog1.SelectedPath <> "" Then
            TxtBackupPath.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub ChkShowNotifications_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShowNotifications.CheckedChanged
        ' The sound and reminder interval only matter while notifications are shown, so they are
        ' enabled together with it.
        ChkPlaySoundOnAlert.Enabled = ChkShowNotifications.Checked
        TxtAlertReminderMinutes.Enabled = ChkShowNotifications.Checked
    End Sub

    Private Sub BtnCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckForUpdates.Click
        RaiseEvent CheckForUpdates(Nothing)
    End Sub
End Class
