Imports TrustsDB
Imports TM = TrustManager.Global

''' <summary>
''' TrustManager's own jobs: the database its installer makes, what it does as it starts (the
''' settings check and the database connection, the version comparison, the monthly backup, the
''' template copy), the console's lists and the document wizard.
''' </summary>
Public Class ProgramTests
    Inherits ProgramFixture

    ''' <summary>The running program's major.minor, read as the start reads it.</summary>
    Private Shared Function AppVersion() As Version
        Dim Parts As String() = System.Windows.Forms.Application.ProductVersion.Split("."c)
        Return New Version(CInt(Parts(0)), CInt(Parts(1)))
    End Function

    <Fact>
    Public Sub SettingsCheckConnectsToTheDatabaseAndLoadsTheTrial()
        ' The program's own major.minor is written into the new database first, so the check finds
        ' matching versions and reports no upgrade.
        Dim Db As New SydaRa.DB.MSAccess(DBPath, "", "", "")
        Db.OpenConnection()
        SettingsDB.UpdateSetting(Db, SettingsDB.SettingNames.ApplicationVersion, AppVersion().ToString(2))
        Db.Dispose()
        Dim Valid, Upgrade As Boolean
        ' CheckSettings assigns TM.Database, which the lines after it open; the fixture's Dispose
        ' releases it.
        TM.CheckSettings(False, Valid, Upgrade)
        Assert.True(Valid)
        Assert.False(Upgrade)
        TM.Database.OpenConnection()
        ' Trust ID 0 matches no row, so an empty result shows the connection reaches the new,
        ' empty schema.
        Assert.Empty(TrustDB.GetTrust(TM.Database, 0).Rows)
        TM.Database.CloseConnection()
        Assert.True(TM.MyLicense.IsTrialVersion)
        ' No trusts exist yet, so all 3 of the trial's trusts remain: 3 − 0 = 3.
        Assert.Equal(3, TM.MyLicense.RemainingLicensesAvailable)

        ' The settings form's values are what the check reads: without a company name it fails.
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.CompanyName, "")
        ' The same check run again after the company name is blanked now reports the settings as
        ' not valid.
        TM.CheckSettings(False, Valid, Upgrade)
        Assert.False(Valid)
    End Sub

    <Fact>
    Public Sub DatabaseOlderThanTheProgramNeedsAnUpgrade()
        Dim DBUpgrade, AppUpgrade As Boolean
        Dim Msg As String = ""
        Dim App As Version = AppVersion()
        ' Equal versions set neither flag.
        TM.CompareDBVersionToAppVersion(New Version(App.Major, App.Minor), DBUpgrade, AppUpgrade, Msg)
        Assert.False(DBUpgrade Or AppUpgrade)
        ' A lower major outweighs a higher minor: with the app at 5.2, a database at 4.9 still
        ' needs the database upgraded.
        TM.CompareDBVersionToAppVersion(New Version(App.Major - 1, 9), DBUpgrade, AppUpgrade, Msg)
        Assert.True(DBUpgrade)
        Assert.False(AppUpgrade)
        ' A database one minor version ahead of the program asks for the program to be upgraded
        ' instead.
        TM.CompareDBVersionToAppVersion(New Version(App.Major, App.Minor + 1), DBUpgrade, AppUpgrade, Msg)
        Assert.False(DBUpgrade)
        Assert.True(AppUpgrade)
    End Sub

    <Fact>
    Public Sub BackupZipHoldsTheDatabase()
        TM.BackupDatabase(False)
        ' The zip is named from the current month and year, for example "TrustManager Backup,
        ' March 2024.zip", in the fixture's backup folder.
        Dim Zip As String = Path.Combine(Folder, "backup", "TrustManager Backup, " & Date.Now.ToString("MMMM yyyy") & ".zip")
        Using Archive As New ICSharpCode.SharpZipLib.Zip.ZipFile(Zip)
            ' Exactly one entry is expected, and its bytes must equal the database file as it
            ' stands on disk.
            Assert.Equal(1L, Archive.Count)
            Using Saved As New MemoryStream
                Archive.GetInputStream(Archive(0)).CopyTo(Saved)
                Assert.Equal(File.ReadAllBytes(DBPath), Saved.ToArray())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DefaultTemplatesAreCopiedOnce()
        PlaceDefaultTemplates()
        ' The first call copies the default templates into a DocumentTemplates folder beside the
        ' database and returns a message about it.
        Assert.Equal("Trust Manager has automatically created one document template for use at this installation", TM.CopyDocumentTemplates(False))
        Dim Templates As String = Path.Combine(Folder, "DocumentTemplates")
        Assert.True(File.Exists(Path.Combine(Templates, "Gift Letter.tmt")))
        Assert.True(File.Exists(Path.Combine(Templates, "Gift Letter - Single Client.doc")))
        ' A second call finds the templates already in place and returns Nothing.
        Assert.Null(TM.CopyDocumentTemplates(False))
    End Sub

    ''' <summary>The program's connection, on a trust with one client.</summary>
    Private Function OpenWithTrust(ByRef TrustID As Integer) As SydaRa.DB.MSAccess
        ' Ann Lee becomes the trust's first client, and the house item adds a 150,000 advance; the
        ' connection is left open for the caller.
        Connect()
        TrustID = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        AddHouse(TrustID)
        TM.Database.OpenConnection()
        Return TM.Database
    End Function

    <Fact>
    Public Sub ConsoleListsAreFilledFromTheDatabase()
        Dim TrustID As Integer
        Dim Db As SydaRa.DB.MSAccess = OpenWithTrust(TrustID)
        ' The connection is closed here because AddPerson opens and closes it itself; Bob Ng is
        ' given no trust.
        Db.CloseConnection()
        AddPerson("Bob", "Ng")
        Db.OpenConnection()
        Using Trusts As New TrustManager.BaseListView, Clients As New TrustManager.BaseListView
            Dim AllTrusts As New TrustManager.TrustView.ListViewBindingAllTrusts
            AllTrusts.BindListView(Db, Nothing, Trusts, False, 0)
            ' Only the one trust is listed, its Tag carries the TrustInfo with the saved ID, and
            ' each row fills every column.
            Assert.Equal(1, Trusts.Items.Count)
            Assert.Equal("Lee Family Trust", Trusts.Items(0).Text)
            Assert.Equal(TrustID, CType(Trusts.Items(0).Tag, TrustDB.TrustInfo).TrustID)
            Assert.Equal(Trusts.Columns.Count, Trusts.Items(0).SubItems.Count)

            Dim NoTrust As New TrustManager.ClientView.ListViewBindingClientsWithNoTrust
            NoTrust.BindListView(Db, Nothing, Clients, False, 0)
            ' Ann Lee is a client of the trust, so Bob Ng is the only client listed as having no
            ' trust.
            Assert.Equal(1, Clients.Items.Count)
            Assert.Equal("Ng", Clients.Items(0).Text)
            Assert.Equal(Clients.Columns.Count, Clients.Items(0).SubItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WizardPrintsAReportForATrustAndFilesIt()
        Dim TrustID As Integer
        Dim Db As SydaRa.DB.MSAccess = OpenWithTrust(TrustID)
        ' The wizard is given a closed connection, as the fixture notes the forms expect.
        Db.CloseConnection()
        Using Wizard As New TrustManager.Reporting.CreateDocWizardForm(TrustID, "", 0)
            Wizard.PrintReport(GetType(TrustReports.TrustSummary), "")
            Assert.True(Wizard.Success)
        End Using
        Db.OpenConnection()
        ' The first document row filed for the trust gives the file name, and CreateDocumentPath
        ' turns that name into the saved report's path.
        Dim Document As DataRow = DocumentDB.GetDocuments(Db, TrustID, 0, "", 0).Rows(0)
        Dim Saved As String = TrustManager.ReportsDB.CreateDocumentPath(TrustID, CStr(Document("FileName")))
        Assert.StartsWith("Lee Family Trust, Trust Summary ", CStr(Document("FileName")))
        ' The report's text must carry the upper-cased trust name in its title and the house item
        ' added to the trust.
        Assert.Contains("SUMMARY - LEE FAMILY TRUST", File.ReadAllText(Saved))
        Assert.Contains("House", File.ReadAllText(Saved))
    End Sub

    <Fact>
    Public Sub InstallMakesTheDatabaseFromTheTemplateAndKeepsAnExistingOne()
        ' The schema files are copied into Folder\Data because the installer, given Folder as its
        ' "name", builds the database there.
        Dim Data As String = Path.Combine(Folder, "Data")
        Directory.CreateDirectory(Data)
        For Each Template As String In Directory.GetFiles(Path.Combine(InstallFolder(), "Data"), "TrustManagerSchema.*")
            File.Copy(Template, Path.Combine(Data, Path.GetFileName(Template)))
        Next
        ' The listener count is taken first so that the end of the test can check the installer
        ' removed its log listener.
        Dim Listeners As Integer = Trace.Listeners.Count
        Dim Installer As New TrustManager.BackupDatabaseInstaller
        Installer.Context = New System.Configuration.Install.InstallContext
        Installer.Context.Parameters("name") = Folder
        Installer.Install(New Hashtable)
        Dim Database As String = Path.Combine(Data, "TrustManager.bbd")
        ' A fresh install makes the database as a byte-for-byte copy of the schema and also
        ' creates the .bbw file.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Data, "TrustManagerSchema.bbdschema")), File.ReadAllBytes(Database))
        Assert.True(File.Exists(Path.Combine(Data, "TrustManager.bbw")))
        ' The database's content is replaced so that a second install can be shown to leave an
        ' existing file untouched.
        File.WriteAllText(Database, "in use")
        Installer.Install(New Hashtable)
        Assert.Equal("in use", File.ReadAllText(Database))
        ' The install log's listener is taken off again with its file closed.
        Assert.Equal(Listeners, Trace.Listeners.Count)
    End Sub

End Class
