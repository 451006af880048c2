Imports System.Windows.Forms
Imports TrustManager
Imports TM = TrustManager.Global

''' <summary>
''' The jobs of the tray and the Admin menu: the settings, the database upgrade, the staff, and
''' the licence form.
''' </summary>
Public Class AdminTests
    Inherits ProgramFixture

    ''' <summary>
    ''' The settings form is saved twice: first with no company name, which is refused, then with a
    ''' name and a backup folder that does not exist yet, so the program offers to create that
    ''' folder.
    ''' </summary>
    <Fact>
    Public Sub SettingsAreCheckedAndSaved()
        Connect()
        ' The running program here is the test runner: the database is given its version, as the
        ' start would otherwise ask for an upgrade.
        TM.Database.OpenConnection()
        Dim Running As String() = Application.ProductVersion.Split("."c)
        TrustsDB.SettingsDB.UpdateSetting(TM.Database, TrustsDB.SettingsDB.SettingNames.ApplicationVersion, Running(0) & "." & Running(1))
        TM.Database.CloseConnection()
        ' The settings file is pointed into the test's own folder, so the save writes there and
        ' the assertion on the file's text reads what this run wrote.
        Dim SettingsFile As String = Path.Combine(Folder, "settings.xml")
        TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.SettingsFilePath, SettingsFile)
        Dim NewBackup As String = Path.Combine(Folder, "monthly backups")
        ' Edit runs while the settings form is open. The first save fails for the empty company
        ' name and raises the first message. The second save raises the prompt to create the
        ' missing backup folder, and the second OK press accepts it, which is why the folder
        ' exists afterwards.
        Dim Edit As Action(Of Form) = Sub(F As Form)
                                          Dim Settings As SettingsForm = CType(F, SettingsForm)
                                          Settings.TxtCompanyName.Text = ""
                                          Settings.BtnSave.PerformClick()
                                          Settings.TxtCompanyName.Text = "Ng & Partners"
                                          Settings.TxtBackupPath.Text = NewBackup
                                          ' Showing the Documents tab and refreshing the font
                                          ' label before saving is what the font assertion below
                                          ' relies on.
                                          Settings.TabControl1.SelectedTab = Settings.TabDocuments
                                          Settings.LblFont.Refresh()
                                          Settings.BtnSave.PerformClick()
                                      End Sub
        ' The console is shown before the settings are edited, so the count of open consoles at
        ' the end checks that exactly one remains after the edit.
        TM.ShowConsole()
        Using D As New Dialogs(Edit, Dialogs.Press("BtnOK"), Dialogs.Press("BtnOK"))
            TM.EditSettings()
            Assert.Equal("Please specify your company name", D.Messages(0).Trim())
            Assert.StartsWith("The specified backup path '" & NewBackup & "' does not exist. Create?", D.Messages(1))
        End Using
        Assert.True(Directory.Exists(NewBackup))
        Assert.Equal(NewBackup, TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.BackupPath, ""))
        ' The ampersand in "Ng & Partners" is stored escaped as &amp; because settings.xml is XML.
        Assert.Contains("Ng &amp; Partners", File.ReadAllText(SettingsFile))
        ' The document font shown on its tab is the one saved, and the console is opened afresh.
        Assert.Contains("<Size>10</Size>", TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DocumentFont))
        Assert.Single(Application.OpenForms.OfType(Of ConsoleForm2))
    End Sub

    <Fact>
    Public Sub OlderDatabaseIsUpgradedFromTheTemplate()
        ' A database of an earlier version, its Calendar without the later columns.
        Dim Old As New SydaRa.DB.MSAccess(DBPath, "", "", "")
        ' The old Calendar is replaced by one without Deleted and HasGeneratedDocumentation, and
        ' its single row keeps Notes 'kept' so the upgrade can be checked for keeping data.
        Old.OpenConnection()
        Old.RunSQL("drop table Calendar")
        Old.RunSQL("create table Calendar (CalendarID INTEGER PRIMARY KEY AUTOINCREMENT, TrustID INT, AlertItemRef TEXT(50), Notes TEXT, WhenOccurs DATETIME)")
        Old.RunSQL("insert into Calendar (TrustID, Notes) values (1, 'kept')")
        ' Access column types are read as the same sizes on the common scale, in name order.
        Old.RunSQL("create table Sizes (Single REAL, Small SMALLINT, Tiny BYTE, Whole INT, Wide DOUBLE)")
        Dim Types As New List(Of String)
        For Each C As SydaRa.DB.DBInspector.DBEntities.Column In Old.db_GetColumns("Sizes")
            Types.Add(C.SQLColumnType.ToString)
        Next
        ' The expected names follow the declared columns: REAL is read as real, SMALLINT as
        ' smallint, BYTE as tinyint, INT as int and DOUBLE as float.
        Assert.Equal({"real", "smallint", "tinyint", "int", "float"}, Types)
        ' Sizes exists only for the type check and is dropped before the upgrade sees the
        ' database.
        Old.RunSQL("drop table Sizes")
        ' Version 0.9 sets the database below the running version, so the form has an upgrade to
        ' make.
        TrustsDB.SettingsDB.UpdateSetting(Old, TrustsDB.SettingsDB.SettingNames.ApplicationVersion, "0.9")
        Old.Dispose()
        ' The schema templates are copied from the installed Data folder into the folder the
        ' SelectDatabaseForm is given below.
        For Each Template As String In Directory.GetFiles(Path.Combine(InstallFolder(), "Data"), "TrustManagerSchema.*")
            File.Copy(Template, Path.Combine(Folder, Path.GetFileName(Template)))
        Next
        ' The only dialog expected is the completion message, which one OK press answers.
        Using D As New Dialogs(Dialogs.Press("BtnOK")), F As New SelectDatabaseForm(Folder)
            F.DBPath = DBPath
            F.Show()
            F.BtnUpgrade.PerformClick()
            Assert.StartsWith("Trust Manager has completed a successful database upgrade", D.Messages.Single())
        End Using
        ' Exactly one copy of the database is kept under backup with the before-upgrade suffix.
        Assert.Single(Directory.GetFiles(Path.Combine(Folder, "backup"), "TrustManager.bbd.bak_beforeupgrade_*"))
        Connect()
        TM.Database.OpenConnection()
        ' The recreated Calendar numbers its first row 1, so item 1 is the 'kept' row. Marking it
        ' generated writes to a column the old table lacked, and the HasGeneratedDocumentation
        ' check below reads that value back.
        TrustsDB.CalendarDB.ProcessItem(TM.Database, 1)
        TrustsDB.CalendarDB.MarkDocumentationAsGenerated(TM.Database, 1, True)
        Dim Version As String = TrustsDB.SettingsDB.GetDBSetting(TM.Database, TrustsDB.SettingsDB.SettingNames.ApplicationVersion)
        TM.Database.CloseConnection()
        Dim Item As DataRow = Query("select * from Calendar")(0)
        Assert.Equal("kept", Item("Notes"))
        Assert.False(CBool(Item("Deleted")))
        Assert.True(CBool(Item("HasGeneratedDocumentation")))
        Dim Running As String() = Application.ProductVersion.Split("."c)
        ' The upgrade raises the stored version from 0.9 to the running major.minor.
        Assert.Equal(Running(0) & "." & Running(1), Version)
    End Sub

    <Fact>
    Public Sub StaffMemberIsAddedFromTheConsole()
        Connect()
        ' The first save, made right after New with no names, is refused with the single expected
        ' message. The second save stores Carol, and Close ends the form so the dialog sequence
        ' can finish.
        Dim AddStaff As Action(Of Form) = Sub(F As Form)
                                              Dim Staff As ManageStaffForm = CType(F, ManageStaffForm)
                                              Staff.BtnNew.PerformClick()
                                              Staff.BtnSave.PerformClick()
                                              Staff.TxtFirstName.Text = "Carol"
                                              Staff.TxtLastName.Text = "Ng"
                                              Staff.TxtPhone.Text = "09 555 0101"
                                              Staff.BtnSave.PerformClick()
                                              Staff.BtnClose.PerformClick()
                                          End Sub
        Using D As New Dialogs(AddStaff, Dialogs.Press("BtnOK")), Main As ConsoleForm2 = OpenConsole()
            Main.MMManageStaff.PerformClick()
            Assert.Equal("Please enter a name for this staff member", D.Messages.Single())
        End Using
        ' A person added through the staff form is stored with IsEmployee set and the phone in
        ' PhoneDay.
        Dim Carol As DataRow = Query("select * from Person where LastName='Ng'")(0)
        Assert.True(CBool(Carol("IsEmployee")))
        Assert.Equal("09 555 0101", CStr(Carol("PhoneDay")))
    End Sub

    <Fact>
    Public Sub LicenceFormRefusesABadKeyAndActivatesTheTrial()
        Connect()
        ' Dialogs.Press returns an action, which is called here directly on the licence form. The
        ' bad key and the trial request are therefore both handled inside this one handler.
        Dim EnterKey As Action(Of Form) = Sub(F As Form)
                                              F.Controls.Find("TxtKey", True)(0).Text = "ABCD-1234"
                                              Dialogs.Press("BtnOK")(F)
                                              Dialogs.Press("BtnTrial")(F)
                                          End Sub
        ' The & mnemonic sign is dropped before comparing, so a caption such as "&Yes" matches
        ' "Yes".
        Dim Yes As Action(Of Form) = Sub(F As Form) F.Controls.OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = "Yes").PerformClick()
        Using D As New Dialogs(EnterKey, Sub(F As Form) F.Close(), Yes, Dialogs.Press("BtnOK"))
            TM.EditLicense()
            Assert.Equal("[Licence Manager]", D.Messages(0))
            Assert.Equal("[Licence Manager]", D.Messages(1))
            Assert.StartsWith("The trial version is activated", D.Messages(2))
        End Using
        Assert.True(TM.MyLicense.IsTrialVersion)
        ' Once the trial is active, the licence's registry key reads back as an empty string.
        Assert.Equal("", New SydaRa.RegistryEditor("TrustManager").GetKey(TM.MyLicense.RegistryKey))
    End Sub

    <Fact>
    Public Sub FullLogIsOfferedUntilTheUserAsksNotToBeNotified()
        Dim Log As String = Path.Combine(Folder, "TrustManagerLog.txt")
        ' Trace output from here on goes to a log file in the test folder, and the Finally block
        ' removes that listener again.
        TM.SetupTraceListener(Log)
        Dim Offered As Integer
        ' Each offer of the full log is counted. The handler ticks the form's single check box,
        ' clears the log and closes the form.
        Dim ClearAndNeverNotify As Action(Of Form) = Sub(F As Form)
                                                         Offered += 1
                                                         F.Controls.OfType(Of CheckBox).Single().Checked = True
                                                         F.Controls.OfType(Of Button).First(Function(B) B.Text = "Clear Log").PerformClick()
                                                         F.Close()
                                                     End Sub
        Try
            Using D As New Dialogs(ClearAndNeverNotify)
                ' Twice the log's 30,000 bytes, in lines as the program writes them.
                For Line As Integer = 1 To 2 * 30000 \ 100
                    Trace.WriteLine(New String("x"c, 100))
                Next
            End Using
            ' Even though the log passed its limit again after being cleared, the unticked prompt
            ' setting stops a second offer.
            Assert.Equal(1, Offered)
            Assert.InRange(New FileInfo(Log).Length, 0, 30000)
            Assert.Equal("False", TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.PromptWhenLogFull))
        Finally
            ' The listener is removed even when an assertion fails, so trace output from later
            ' tests does not land in this log.
            Trace.Listeners.Remove(TM.FileTrace)
        End Try
    End Sub

End Class
