' Startup, settings, licensing, alert and backup services shared across the desktop application.
' Initialise hooks global exit and exception handlers, opens a monthly trace log and shows a
' splash form. Two seconds later a one-shot timer runs OnStartupTimerTick, which resolves the
' settings file, validates settings and the database version, backs up the database, seeds
' document templates and checks the licence. The module-level fields (database object, console,
' settings and alert forms, alert timer, licence validator) are shared by every method here.
' InstallSettings must rebuild Database before LoadLicense runs, because LoadLicense counts trusts
' through that connection. Dispose, run on application exit, releases the timer, forms, connection
' and trace listener.
#If Not _MDIMode Then
Imports TrustReports
#End If
Imports System.IO
Imports SydaRa.Conversion
Imports SydaRa.Forms.Library
Imports LicenseManager
Imports TrustsDB

Module [Global]

    ''' <summary>
    ''' Shared by ShowConsole, InstallSettings and RefreshTaskInformation; it may be Nothing or
    ''' disposed, so callers test for both before use.
    ''' </summary>
    Public FrmConsole As ConsoleForm2
    ''' <summary>
    ''' Replaced by CreateDatabaseConnection only when the configured file exists, otherwise the
    ''' previous object is kept; callers open and close the connection around each query.
    ''' </summary>
    Public Database As SydaRa.DB.MSAccess
    Private FrmStartup As StartUpForm
    ''' <summary>
    ''' Declared WithEvents so SettingsChanged reaches InstallSettings and CheckForUpdates reaches
    ''' OnCheckForUpdates; assigning a new form moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents FrmSettings As SettingsForm
    ''' <summary>
    ''' Declared WithEvents so its LogFull event reaches FileTrace_LogFull; it stays Nothing if
    ''' SetupTraceListener failed.
    ''' </summary>
    Public WithEvents FileTrace As SydaRa.IO.Trace.FileTraceListener
    ''' <summary>
    ''' One alert form is reused across checks; its Disposed handler sets this back to Nothing so
    ''' the next CheckForAlerts builds a fresh one.
    ''' </summary>
    Public WithEvents FrmCalendarAlert As AlertInfoForm
    ''' <summary>
    ''' Created during startup; each Tick runs AlertTimer_Elapsed, which rechecks alerts and reloads
    ''' the interval.
    ''' </summary>
    Public WithEvents AlertTimer As Timer
    ''' <summary>
    ''' Replaced by every LoadLicense call, so a reference taken before a reload keeps the old
    ''' validator's results.
    ''' </summary>
    Public MyLicense As TrustManagerLicense.TrustManagerLicenseValidator

    ''' <summary>
    ''' Fixed at False, so database paths are always formatted as local paths and the console title
    ''' never gets the network suffix.
    ''' </summary>
    Public ReadOnly Property IsNetworkInstall() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns True once the splash is showing and the delayed checks are scheduled; on an
    ''' exception it shows a message and returns the default False. A True result says nothing about
    ''' whether settings or the licence are valid, since those checks run later.
    ''' </summary>
    Public Function Initialise() As Boolean

        Try
            ' Unhandled exceptions are only written to the trace; ApplicationExit runs Dispose.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
            AddHandler Application.ApplicationExit, AddressOf OnApplicationExit
            Threading.Thread.CurrentThread.Name = "Main Thread"
            AddHandler SydaRa.Forms.Highlight.RequestHideTips, AddressOf OnRequestHideTips

            'Initialise a log file
            Dim DirInfo As DirectoryInfo = TrustsDB.GetApplicationPath("Data")
            ' The yyyyMM suffix gives six digits, year then month, so every start within one month
            ' writes to the same log file.
            Dim LogFileName As String = IO.Path.Combine(DirInfo.FullName, "TrustManagerLog_" & Date.Now.ToString("yyyyMM") & ".txt")
            'Set up a trace file for debug output.
            SetupTraceListener(LogFileName)

            ' Its Message is updated by each stage of OnStartupTimerTick, and the form is faded
            ' out in that method's Finally block.
            FrmStartup = New StartUpForm
            FrmStartup.BindData()
            FrmStartup.BringToFront()
            FrmStartup.FadeIn()
            'Need at least one screen appearance time
            Dim Tmr As New Timer
            Tmr.Interval = 2000
            ' The timer is local; OnStartupTimerTick stops and disposes it through the sender on
            ' its first tick, so the startup work runs once, about 2000 ms after the splash
            ' appears.
            AddHandler Tmr.Tick, AddressOf OnStartupTimerTick
            Tmr.Start()

            Return True

        Catch ex As Exception
            ' After this message the function falls through and returns False.
            MessageBox.ShowMessage("Initialisation has encountered an error: " & ex.Message & ". This situation may be resolved by checking your settings file")
        End Try

    End Function

    ''' <summary>
    ''' Runs the staged startup checks once. Each early Exit Sub (missing settings file, settings
    ''' still invalid, licence rejected) still runs the Finally that fades the splash, but skips the
    ''' welcome balloon in the second Try.
    ''' </summary>
    Private Sub OnStartupTimerTick(ByVal Obj As Object, ByVal E As System.EventArgs)

        Try

            ' Stopping and disposing the sender makes this handler one-shot.
            If Not Obj Is Nothing Then
                Dim Timer As Timer = CType(Obj, Timer)
                If Not Timer Is Nothing Then
                    Timer.Stop()
                    Timer.Dispose()
                End If
            End If

            ' Local settings must point at the data folder before any GetSetting call below.
            LocalSettings.PathToSettingsFile = System.IO.Path.Combine(TrustsDB.GetApplicationPath("Data").FullName, "localsettings.xml")

            Try
                ' A failure in the component check is only traced, so startup continues; the user
                ' can turn the prompt off for good from the prompt form.
                If ToBoolean(LocalSettings.GetSetting(LocalSettingType.PromptMDAC, "True")) Then
                    'Check for MDAC
                    FrmStartup.Message = "Checking for required components..."
                    If Not MDACInstalled() Then
                        Dim MDACForm As New SydaRa.Forms.MDACPromptForm("Trust Manager")
                        MDACForm.ShowDialog()
                        If MDACForm.NeverShowPromptAgain Then
                            LocalSettings.SetSetting(LocalSettingType.PromptMDAC, "False")
                        End If
                    End If
                End If
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine("Could not check for MDAC: " & ex.ToString)
            End Try

            'Check alerts
            FrmStartup.Message = "Checking for new reminders..."
            ' Starts at one minute; the first tick runs AlertTimer_Elapsed, which then sets the
            ' interval from AlertIntervalMinutes, and InstallSettings may reset it sooner.
            AlertTimer = New Timer()
            AlertTimer.Interval = 60000  'Once every minute
            AlertTimer.Start()
            ' The database and repository messages are overwritten at once, with no work between
            ' them.
            FrmStartup.Message = "Confirming database integrity..."
            'Check repository
            FrmStartup.Message = "Confirming document repository..."
            'Check settings
            FrmStartup.Message = "Checking settings..."
            ' Created before CheckSettings so it can be shown if settings are invalid, and so its
            ' SettingsChanged event is wired to InstallSettings.
            FrmSettings = New SettingsForm()

            'Load settings path from local settings
            Dim SettingsPath As String = LocalSettings.GetSetting(LocalSettingType.SettingsFilePath)
            ' An empty stored path falls back to settings.xml in the data folder; a non-empty path
            ' must name an existing file.
            If SettingsPath <> "" Then
                Dim SettingsFile As System.IO.FileInfo = Nothing
                ' FileInfo throws on a malformed path; the empty Catch leaves SettingsFile
                ' Nothing, which is handled like a missing file.
                Try
                    'Check whether file can.be loaded
                    SettingsFile = New System.IO.FileInfo(SettingsPath)
                Catch
                End Try

                If Not SettingsFile Is Nothing AndAlso SettingsFile.Exists Then
                    Settings.PathToSettingsFile = SettingsPath
                Else
                    'Not all Databases will be connected at start-up.
                    'Prompt user to connect to network via Network Wizard or Tray Menu
                    FrmStartup.Message = "Trust Manager will sleep until a network connection is re-established"
                    ' Leaving here skips validation, backup, templates, licence and the welcome
                    ' balloon; the alert timer started above keeps running.
                    Exit Sub

                End If
            Else
                Settings.PathToSettingsFile = IO.Path.Combine(TrustsDB.GetApplicationPath("Data").FullName, "settings.xml")
            End If

            Dim SettingsValid As Boolean
            Dim DBRequiresUpgrade As Boolean
            ' When settings are valid, CheckSettings calls InstallSettings, which creates the
            ' database connection and loads the licence before the version check.
            CheckSettings(False, SettingsValid, DBRequiresUpgrade)

            ' The user gets one pass through the settings dialog; if the recheck still fails, the
            ' application exits.
            If Not SettingsValid Or DBRequiresUpgrade Then
                FrmSettings.ShowDialog()
                ' Re-reads whatever the dialog saved.
                CheckSettings(False, SettingsValid, DBRequiresUpgrade)
                If Not SettingsValid Or DBRequiresUpgrade Then
                    'Must have a database to run Trust Manager.
                    MessageBox.ShowMessage("To restart Trust Manager, click the shortcut in your Windows Start Menu", MessageBox.Buttons.Yes)
                    Application.Exit()
                    Exit Sub
                End If
            End If

            'Back-up database
            FrmStartup.Message = "Archiving current work..."
            ' With ShowErrors True, a missing database file or a zip failure is shown to the user
            ' but does not stop startup.
            BackupDatabase(True)


            'Copy any Latest Templates
            FrmStartup.Message = "Checking document templates..."
            ' The function ends without a Return when nothing was copied, and VB compares that
            ' Nothing as equal to "", so no message replaces the current one.
            Dim TemplateCopyMsg As String = CopyDocumentTemplates(False)
            If TemplateCopyMsg <> "" Then
                FrmStartup.Message = TemplateCopyMsg
            End If

            'Check license info - user must sign new license if made.
            FrmStartup.Message = "Confirming licence..."
            LoadLicense()
            ' EditLicense is offered only when the licence is neither valid nor a trial;
            ' EditLicense reloads MyLicense itself, so the checks below see the result.
            If ( _
                Not MyLicense.IsValid) _
                And Not (MyLicense.IsTrialVersion) _
             Then
                'Not Open Source, Trialling, or have a current subscription
                EditLicense()
            End If

            If MyLicense.IsValid Then
                'Normal Operation
                FrmStartup.Message = " You have used " & MyLicense.CurrentlyUsedLicenses & " / " & MyLicense.NumberOfLicensesAllowed & " Trusts"
                'Check days until expiry
                Dim DaysUntilExpiry As Integer = ToInteger(DateDiff(DateInterval.Day, Date.Today, MyLicense.ExpiryDate.Date))
                ' The branches are tested in order, so exact values 0 and 1 win first. For
                ' example, 10 days shows "in 10 days", 400 days shows Math.Floor(400 / 30) = 13
                ' months, and 100 days falls to the last branch and shows the date.
                If DaysUntilExpiry = 0 Then
                    FrmStartup.Message = " YOUR LICENCE EXPIRES TODAY"
                ElseIf DaysUntilExpiry = 1 Then
                    FrmStartup.Message = " YOUR LICENCE EXPIRES TOMORROW"
                ElseIf DaysUntilExpiry <= 14 Then
                    FrmStartup.Message = " Your licence expires in " & DaysUntilExpiry & " days"
                ElseIf DaysUntilExpiry > 365 Then
                    FrmStartup.Message = " Your licence expires in " & Math.Floor(DaysUntilExpiry / 30).ToString("#,##0") & " months"
                ElseIf DaysUntilExpiry > 14 Then
                    FrmStartup.Message = " Your licence expires on " & MyLicense.ExpiryDate.ToString("d MMM yyyy")
                End If
                ' Blocks the UI thread for two seconds so the licence message stays readable on
                ' the splash.
                System.Threading.Thread.Sleep(2000)
            ElseIf MyLicense.IsTrialVersion Then
                ' A trial that has more trusts than it allows is offered licence options, and the
                ' licence is reloaded to pick up the user's choice.
                If ( _
                     ( _
                     MyLicense.NumberOfLicensesAllowed _
                     < MyLicense.CurrentlyUsedLicenses) _
                ) Then
                    Dim SettingsForm As PromptLicenceOptions = Nothing
                    Try
                        SettingsForm = New PromptLicenceOptions
                        SettingsForm.ShowDialog()
                        LoadLicense()
                    Catch ex As Exception
                        System.Diagnostics.Trace.WriteLine("The settings prompt form failed: " & ex.Message, "error")
                    Finally
                    End Try
                    ' The empty first branch means a now-valid licence needs nothing more; only a
                    ' trial back within its trust allowance may continue.
                    If MyLicense.IsValid Then
                    ElseIf MyLicense.IsTrialVersion AndAlso MyLicense.NumberOfLicensesAllowed >= MyLicense.CurrentlyUsedLicenses Then
                        'The user has selected an option which allows them to run the trial version
                    Else
                        MessageBox.ShowMessage("The selected database is still not compatible with your licence and Trust Manager will now close.")
                        Application.Exit()
                        Exit Sub
                    End If
                End If
            Else
                'Must have a license to run trust manager.
                If MyLicense.ValidationMessage <> "" Then
                    MessageBox.ShowMessage(MyLicense.ValidationMessage)
                Else
                    MessageBox.ShowMessage("Your licence could not be validated. Please contact SydaRa Software")
                End If
                Application.Exit()
                Exit Sub
            End If

            'All tests pass. Activate User-Interface
            If ToBoolean(LocalSettings.GetSetting(LocalSettingType.ShowConsoleAtStartup, "")) Then ShowConsole()

        Finally
            ' Runs on every path out of the first Try, including each Exit Sub branch.
            FrmStartup.Message = "Thank you for using Trust Manager!"
            FrmStartup.FadeOut()
            System.Threading.Thread.Sleep(1000)
        End Try

        Try
            Dim ShowMessages As Boolean = False

            ' The balloon appears only when the console is not opened at startup and the welcome
            ' message has not been switched off; it stays up for 15000 ms.
            If Not ShowMessages And Not ToBoolean(LocalSettings.GetSetting(LocalSettingType.ShowConsoleAtStartup, "")) _
             AndAlso ToBoolean(LocalSettings.GetSetting(LocalSettingType.ShowWelcomeMsg, "True")) Then
                'Show a message to let the user know the application is running in the background
                Dim SysTrayBalloon As New SydaRa.Forms.SystemTrayBalloon()
                AddHandler SysTrayBalloon.BalloonClick, AddressOf OnNeverShowWelcomeMessage
                SysTrayBalloon.ShowBalloon( _
                        SydaRa.Forms.SystemTrayBalloon.EBalloonIcon.Info, _
                        "Trust Manager is running and may be accessed by right-clicking the Trust Manager icon in your system tray." & vbNewLine & _
                        vbNewLine & _
                        "[Click here to never show this message again]", _
                        "Welcome to Trust Manager", _
                        15000)
            End If
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("The application could not check for updates (" & ex.Message & "). Please check manually via the System Tray menu", "error")
        End Try

    End Sub

    ''' <summary>
    ''' The balloon's click handler; once the setting is False, later starts skip the balloon.
    ''' </summary>
    Private Sub OnNeverShowWelcomeMessage(ByVal Obj As Object)
        LocalSettings.SetSetting(LocalSettingType.ShowWelcomeMsg, "False")
    End Sub

    ''' <summary>
    ''' Persists ShowTips as False; InstallSettings reads that setting back whenever settings are
    ''' installed.
    ''' </summary>
    Private Sub OnRequestHideTips()
        LocalSettings.SetSetting(LocalSettingType.ShowTips, False.ToString)
        SydaRa.Forms.Highlight.HideTips = True
    End Sub

    ''' <summary>
    ''' Any failure creating the listener is swallowed, leaving FileTrace Nothing, so Dispose and
    ''' the LogFull handler have nothing to act on.
    ''' </summary>
    Public Sub SetupTraceListener(ByVal FileName As String)
        Try
            FileTrace = New SydaRa.IO.Trace.FileTraceListener(FileName, _
             "TM v" & Application.ProductVersion & " (" & Date.Now.ToString("d MMM yyyy") & ")", _
             30000)
            Trace.Listeners.Add(FileTrace)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies every file, not only .tmt files, from the install defaults folder into the template
    ''' folder, overwriting files with the same name. This happens when the user has no .tmt
    ''' templates or ForceCopyAll is set. Returns a message that counts the copied .tmt files. It
    ''' returns Nothing when nothing was copied, the defaults are missing, or the user declines.
    ''' </summary>
    Public Function CopyDocumentTemplates(ByVal ForceCopyAll As Boolean) As String
        Dim DestinationDirectory As IO.DirectoryInfo
        Dim InstallDirectory As IO.DirectoryInfo
        ' If the user has no templates or we want to copy all new ones....
        DestinationDirectory = TrustReports.CustomReports.WordDocument.TemplateDirectory
        If ( _
            DestinationDirectory.GetFiles("*.tmt").Length = 0 _
            Or ForceCopyAll _
        ) Then
            InstallDirectory = TrustReports.CustomReports.WordDocument._InstallTemplateDefaultsDirectory
            If InstallDirectory.GetFiles("*.tmt").Length = 0 Then
                'No installed templates - return an error
                MessageBox.ShowMessage("Your default document templates were not found. Please contact SydaRa Software, or try reinstalling Trust Manager")
            Else
                ' At startup ForceCopyAll is False, so the Not term is True and OrElse copies
                ' without asking. Only a forced copy over existing templates asks, and a No answer
                ' skips the copy.
                If Not (ForceCopyAll And _
                        DestinationDirectory.GetFiles("*.tmt").Length > 0) _
                    OrElse MessageBox.ShowMessage("You already have some document templates at " & DestinationDirectory.FullName & _
                    ". Are you sure you wish to overwrite these with the default templates?", MessageBox.Buttons.YesNo) _
                    <> MessageBox.MsgResult.No Then
                    'Copy them all across...
                    Dim DestFileName As String
                    Dim IntRet As Integer = 0
                    For Each TemplateFile As IO.FileInfo In InstallDirectory.GetFiles()
                        DestFileName = IO.Path.Combine(DestinationDirectory.FullName, TemplateFile.Name)
                        TemplateFile.CopyTo(DestFileName, True)
                        ' Only .tmt files are counted; for example 3 .tmt files plus 2 others give
                        ' IntRet 3 and the plural message.
                        If IO.Path.GetExtension(TemplateFile.Name).ToLower() = ".tmt" Then IntRet += 1
                    Next
                    Select Case IntRet
                        Case 1 : Return "Trust Manager has automatically created one document template for use at this installation"
                        Case Else : Return "Trust Manager has automatically created " & IntRet & " document templates for use at this installation"
                    End Select
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Builds a new validator, sets the expected licensee from the company name, reads the key from
    ''' the registry and validates it against the current trust count. Any exception is shown to the
    ''' user, and later checks read whatever state MyLicense was left in.
    ''' </summary>
    Sub LoadLicense()
        'Load the License
        Try
            MyLicense = New TrustManagerLicense.TrustManagerLicenseValidator
            MyLicense.ExpectedLicensedTo = Settings.GetSetting(SettingType.CompanyName)

            Dim Reg As New SydaRa.RegistryEditor("TrustManager")
            Dim License As String = Reg.GetKey(MyLicense.RegistryKey)

            Dim TrustDataTable As DataTable
            Dim NumberOfTrusts As Integer
            Try
                ' If Database is Nothing, this call throws and the outer Catch reports it.
                Database.OpenConnection()
                ' Only the row count of this table is used, as the trust count passed to Validate.
                TrustDataTable = TrustDB.GetTrust(Database, 0, False)
                NumberOfTrusts = TrustDataTable.Rows.Count
            Finally
                Database.CloseConnection()
            End Try

            ' Results are read afterwards through IsValid, IsTrialVersion, ValidationMessage and
            ' the licence counts.
            MyLicense.Validate(License, NumberOfTrusts)
        Catch ex As Exception
            MessageBox.ShowMessage("Your licence could not be validated", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the key entry form with the registry editor and the current validator, then reloads so
    ''' MyLicense reflects what was saved. A licence is loaded first if none exists yet.
    ''' </summary>
    Public Sub EditLicense()
        Dim EnterKeyForm As LicenseManager.EnterKeyForm = Nothing
        Dim Reg As New SydaRa.RegistryEditor("TrustManager")
        Try
            If MyLicense Is Nothing Then LoadLicense()
            EnterKeyForm = New LicenseManager.EnterKeyForm(Reg, MyLicense)
            EnterKeyForm.ShowDialog()

            If MyLicense.IsValid AndAlso EnterKeyForm IsNot Nothing Then
                ' Saving the licensee as the company name keeps the next LoadLicense expecting the
                ' same licensee.
                Settings.SetSetting(SettingType.CompanyName, MyLicense.ExpectedLicensedTo)
            End If
            LoadLicense()
            If MyLicense.ValidationMessage <> "" Then
                MessageBox.ShowMessage(MyLicense.ValidationMessage)
            End If
            Exit Sub
        Catch ex As Exception
            MessageBox.ShowMessage("Your licence could not be validated. Please contact SydaRa Software")
            Exit Sub
        Finally
            ' The form is disposed on both the success and the error paths.
            If Not EnterKeyForm Is Nothing Then EnterKeyForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Outputs SettingsValid and DBRequiresUpgrade. A non-empty message from TrustsDB.CheckSettings
    ''' marks the settings invalid. Otherwise settings are installed and the stored database version
    ''' is compared with the application version.
    ''' </summary>
    Public Sub CheckSettings( _
         ByVal ShowMsg As Boolean, _
         ByRef SettingsValid As Boolean, _
         ByRef DBRequiresUpgrade As Boolean _
    )
        SettingsValid = True
        DBRequiresUpgrade = False
        Dim Msg As String
        ' Numeric settings pass through ToInteger, and the alert interval defaults to "60" minutes
        ' when unset.
        Msg = TrustsDB.CheckSettings( _
         IsNetworkInstall, _
         LocalSettings.GetSetting(LocalSettingType.DatabasePath), _
         Settings.GetSetting(SettingType.CompanyAddress), _
         ToInteger(Settings.GetSetting(SettingType.DefaultGiftAmount)), _
         Settings.GetSetting(SettingType.CompanyName), _
         ToInteger(Settings.GetSetting(SettingType.DaysBeforeGiftProcessing)), _
         ToInteger(Settings.GetSetting(SettingType.DaysBeforeNextMeeting)), _
         ToInteger(Settings.GetSetting(SettingType.DaysBeforeRemindingDocumentationFollowup)), _
         LocalSettings.GetSetting(LocalSettingType.BackupPath), _
         ToInteger(LocalSettings.GetSetting(LocalSettingType.AlertIntervalMinutes, "60")) _
        )
        If Msg <> "" Then
            ' Even with invalid settings, the connection is rebuilt from the configured path
            ' whenever that file exists.
            Call CreateDatabaseConnection()
            If ShowMsg Then MessageBox.ShowMessage(Msg)
            SettingsValid = False
            Exit Sub
        End If
        SettingsValid = True


        ' Creates the connection that the version read below needs, and reloads the licence.
        Call InstallSettings()

        'If there is an error, assume the database has been deleted
        Dim DBVersionStr As String = ""
        Try
            'Now DB
            Database.OpenConnection()
            ' The "#error#" default cannot be parsed as a Version, so a missing setting, like a
            ' read failure giving "", becomes 0.0 below and counts as a database needing an
            ' upgrade.
            DBVersionStr = SettingsDB.GetDBSetting(Database, SettingsDB.SettingNames.ApplicationVersion, "#error#")
        Catch ex As Exception
            DBVersionStr = ""
        Finally
            Database.CloseConnection()
        End Try

        Dim DBVersion As System.Version
        Try
            DBVersion = New System.Version(DBVersionStr)
        Catch ex As Exception
            DBVersion = New System.Version(0, 0)
        End Try

        ' Only the database flag and the message are used here; the application-upgrade result is
        ' not kept.
        CompareDBVersionToAppVersion(DBVersion, DBRequiresUpgrade, False, Msg)

        If DBRequiresUpgrade Then
            ' This message is shown whatever ShowMsg says.
            MessageBox.ShowMessage(Msg & " This may be done via the Network tab on your Settings form.")
            DBRequiresUpgrade = True
            Exit Sub
        Else
            DBRequiresUpgrade = False
        End If

    End Sub


    ''' <summary>
    ''' Compares only the Major and Minor parts of the product version with the database version;
    ''' later parts are ignored. For example, app 2.3 against database 2.1 needs a database upgrade.
    ''' App 2.3 against 2.3.7 is compatible. App 2.3 against 3.0 sets AppRequiresUpgrade.
    ''' </summary>
    Public Sub CompareDBVersionToAppVersion( _
            ByVal DBVersion As System.Version, _
            ByRef DBRequiresUpgrade As Boolean, _
            ByRef AppRequiresUpgrade As Boolean, _
            ByRef Msg As String _
    )
        Try
            Cursor.Current = Cursors.WaitCursor
            'Downgrade everything gracefully...
            'Current Version Specific to MINOR REVISION NUMBER
            'VERSION NUMBERING METHODOLOGY:
            '[Major].[Minor].[Revision]
            'Major numbers radically change the application - new features, new open approach etc.
            'This will change the database so should prevent any backward compatibility traps
            'Minor numbers change the functionality and appearance - i.e. UI methodology, short-to-long
            'meaningful names etc. but no change or addition of functions
            'Revision numbers change revisit code - provide new methods for existing priperties,
            'rename public properties etc.
            '---------------------------------------
            Dim CurrentAppVersionStr As String() = Application.ProductVersion.Split("."c)
            Dim CurrentAppVersion As New System.Version(ToInteger(CurrentAppVersionStr(0)), ToInteger(CurrentAppVersionStr(1)))
            If CurrentAppVersion.Major > DBVersion.Major OrElse _
                (CurrentAppVersion.Major = DBVersion.Major _
                And CurrentAppVersion.Minor > DBVersion.Minor) _
            Then
                'Major.Minor of assembly is larger than the database, so upgrade is required
                Msg = "This database requires upgrading in order to be used with the installed version of Trust Manager."
                DBRequiresUpgrade = True
                AppRequiresUpgrade = False
            ElseIf CurrentAppVersion.Major = DBVersion.Major _
                    And CurrentAppVersion.Minor = DBVersion.Minor _
            Then
                'A minor version (revision) has increased - no upgrade is required
                Msg = "The selected database is compatible with the current installation of Trust Manager. No upgrade is required"
                DBRequiresUpgrade = False
                AppRequiresUpgrade = False
            Else
                'DB is later revision than app. - application should be updated
                'This is unlikely to occur during testing, and should be allowed to happen 
                'in live.
                DBRequiresUpgrade = False
                AppRequiresUpgrade = True
                Msg = "The selected database version is greater than the version of the current Trust Manager installation. " & _
                        "While these two versions are likely compatible, it is recommended that you upgrade Trust Manager to version " & DBVersion.Major & "." & DBVersion.Minor & " to ensure maximum performance."
            End If
        Finally
            ' The Finally restores the cursor even if version parsing throws.
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Opens the database chooser in the data folder, seeded with the current path. InstallSettings
    ''' then runs however the dialog closed, rebuilding the connection from the DatabasePath now
    ''' stored.
    ''' </summary>
    Public Sub EditNetworkSettings()
        Dim DBFindForm As SelectDatabaseForm = Nothing
        Try
            Dim DirInfo As DirectoryInfo = TrustsDB.GetApplicationPath("Data")
            DBFindForm = New SelectDatabaseForm(DirInfo.FullName)
            DBFindForm.DBPath = LocalSettings.GetSetting(LocalSettingType.DatabasePath)
            DBFindForm.ShowDialog()
            Call InstallSettings()
        Catch ex As Exception
            MessageBox.ShowMessage(ex.Message, , ex)
        Finally
            If Not DBFindForm Is Nothing Then DBFindForm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' When True, timer-driven checks return at once for the rest of the session; forced checks
    ''' ignore it.
    ''' </summary>
    Public DoNotShowAlertsAgainThisSession As Boolean = False
    ''' <summary>
    ''' Shows due calendar items in the shared alert form. Timer calls respect the notification
    ''' setting and the session opt-out. Forced calls show the form even when nothing is due.
    ''' </summary>
    Public Sub CheckForAlerts(ByVal ForceDisplay As Boolean, ByVal PlaySound As Boolean)
        'If the alert form is open, refresh the info
        Dim Str As String
        Dim DataTable As DataTable
        Dim DoShow As Boolean


        If Not ForceDisplay Then
            'Check if the user has elected to show no alerts
            Str = LocalSettings.GetSetting(LocalSettingType.ShowNotifications, "True")
            If Not ToBoolean(Str) Then
                Exit Sub
            End If
            'If the user has elected not to show this session, don't show at all
            If DoNotShowAlertsAgainThisSession Then Exit Sub
        End If

        Try
            'Before extracting any info from the database
            If Database Is Nothing Then Exit Sub
            'Check the database for any records to show
            Try
                Database.OpenConnection()
                DataTable = CalendarDB.GetItemsBeforeDate(Database, Date.Now)
            Finally
                Database.CloseConnection()
            End Try


            If Not DataTable Is Nothing AndAlso DataTable.Rows.Count > 0 Then
                DoShow = True
            End If

            If DoShow Or ForceDisplay Then
                ' Captured before creation so the sound and positioning happen only when the form
                ' is first built.
                Dim IsNewForm As Boolean = FrmCalendarAlert Is Nothing
                If FrmCalendarAlert Is Nothing Then

                    FrmCalendarAlert = New AlertInfoForm()
                    FrmCalendarAlert.FadeOutOnClose = False
                    FrmCalendarAlert.HasNotifiedDragDrop = True

                    ' Sound plays only for a newly created form, so later ticks with the form
                    ' already open stay silent.
                    If PlaySound And ToBoolean(LocalSettings.GetSetting(LocalSettingType.PlaySoundOnAlert, "")) Then
                        Try
                            Dim AlertSoundPath As String = IO.Path.Combine(TrustsDB.GetApplicationPath("Data").FullName, "alert.wav")
                            SydaRa.Sound.Play(AlertSoundPath)
                        Catch ex As Exception
                            'Sound cannot play
                            Trace.WriteLine("Could not play alert sound: " & ex.ToString)
                        End Try
                    End If
                End If

                ' Midnight today plus two days minus one second is 23:59:59 tomorrow, so the form
                ' covers items due today and tomorrow.
                FrmCalendarAlert.DisplayBeforeDate(Date.Now.Date.AddDays(2).AddSeconds(-1))
                FrmCalendarAlert.MaxOpacity = 1
                FrmCalendarAlert.FadeIn()
                ' A new form is placed once shown, from the size Mono has laid it out at.
                If IsNewForm Then
                    'Reposition if the previous position was out of view
                    Dim LeftPos As Integer = SystemInformation.WorkingArea.Left
                    ' A positive working-area Left is used directly; otherwise the form is placed
                    ' flush right, e.g. width 1920 and form width 400 give Left 1520.
                    If LeftPos > 0 Then
                        FrmCalendarAlert.Left = LeftPos
                    Else
                        FrmCalendarAlert.Left = SystemInformation.WorkingArea.Width - FrmCalendarAlert.Width
                    End If
                    Dim TopPos As Integer = SystemInformation.WorkingArea.Top
                    ' The same rule applies vertically: a positive Top is used, otherwise the form
                    ' sits at the bottom of the working area.
                    If TopPos > 0 Then
                        FrmCalendarAlert.Top = TopPos
                    Else
                        FrmCalendarAlert.Top = SystemInformation.WorkingArea.Height - FrmCalendarAlert.Height
                    End If
                End If
                FrmCalendarAlert.BringToFront()

            End If
        Catch ex As Exception
            ' Forced checks tell the user about errors; timer checks only trace them.
            If ForceDisplay Then
                MessageBox.ShowMessage("There was an error displaying today's alerts. Please check your alerts manually")
            Else
                Trace.WriteLine("The alerts could not be loaded: " & ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the console: it creates and shows one when none is open, or closes the open one.
    ''' Closing a modeless form disposes it, so the next call builds a new console.
    ''' </summary>
    Public Sub ShowConsole()
        If FrmConsole Is Nothing OrElse FrmConsole.IsDisposed Then
            FrmConsole = New ConsoleForm2()
            ' The title shows only Major.Minor, e.g. "2.3" for product version 2.3.1.0.
            Dim CurrentVersion As New System.Version(ToInteger(Application.ProductVersion.Split("."c)(0)), ToInteger(Application.ProductVersion.Split("."c)(1)))
            FrmConsole.Text = "SydaRa Trust Manager v" & CurrentVersion.Major & "." & CurrentVersion.Minor
            If IsNetworkInstall Then FrmConsole.Text &= " (connected to network)"
            FrmConsole.Show()
        Else
            FrmConsole.Close()
        End If
    End Sub

    Public Sub EditSettings(Optional ByVal SelectTabName As String = "")
        ' A new form each time, so the WithEvents handlers attach to this instance.
        FrmSettings = New SettingsForm()
        If SelectTabName <> "" Then FrmSettings.SelectTab(SelectTabName)
        FrmSettings.ShowDialog()
    End Sub

    ''' <summary>
    ''' Closes any existing connection, then builds a database object from the configured path. A
    ''' missing file leaves the previous object in place, already closed.
    ''' </summary>
    Private Sub CreateDatabaseConnection()
        If Not Database Is Nothing Then
            Try
                Database.CloseConnection()
            Catch ex As Exception
                'Connection has already been closed
            End Try
        End If
        Dim strDBPath As String = ToText(LocalSettings.GetSetting(LocalSettingType.DatabasePath, ""))
        If Not IsNetworkInstall Then strDBPath = SydaRa.IO.Path.FormatLocalPath(strDBPath)

        ' Without this check a missing file would replace Database with an object pointing
        ' nowhere.
        If Not System.IO.File.Exists(strDBPath) Then
            Exit Sub
        End If

        ' The path is lower-cased first, so the replace catches any ".BBD" too.
        ' "c:\data\trusts.bbd" gives "c:\data\trusts.bbw".
        Dim strDBLogPath As String = strDBPath.ToLower.Replace(".bbd", ".bbw")
        Database = New SydaRa.DB.MSAccess( _
             strDBPath, _
             strDBLogPath, "", "" _
        )

    End Sub

    ''' <summary>
    ''' Runs on SettingsChanged and from CheckSettings and EditNetworkSettings. The connection is
    ''' rebuilt first, because the licence reload at the end counts trusts through it.
    ''' </summary>
    Private Sub InstallSettings() Handles FrmSettings.SettingsChanged
        Try
            Call CreateDatabaseConnection()

            'Initialise the console
            If Not FrmConsole Is Nothing AndAlso Not FrmConsole.IsDisposed Then
                FrmConsole.Dispose()
                FrmConsole = New ConsoleForm2()
                Dim CurrentVersion As New System.Version(ToInteger(Application.ProductVersion.Split("."c)(0)), ToInteger(Application.ProductVersion.Split("."c)(1)))
                FrmConsole.Text = "SydaRa Trust Manager v" & CurrentVersion.Major & "." & CurrentVersion.Minor
                If IsNetworkInstall Then FrmConsole.Text &= " (connected to network)"
                FrmConsole.Show()
            End If

            'Show tips
            Dim strShowTips As String = LocalSettings.GetSetting(LocalSettingType.ShowTips, "")
            ' A missing setting means tips are shown.
            If strShowTips = "" Then strShowTips = "True"
            SydaRa.Forms.Highlight.HideTips = Not ToBoolean(strShowTips)

            Try
                Dim TimerInterval As Integer = ToInteger(LocalSettings.GetSetting(LocalSettingType.AlertIntervalMinutes, "60"))
                If Not AlertTimer Is Nothing Then
                    AlertTimer.Stop()
                    ' For example, 15 minutes gives 900000 ms; a value of 0 or less is rejected by
                    ' Timer.Interval and lands in the Catch below.
                    AlertTimer.Interval = TimerInterval * 60 * 1000  ' convert from minutes to milliseconds
                    AlertTimer.Start()
                End If
            Catch ex As Exception
                Trace.WriteLine("The alert timer could not be reset: " & ex.ToString)
            End Try

        Catch ex As Exception
            MessageBox.ShowMessage("There was an error installing your settings", , ex)
        End Try

        ' Kept in its own Try so that a failure while installing settings still lets the licence
        ' reload.
        Try
            LoadLicense()
        Catch ex As Exception
            MessageBox.ShowMessage("Your licence could not be reloaded", , ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called from OnApplicationExit; any exception is only traced, so disposal stops at the
    ''' failing step.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not AlertTimer Is Nothing Then
                AlertTimer.Stop()
                AlertTimer.Dispose()
            End If
            'Dispose of the console
            If Not FrmConsole Is Nothing Then FrmConsole.Dispose()
            If Not FrmSettings Is Nothing Then FrmSettings.Dispose()
            If Not FrmStartup Is Nothing Then FrmStartup.Dispose()
            SydaRa.Forms.Highlight.DisposeSharedComponents()
            If Not FrmCalendarAlert Is Nothing Then FrmCalendarAlert.Dispose()
            If Not FrmStartup Is Nothing Then FrmStartup.Dispose()
            ' Only the underlying connection object is disposed.
            If Not Database Is Nothing AndAlso Not Database.DBConn Is Nothing Then Database.DBConn.Dispose()
            If Not FileTrace Is Nothing Then FileTrace.Dispose()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Zips the database into the backup folder. The name uses the month and year, e.g.
    ''' "TrustManager Backup, &lt;month&gt; &lt;year&gt;.zip", so each start in a month overwrites
    ''' that month's archive. A missing file is traced and shown only when ShowErrors is True.
    ''' </summary>
    Public Sub BackupDatabase(ByVal ShowErrors As Boolean)
        Dim DBFileName As String
        Try
            DBFileName = ToText(LocalSettings.GetSetting(LocalSettingType.DatabasePath, ""))
            Dim DBFile As New IO.FileInfo(DBFileName)

            If DBFile.Exists Then
                'Zip the Database
                Dim BackupFileName As String = TrustManager.Admin.GetBackupPath()
                BackupFileName = IO.Path.Combine(BackupFileName, "TrustManager Backup, " & Date.Now.ToString("MMMM yyyy") & ".zip")
                'Create a temporary file
                Dim TmpFileName As String = IO.Path.Combine(IO.Path.GetDirectoryName(BackupFileName), "~" & IO.Path.GetFileName(BackupFileName))
                Try
                    Dim strm As IO.Stream = IO.File.Create(TmpFileName)
                    Dim ZipStream As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(strm)
                    Try
                        ZipStream.SetLevel(5) 'compression-level: from 0 (store only) to 9 (best compression)
                        'Zip the database
                        AddFileToZip(ZipStream, DBFileName, DBFileName)

                    Finally
                        ' Finish writes the zip's central directory; Close then also closes the
                        ' underlying file stream.
                        ZipStream.Finish()
                        ZipStream.Close()
                    End Try

                    Dim ZIPFile As New IO.FileInfo(TmpFileName)
                    Dim BackUpFile As New IO.FileInfo(BackupFileName)
                    ' For example, an existing 5 MB backup about to be replaced by a 1 MB zip is
                    ' first copied to a ".large_" name with a timestamp.
                    If BackUpFile.Exists AndAlso BackUpFile.Length > ZIPFile.Length Then
                        'If we are replacing a larger file with a smaller file, backup the larger file
                        'incase of ransomware corrupted database
                        BackUpFile.CopyTo(BackUpFile.FullName & ".large_" & Date.Now.ToString("yyyyMMddhhmmss"))
                    End If

                    'Copy the temporary zip file to the backup folder
                    IO.File.Copy(TmpFileName, BackupFileName, True)
                Finally
                    ' A failure to delete the temporary file is ignored.
                    Try
                        'Delete the temporary file
                        IO.File.Delete(TmpFileName)
                    Catch ex As Exception
                    End Try
                End Try

            Else
                Trace.WriteLine("WARNING: could not locate database file for backup")
                If ShowErrors Then MessageBox.ShowMessage("Your database file could not be backed up because it does not exist. It is expected at '" & DBFileName & "'")
            End If

        Catch ex As Exception
            If ShowErrors Then MessageBox.ShowMessage("Trust Manager could not back up your database", , ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the whole file into memory, computes its CRC32 and writes it as one entry named by
    ''' ZippedFileName. An empty file gives ReDim Buffer(-1), a zero-length array.
    ''' </summary>
    Private Sub AddFileToZip(ByRef Zip As ICSharpCode.SharpZipLib.Zip.ZipOutputStream, ByVal SourceFileName As String, ByVal ZippedFileName As String)
        Dim Crc As New ICSharpCode.SharpZipLib.Checksum.Crc32()
        Dim Buffer() As Byte

        Dim Strm As IO.FileStream = IO.File.OpenRead(SourceFileName)
        ReDim Buffer(ToInteger(Strm.Length - 1))
        Dim FileContent As New ICSharpCode.SharpZipLib.Zip.ZipEntry(ZippedFileName)
        Try
            Strm.Read(Buffer, 0, Buffer.Length)
            FileContent.DateTime = Date.Now
            FileContent.Size = Strm.Length
        Finally
            Strm.Close()
        End Try

        Crc.Reset()
        Crc.Update(Buffer)
        ' Setting the CRC and size before PutNextEntry lets the entry header carry them.
        FileContent.Crc = Crc.Value
        Zip.PutNextEntry(FileContent)
        Zip.Write(Buffer, 0, Buffer.Length)

    End Sub
    ''' <summary>
    ''' Raised by the settings form; a successful check records its time through OnUpdatesChecked.
    ''' </summary>
    Public Sub OnCheckForUpdates(ByVal Obj As Object) Handles FrmSettings.CheckForUpdates
        Dim CheckForUpdatesForm As SydaRa.Forms.CheckForUpdatesForm = Nothing
        Try
            CheckForUpdatesForm = New SydaRa.Forms.CheckForUpdatesForm("trust manager", Application.ProductVersion.ToString())
            AddHandler CheckForUpdatesForm.UpdatesChecked, AddressOf OnUpdatesChecked
            CheckForUpdatesForm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Failed to check for updates")
        Finally
            If Not CheckForUpdatesForm Is Nothing Then CheckForUpdatesForm.Dispose()
        End Try
    End Sub

    Private Sub OnUpdatesChecked()
        ' Stored with Date.Now.ToString, so the format follows the current culture.
        LocalSettings.SetSetting(LocalSettingType.WhenUpdatesLastChecked, Date.Now.ToString)
    End Sub

    ''' <summary>
    ''' A TrustID of 0 asks the user to pick a trust; cancelling, or any error, returns the default
    ''' False. Otherwise it returns the wizard's Success flag.
    ''' </summary>
    Public Function RunDocumentWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer) As Boolean
        If TrustID = 0 Then
            'Prompt the user for the trust to use.
            Dim SearchTrustForm As SearchTrustForm = Nothing
            Try
                SearchTrustForm = New SearchTrustForm
                SearchTrustForm.ShowDialog()
                TrustID = SearchTrustForm.SelectedTrustID
                If TrustID = 0 Then Exit Function
            Catch ex As Exception
                MessageBox.ShowMessage("The system could not load your Trust", , ex)
            Finally
                If Not SearchTrustForm Is Nothing Then SearchTrustForm.Dispose()
            End Try
        End If
        'Run the wizard
        Dim CreateDocWizardForm As TrustManager.Reporting.CreateDocWizardForm = Nothing
        Try
            CreateDocWizardForm = New TrustManager.Reporting.CreateDocWizardForm(TrustID, AlertType, CalendarItemID)
            CreateDocWizardForm.ShowDialog()
            Return CreateDocWizardForm.Success
        Catch ex As Exception
            MessageBox.ShowMessage("The wizard could not run", , ex)
        Finally
            If Not CreateDocWizardForm Is Nothing Then CreateDocWizardForm.Dispose()
        End Try
    End Function

    Private Sub FileTrace_LogFull() Handles FileTrace.LogFull
        ' When the user has asked not to be told (PromptWhenLogFull False) a full log is cleared
        ' silently. Otherwise the user is offered the upload form.
        If Not ToBoolean(LocalSettings.GetSetting(LocalSettingType.PromptWhenLogFull, "True")) Then
            Try
                FileTrace.ClearLog()
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
            End Try
        Else
            Dim TraceForm As SydaRa.IO.Trace.UploadTraceForm = Nothing
            Try
                ' Reaching this branch means the setting read True, so the third argument
                ' evaluates to False.
                TraceForm = New SydaRa.IO.Trace.UploadTraceForm( _
                        FileTrace, _
                        True, _
                        Not ToBoolean(LocalSettings.GetSetting(LocalSettingType.PromptWhenLogFull, "True")) _
                )
                TraceForm.ShowDialog()

                ' Choosing never to be notified turns PromptWhenLogFull off, so later full logs are
                ' cleared silently.
                LocalSettings.SetSetting(LocalSettingType.PromptWhenLogFull, (Not TraceForm.NeverNotifyErrorLog).ToString)
            Catch ex As Exception
                Trace.WriteLine(ex.ToString)
                MsgBox("There was an error displaying the trace: " & ex.Message)
            Finally
                If Not TraceForm Is Nothing Then TraceForm.Dispose()
            End Try

        End If

    End Sub

    Private Sub FrmCalendarAlert_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrmCalendarAlert.Disposed
        ' Clearing the reference makes the next CheckForAlerts build a new form, with IsNewForm
        ' True.
        FrmCalendarAlert = Nothing
    End Sub

    Public Sub OnUnhandledException(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Try
            ' A non-Exception ExceptionObject makes CType throw, and the empty Catch swallows it.
            Dim exptn As Exception = CType(args.ExceptionObject, Exception)
            Trace.WriteLine("UNHANDLED EXCEPTION: " & exptn.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnApplicationExit(ByVal Obj As Object, ByVal E As EventArgs)
        ' Runs the module's Dispose once the message loop ends.
        Call Dispose()
    End Sub

    Private Sub FrmCalendarAlert_RunDocumentWizard( _
     ByVal TrustID As Integer, ByVal AlertType As String, _
     ByVal CalendarItemID As Integer _
    ) Handles FrmCalendarAlert.RunDocumentWizard
        'This "generate documentation" function is poorly named - it actually either mail-merges or opens
        'saved reports. Sometimes is documentation not generated (i.e. a calendar note)
        Dim ReportCreated As Boolean = TrustManager.RunDocumentWizard(TrustID, AlertType, CalendarItemID)
        If ReportCreated Then
            Try
                'Mark the event as generated in the calendar
                Database.OpenConnection()
                TrustsDB.CalendarDB.MarkDocumentationAsGenerated(Database, CalendarItemID, ReportCreated)
            Catch ex As Exception
                MessageBox.ShowMessage("The system could not mark this documentation as generated", MessageBox.Buttons.Yes, ex)
            Finally
                Database.CloseConnection()
            End Try
            ' Refreshes the trust and calendar quick views but not the alert form, which raised
            ' this event.
            RefreshTaskInformation(TrustID, True, True, False)
        End If
    End Sub
    Private Sub FrmCalendarAlert_TaskChangedForTrust(ByVal TrustID As Integer) Handles FrmCalendarAlert.TaskChangedForTrust
        RefreshTaskInformation(TrustID, True, True, False)
    End Sub

    Public Sub RefreshTaskInformation(ByVal TrustID As Integer, ByVal RefreshTrustQuickView As Boolean, ByVal RefreshCalendarQuickView As Boolean, ByVal RefreshAlertInfo As Boolean)
        Try
            ' The console method takes the calendar flag before the trust flag, the reverse of
            ' this method's parameter order.
            If Not FrmConsole Is Nothing Then FrmConsole.RefreshTrustTaskInformation(TrustID, RefreshCalendarQuickView, RefreshTrustQuickView)
            If RefreshAlertInfo AndAlso Not FrmCalendarAlert Is Nothing AndAlso FrmCalendarAlert.Visible Then FrmCalendarAlert.RefreshCurrentView()
        Catch ex As Exception
            Trace.WriteLine("The task information could not be refreshed: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks alerts, then reloads the interval for the next tick. For example, a setting of 5
    ''' gives 300000 ms, and 0 or less falls back to 60 minutes, i.e. 3600000 ms.
    ''' </summary>
    Private Sub AlertTimer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlertTimer.Tick
        Dim Timer As Timer = CType(sender, Timer)
        Call CheckForAlerts(False, True)
        Dim TimerInterval As Integer = ToInteger(LocalSettings.GetSetting(LocalSettingType.AlertIntervalMinutes, "60"))
        If TimerInterval <= 0 Then TimerInterval = 60
        Timer.Interval = 60000 * TimerInterval
    End Sub

End Module
