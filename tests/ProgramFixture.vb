Imports System.Windows.Forms
Imports TM = TrustManager.Global

''' <summary>
''' A standalone install's settings, all valid, on a new database that the program's own
''' connection (Global.Database) reaches, as the start leaves them for the console.
''' </summary>
Public MustInherit Class ProgramFixture
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Protected ReadOnly DBPath As String = Path.Combine(Folder, "TrustManager.bbd")

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "backup"))
        File.Copy(Path.Combine(InstallFolder(), "Data", "TrustManagerSchema.bbdschema"), DBPath)
        TrustsDB.Global.LocalSettings.PathToSettingsFile = ""
        TrustsDB.Global.Settings.PathToSettingsFile = ""
        TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.DatabasePath, DBPath)
        TrustsDB.Global.LocalSettings.SetSetting(TrustsDB.Global.LocalSettingType.BackupPath, Path.Combine(Folder, "backup"))
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.CompanyName, "Lee & Co Trustees")
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.CompanyAddress, "1 Queen St")
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.DefaultGiftAmount, "27000")
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.DaysBeforeGiftProcessing, "14")
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.DaysBeforeNextMeeting, "365")
        TrustsDB.Global.Settings.SetSetting(TrustsDB.Global.SettingType.DaysBeforeRemindingDocumentationFollowup, "14")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            F.Dispose()
        Next
        If TM.Database IsNot Nothing Then TM.Database.Dispose()
        TM.Database = Nothing
        ' The settings may have been pointed at files in the folder: the other tests keep theirs in memory.
        TrustsDB.Global.LocalSettings.PathToSettingsFile = ""
        TrustsDB.Global.Settings.PathToSettingsFile = ""
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>The program's connection on the new database, closed as the forms expect it.</summary>
    Protected Function Connect() As SydaRa.DB.MSAccess
        TM.Database = New SydaRa.DB.MSAccess(DBPath, "", "", "")
        Return TM.Database
    End Function

    Protected Function AddPerson(ByVal FirstName As String, ByVal LastName As String) As Integer
        TM.Database.OpenConnection()
        AddPerson = TrustsDB.PersonDB.SavePerson(TM.Database, 0, FirstName, LastName, "", "", "", Date.MinValue, "", "", "", "", "", "", "", False, False, "", "5 High St", "", "Auckland", "", False, "")
        TM.Database.CloseConnection()
    End Function

    Protected Function AddTrust(ByVal Name As String, ByVal ClientID1 As Integer) As Integer
        TM.Database.OpenConnection()
        AddTrust = TrustsDB.TrustDB.SaveTrust(TM.Database, 0, 0, Name, "", False, "", "", "", "", "", "", Date.MinValue, ClientID1, 0, False, "", "", _
            Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.MinValue, Date.Today)
        TM.Database.CloseConnection()
    End Function

    ''' <summary>A 150,000 advance to the trust from client 1, the house.</summary>
    Protected Sub AddHouse(ByVal TrustID As Integer)
        TM.Database.OpenConnection()
        TM.Database.RunSQL("insert into TrustItem (TrustID, ItemDescription, ItemValueForPerson1, WhenCreated) values (" & TrustID & ", 'House', 150000, #5 Jan 2024#)")
        TM.Database.CloseConnection()
    End Sub

    Protected Sub AddTask(ByVal TrustID As Integer, ByVal Notes As String, ByVal WhenOccurs As Date)
        TM.Database.OpenConnection()
        TrustsDB.CalendarDB.AddItem(TM.Database, TrustID, "ToAction", 0, Notes, WhenOccurs, False)
        TM.Database.CloseConnection()
    End Sub

    ''' <summary>The console as the start leaves it, with the licence loaded.</summary>
    Protected Function OpenConsole() As TrustManager.ConsoleForm2
        TM.LoadLicense()
        Dim Main As New TrustManager.ConsoleForm2
        Main.Show()
        Return Main
    End Function

    ''' <summary>The build's default templates, laid out for the program to copy in, as an install has them.</summary>
    Protected Sub PlaceDefaultTemplates()
        Dim Defaults As DirectoryInfo = TrustReports.CustomReports.WordDocument._InstallTemplateDefaultsDirectory
        For Each Template As String In Directory.GetFiles(Path.Combine(InstallFolder(), "_DocTemplates"))
            File.Copy(Template, Path.Combine(Defaults.FullName, Path.GetFileName(Template)), True)
        Next
    End Sub

    ''' <summary>Answers SearchTrustForm by double-clicking the named trust.</summary>
    Protected Shared Function ChooseTrust(ByVal Name As String) As Action(Of Form)
        Return Sub(F As Form) DoubleClickItem(CType(F, TrustManager.SearchTrustForm).CtlSearch.LstTrusts, Name)
    End Function

    ''' <summary>Runs a query on the program's connection and gives back its rows.</summary>
    Protected Function Query(ByVal SQL As String) As DataRowCollection
        TM.Database.OpenConnection()
        Query = TM.Database.GetDT(SQL).Rows
        TM.Database.CloseConnection()
    End Function

End Class

''' <summary>
''' Answers the program's modal dialogs as a user does: a timer on the test's thread ticks inside
''' each ShowDialog loop, hands the newest modal form to the next answer in turn (with none left it
''' closes the form) and keeps the text of each of the program's message boxes.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Answered As New Dictionary(Of Form, Date)
    Private Newest As Form
    Private WithEvents Ticker As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray Answers As Action(Of Form)())
        For Each Answer As Action(Of Form) In Answers
            Me.Answers.Enqueue(Answer)
        Next
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Dim F As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(Open As Form) Open.Modal AndAlso Open.Visible)
        ' A dialog is answered once it has stayed the newest for a whole tick: a form shows before
        ' its Load, which may open a dialog of its own.
        If F IsNot Newest Then Newest = F : Exit Sub
        If F Is Nothing Then Exit Sub
        If Answered.ContainsKey(F) Then
            ' A dialog its answer left open would hold the test for ever: it is closed and noted.
            If Date.Now - Answered(F) > TimeSpan.FromSeconds(20) Then Messages.Add("Left open: " & F.Text) : Answered(F) = Date.MaxValue : F.Close()
            Exit Sub
        End If
        Answered(F) = Date.Now
        If TypeOf F Is TrustManager.MessageBox Then Messages.Add(F.Controls.Find("LblMessage", True)(0).Text)
        ' Of a plain MsgBox only the title is kept: Mono draws its text.
        If F.GetType().FullName.StartsWith("System.Windows.Forms.MessageBox") Then Messages.Add("[" & F.Text & "]")
        Dim Answer As Action(Of Form) = If(Answers.Count > 0, Answers.Dequeue(), Sub(Dialog As Form) Dialog.Close())
        ' Posted rather than called: the timer does not tick again until this handler returns,
        ' and an answer may open a dialog of its own.
        F.BeginInvoke(New MethodInvoker(Sub() Answer_Run(F, Answer)))
    End Sub

    Private Sub Answer_Run(ByVal F As Form, ByVal Answer As Action(Of Form))
        Try
            Answer(F)
        Catch Ex As Exception
            ' A failed answer is kept as a message, and the dialog closed, so the test fails rather than waits.
            Messages.Add("Answer failed: " & Ex.Message)
            F.Close()
        End Try
    End Sub

    ''' <summary>Clicks the named button of the dialog (a message box's are BtnOK, BtnNo, BtnCanc).</summary>
    Public Shared Function Press(ByVal ButtonName As String) As Action(Of Form)
        Return Sub(F As Form) CType(F.Controls.Find(ButtonName, True)(0), Button).PerformClick()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub

End Class

''' <summary>Raises the events a user's clicks raise on controls that have no PerformClick.</summary>
Public Module UserInput

    ''' <summary>Calls a control's own protected On… method, as Windows Forms does for the user.</summary>
    Public Sub Raise(ByVal Target As Control, ByVal OnMethod As String, ByVal Args As EventArgs)
        Dim Method As Reflection.MethodInfo = Nothing
        Dim T As Type = Target.GetType()
        While Method Is Nothing
            Method = T.GetMethod(OnMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {Args.GetType()}, Nothing)
            T = T.BaseType
        End While
        Method.Invoke(Target, New Object() {Args})
    End Sub

    ''' <summary>The first open form of the type, such as one a console handler has shown.</summary>
    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>Calls a form's private handler, for jobs that start from a child control's event.</summary>
    Public Sub CallPrivate(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object)
        Target.GetType().GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, Array.ConvertAll(Args, Function(A As Object) A.GetType()), Nothing).Invoke(Target, Args)
    End Sub

    ''' <summary>Clicks a control wherever it stands, on a tab page not shown too.</summary>
    Public Sub Click(ByVal Target As Control)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    Public Sub ClickLink(ByVal Link As LinkLabel)
        Raise(Link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Link.Links(0)))
    End Sub

    ''' <summary>Selects the list's one item whose text is given.</summary>
    Public Sub SelectItem(ByVal List As ListView, ByVal Text As String)
        Dim Handle As IntPtr = List.Handle ' a list on a tab page not shown selects nothing until it has one
        List.SelectedItems.Clear()
        List.Items.Cast(Of ListViewItem).First(Function(I) I.Text = Text).Selected = True
    End Sub

    Public Sub DoubleClickItem(ByVal List As ListView, ByVal Text As String)
        SelectItem(List, Text)
        Raise(List, "OnDoubleClick", EventArgs.Empty)
    End Sub

End Module
