' Main console window that switches between three views (trusts, calendar and clients), each a
' pair of controls: a search control in the left panel and a results or calendar control in the
' main panel. The controls are created on first use and then kept, so switching views only changes
' which pair is in front. Events from these controls and from the menus open the trust, client,
' notification and document forms. When those forms report changes, the affected rows in whichever
' views exist are refreshed. Database work opens the shared connection and closes it again in a
' Finally block, so each call leaves the connection closed.
Imports TrustsDB
Imports SydaRa.Forms
Imports System.Data.SqlClient
Imports SydaRa.Objects
Imports SydaRa.DB

Partial Public Class ConsoleForm2

    ''' <summary>
    ''' The view controls stay Nothing until their view is first displayed, so handlers that touch a
    ''' control from another view check for Nothing first. Because they are WithEvents, assigning a
    ''' new instance also attaches every Handles clause below that names them.
    ''' </summary>
    Public WithEvents CtlCalendar As CalendarControl
    Public WithEvents CtlTrustQuickStart As TrustQuickStartControl
    Public WithEvents CtlSearchTrust As SearchTrustAdvancedControl
    Public WithEvents CtlSearchCalendar As SearchCalendarControl
    Public WithEvents CtlSearchClient As SearchClientControl
    Public WithEvents CtlClientQuickStart As ClientQuickStartControl
    ''' <summary>
    ''' Starts True and is cleared only when loading stops early because no reachable database is
    ''' configured.
    ''' </summary>
    Private SaveSettingsOnClose As Boolean = True
    Private m_IsDisposed As Boolean

    ' Viewing state:
    Private Enum ConsoleViews
        trusts
        calendar
        clients
    End Enum
    ''' <summary>
    ''' Trusts is the view used when no startup view has been saved.
    ''' </summary>
    Private _CurrentConsoleView As ConsoleViews = ConsoleViews.trusts
    ''' <summary>
    ''' The setter keeps the three toolbar buttons in step with the view, so exactly one of them
    ''' shows as selected.
    ''' </summary>
    Private Property CurrentConsoleView() As ConsoleViews
        Get
            Return _CurrentConsoleView
        End Get
        Set(ByVal Value As ConsoleViews)
            _CurrentConsoleView = Value
            TBTrusts.IsSelected() = (_CurrentConsoleView = ConsoleViews.trusts)
            TBClients.IsSelected() = (_CurrentConsoleView = ConsoleViews.clients)
            TBCalendar.IsSelected() = (_CurrentConsoleView = ConsoleViews.calendar)
        End Set
    End Property


    ''' <summary>
    ''' ResizeRedraw repaints the whole form on resize, and DoubleBuffer reduces flicker. KeyPreview
    ''' lets the form see key events before the focused control does.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.KeyPreview = True

    End Sub

#Region "Data Loading & Database Events"

    ''' <summary>
    ''' Runs in this order: toolbar images, then the database check, then the saved view and the
    ''' documents menu. The Catch around the images means a failure there is only traced and does
    ''' not stop startup.
    ''' </summary>
    Private Sub ConsoleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try ' set toolbar images
            Me.TBCalendar.LoadGrayScaleImage()
            Me.TBTrusts.LoadGrayScaleImage()
            Me.TBClients.LoadGrayScaleImage()
            Me.TBDocs.LoadGrayScaleImage()
            Me.TBSettings.LoadGrayScaleImage()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString())
        End Try

        ' An empty setting and a path that does not exist on disk both end in the same message and
        ' close. Nothing below runs unless the file is found.
        Dim DBName As String = TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.DatabasePath, "")
        If DBName <> "" Then
            Dim DBFile As IO.FileInfo = Nothing
            Try
                ' FileInfo throws on a malformed path. The empty Catch leaves DBFile as Nothing,
                ' and the check below treats that as a missing file.
                DBFile = New IO.FileInfo(DBName)
            Catch
            End Try
            If DBFile Is Nothing OrElse Not DBFile.Exists() Then
                MessageBox.ShowMessage("Trust Manager does not appear to be connected to your network. Please edit the Settings via the System Tray icon if you believe this to be an error", MessageBox.Buttons.Yes, Nothing)
                ' Cleared before Close so that the closing form can tell that startup never
                ' finished.
                SaveSettingsOnClose = False
                Me.Close()
                Exit Sub
            End If
        Else  ' no database
            MessageBox.ShowMessage("Trust Manager does not appear to be connected to your network. Please edit the Settings via the System Tray icon if you believe this to be an error", MessageBox.Buttons.Yes, Nothing)
            SaveSettingsOnClose = False
            Me.Close()
            Exit Sub
        End If

        ' set up screen configuration
        Try
            ' set to last state
            Dim sConsole As String = TrustsDB.Global.LocalSettings.GetSetting(TrustsDB.Global.LocalSettingType.StartupConsoleView, "")
            If sConsole <> "" Then
                ' The stored value is an enum member name, for example "calendar" becomes
                ' ConsoleViews.calendar. Enum.Parse throws on an unknown name, which lands in the
                ' Catch below.
                Me.CurrentConsoleView = CType([Enum].Parse(GetType(ConsoleViews), sConsole), ConsoleViews)
            End If
            Select Case Me.CurrentConsoleView
                Case ConsoleViews.trusts
                    DisplayTrustView()
                Case ConsoleViews.calendar
                    DisplayCalendarView()
                Case ConsoleViews.clients
                    DisplayClientView()

            End Select
            BindDocumentsMenu()
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the Documents menu from scratch each time, so it can be called again after
    ''' templates change. Report types with no group go straight into the menu. Grouped ones go into
    ''' a submenu, and a new submenu starts whenever the group name differs from the previous
    ''' item's. For example, groups A, A, B give two submenus, and A, B, A give three. The two
    ''' template-management entries are always added last, after a separator.
    ''' </summary>
    Private Sub BindDocumentsMenu()
        MIDocuments.MenuItems.Clear()
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim report_types As ArrayList = ReportsDB.GetReportTypes(0, " ")
            Dim MiDocType As MenuItem
            Dim strGroupName As String = ""
            Dim mainmenui As MenuItem = Nothing
            For Each rt As TrustReports.BaseReport In report_types
                If rt.DocumentGroupName = "" Then
                    mainmenui = MIDocuments
                Else
                    If strGroupName <> rt.DocumentGroupName Then
                        ' A single & in menu text marks a keyboard mnemonic, so it is doubled to
                        ' display the group name literally.
                        mainmenui = New MenuItem(rt.DocumentGroupName.Replace("&", "&&"))
                        MIDocuments.MenuItems.Add(mainmenui)
                    End If
                End If
                strGroupName = rt.DocumentGroupName
                ' The item text is the report's short name. OnMIDocumentClick later uses that text
                ' to find the report type again.
                MiDocType = New MenuItem(rt.ShortName())
                AddHandler MiDocType.Click, AddressOf OnMIDocumentClick
                mainmenui.MenuItems.Add(MiDocType)
            Next

            MIDocuments.MenuItems.Add("-")
            MiDocType = New MenuItem("Change the format of my precedents...")
            AddHandler MiDocType.Click, AddressOf OnManageDocumentTemplates
            MIDocuments.MenuItems.Add(MiDocType)

            MiDocType = New System.Windows.Forms.MenuItem("Create a new document precedent...")
            AddHandler MiDocType.Click, AddressOf OnManageDocumentTemplates
            MIDocuments.MenuItems.Add(MiDocType)

        Catch ex As Exception
            Trace.WriteLine("The document menu could not be bound: " & ex.ToString())
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Both template entries open the same editor modally. The menu is rebound afterwards even if
    ''' the editor failed, so new or renamed precedents appear.
    ''' </summary>
    Private Sub OnManageDocumentTemplates(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Using frm As New CustomReports.ViewDocumentsForm()
                frm.WindowState = FormWindowState.Maximized
                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.ShowMessage("The Template Editor encountered an error", MessageBox.Buttons.Yes, ex)
        End Try
        Try
            BindDocumentsMenu()
        Catch ex As Exception
            MessageBox.ShowMessage("Your document menu could not be rebound", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub
    ''' <summary>
    ''' First asks for a trust. A SelectedTrustID of 0 means none was chosen, and nothing happens.
    ''' Otherwise it finds the first report type whose short name equals the clicked item's text and
    ''' runs it in a non-modal wizard for that trust.
    ''' </summary>
    Private Sub OnMIDocumentClick(ByVal sender As Object, ByVal E As EventArgs)
        Dim mi As MenuItem = CType(sender, MenuItem)
        Dim RepName As String = mi.Text
        Dim TrustID As Integer
        Using frm As New SearchTrustForm()
            frm.ShowDialog(Me)
            TrustID = frm.SelectedTrustID
        End Using
        If TrustID = 0 Then Exit Sub

        Dim rType As Type = Nothing
        Dim report_types As ArrayList = ReportsDB.GetReportTypes(0, "")
        Dim wizard As Reporting.CreateDocWizardForm
        For Each rt As TrustReports.BaseReport In report_types
            If rt.ShortName() = RepName Then
                rType = rt.GetType()
                Exit For
            End If
        Next
        If rType Is Nothing Then
            MessageBox.ShowMessage("The report '" & RepName & "' could not be found", MessageBox.Buttons.Yes, Nothing)
            Exit Sub
        End If
        Try
            wizard = New Reporting.CreateDocWizardForm(TrustID, "", 0)
            wizard.Show()
            wizard.PrintReport(rType, RepName)
        Catch ex As Exception
            MessageBox.ShowMessage("The wizard could not run", MessageBox.Buttons.Yes, ex)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Shared handler for trust clicks in the results list and edit requests from the search panel.
    ''' Neither passes a client.
    ''' </summary>
    Private Sub OnEditTrust(ByVal TrustID As Integer) Handles CtlTrustQuickStart.TrustClicked, CtlSearchTrust.EditTrust
        Try
            EditTrust(TrustID, 0)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not load trust #" & TrustID & "", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The search panel only supplies criteria; the results list in the main panel runs and shows
    ''' the search.
    ''' </summary>
    Private Sub CtlSearchTrusts_DisplayTrusts(ByVal SearchType As SearchTrustAdvancedControl.TrustSearchType, ByVal Args() As Object) Handles CtlSearchTrust.DisplayTrusts
        CtlTrustQuickStart.BindSearchResults(SearchType, Args)
    End Sub

    ''' <summary>
    ''' Opening an existing trust ignores the client. Only a new trust (TrustID 0) gets the client
    ''' filled in as its first client.
    ''' </summary>
    Private Sub OnEditTrust(ByVal TrustID As Integer, ByVal ClientID As Integer) Handles CtlClientQuickStart.EditTrust
        Try
            If TrustID > 0 Then
                ClientID = 0
            End If
            EditTrust(TrustID, ClientID)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not load trust #" & TrustID & "", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the trust form modally on its documents tab. RequestEditTrust lets that form open
    ''' other trusts through EditTrust. After the dialog closes, the form is disposed in Finally and
    ''' the trust's row is refreshed, with refresh errors ignored.
    ''' </summary>
    Private Sub OnRequestDocuments(ByVal TrustID As Integer) Handles CtlTrustQuickStart.RequestDocuments

        Dim frm As EditTrustForm = Nothing
        Try
            frm = New EditTrustForm()
            AddHandler frm.RequestEditTrust, AddressOf Me.EditTrust
            frm.TrustID = TrustID
            frm.BindData()
            frm.SelectTab("documents")
            frm.ShowDialog()
        Catch ex As Exception
            MessageBox.ShowMessage("There was an error displaying information for this Trust", MessageBox.Buttons.Yes, ex)
        Finally
            If Not (frm Is Nothing) Then frm.Dispose()
        End Try
        Try
            CtlTrustQuickStart.RefreshTrust(TrustID)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The delete and the connection handling are self-contained. The refresh after it runs even
    ''' when the delete failed.
    ''' </summary>
    Private Sub OnDeleteNotification(ByVal TrustID As Integer, ByVal CalendarID As Integer) Handles CtlTrustQuickStart.DeleteNotification
        Try
            Database.OpenConnection()
            CalendarDB.DeleteItem(Database, CalendarID)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not remove item", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try
        RefreshTaskInformation(TrustID, False, True, True)
    End Sub

    ''' <summary>
    ''' A DocID of 0 opens the upload form for a new document. Any other ID is passed to
    ''' ReportsDB.ViewDocument.
    ''' </summary>
    Private Sub OnEditDoc(ByVal DocID As Integer)

        If DocID = 0 Then
            ' new document
            Dim d As UploadDocForm = Nothing
            Try
                d = New UploadDocForm()
                d.TrustID = 0
                d.DocumentID = DocID
                d.ShowDialog(Me)
            Catch ex As Exception
                MessageBox.ShowMessage("An error may have occurred", MessageBox.Buttons.Yes, ex)
            Finally
                If Not (d Is Nothing) Then d.Dispose()
            End Try
        Else
            ReportsDB.ViewDocument(DocID)
        End If
    End Sub


    ''' <summary>
    ''' The licence check applies only when creating a trust (TrustID 0) and no licences remain.
    ''' Existing trusts can always be opened. The form is non-modal and reports its changes back
    ''' through the handlers wired here. PersonID becomes the trust's first client.
    ''' </summary>
    Private Sub EditTrust(ByVal TrustID As Integer, ByVal PersonID As Integer)
        Try
            If TrustID = 0 AndAlso MyLicense.RemainingLicensesAvailable <= 0 Then

                If MyLicense.IsTrialVersion Then
                    MessageBox.ShowMessage("Thank you for evaluating Trust Manager. To continue adding Trusts, please register the software at www.vendor.example", MessageBox.Buttons.Yes, Nothing)
                Else
                    MessageBox.ShowMessage("Your current licence entitles you to create " & MyLicense.NumberOfLicensesAllowed & " Trusts, and you have reached this limit. If you would like to continue adding Trusts, please upgrade your licence at www.vendor.example", MessageBox.Buttons.Yes, Nothing)
                End If
                Exit Sub

            End If
            Dim f As New EditTrustForm()
            AddHandler f.RequestEditTrust, AddressOf Me.EditTrust
            AddHandler f.TrustChanged, AddressOf Me.OnTrustChanged
            AddHandler f.NotificationsChanged, AddressOf Me.OnNotificationsChanged
            AddHandler f.PrintTransactionSummary, AddressOf Me.OnPrintTransactionSummary
            f.TrustID = TrustID
            f.ClientID1 = PersonID
            f.BindData()
            f.Show()
        Catch ex As Exception
            MessageBox.ShowMessage("There was an error creating your trust", MessageBox.Buttons.Yes, ex)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Also used by EditTrustForm.NotificationsChanged. The calendar exists only after the calendar
    ''' view has been shown, so the refresh is skipped until then.
    ''' </summary>
    Private Sub OnNotificationsChanged(ByVal Days As ArrayList) Handles CtlSearchCalendar.RequestRefreshDays
        If Not (CtlCalendar Is Nothing) Then
            CtlCalendar.RefreshDays(Days)
        End If
    End Sub
    Private Sub OnRequestDisplayOldTasks() Handles CtlSearchCalendar.RequestDisplayOldTasks
        CheckForAlerts(True, False)
    End Sub

    ''' <summary>
    ''' Refreshes the trust's row, then every client linked to the trust if the client view exists,
    ''' and finally reloads the licence. Client IDs are gathered from the trust's ClientID1 and
    ''' ClientID2 columns and from its client-type people, without duplicates. For example, 5 and 7
    ''' from the trust plus people 5 and 9 refresh clients 5, 7 and 9 once each.
    ''' </summary>
    Private Sub OnTrustChanged(ByVal TrustID As Integer)
        If Not (CtlTrustQuickStart Is Nothing) Then
            CtlTrustQuickStart.RefreshTrust(TrustID)
        End If

        If Not (CtlClientQuickStart Is Nothing) Then
            ' reload clients
            Dim PeopleList As New ArrayList()
            Try
                Database.OpenConnection()
                Dim trust As DataTable = TrustsDB.TrustDB.GetTrust(Database, TrustID, True)
                ' Used only when exactly one trust row comes back; otherwise only the people table
                ' supplies IDs.
                If trust.Rows.Count = 1 Then
                    Dim dr As DataRow = trust.Rows(0)
                    If Not (PeopleList.Contains(SydaRa.Conversion.ToInteger(dr("ClientID1")))) Then PeopleList.Add(SydaRa.Conversion.ToInteger(dr("ClientID1")))
                    If Not (PeopleList.Contains(SydaRa.Conversion.ToInteger(dr("ClientID2")))) Then PeopleList.Add(SydaRa.Conversion.ToInteger(dr("ClientID2")))
                End If

                trust = TrustsDB.PersonDB.GetPeopleInTrust(Database, TrustID, TrustsDB.PersonDB.PersonTypes.Client)
                For Each dr As DataRow In trust.Rows
                    If Not (PeopleList.Contains(SydaRa.Conversion.ToInteger(dr("PersonID")))) Then PeopleList.Add(SydaRa.Conversion.ToInteger(dr("PersonID")))
                Next
            Catch ex As Exception
                Trace.WriteLine("The clients could not be loaded at OnTrustChanged(): " & ex.ToString())
            Finally
                Database.CloseConnection()
            End Try

            ' Kept apart from the database Try, so IDs gathered before a load failure are still
            ' refreshed.
            Try
                For Each PersonID As Integer In PeopleList
                    CtlClientQuickStart.RefreshClient(PersonID)
                Next
            Catch ex As Exception
                Trace.WriteLine("The clients could not be bound at OnTrustChanged(): " & ex.ToString())
            End Try

        End If

        LoadLicense()
    End Sub

    ''' <summary>
    ''' Wired to EditClientForm.PersonChanged. Only the client's row is refreshed; errors are
    ''' ignored.
    ''' </summary>
    Private Sub OnClientChanged(ByVal PersonID As Integer, ByVal Fullname As String, ByVal IsNew As Boolean)
        Try
            If Not (CtlClientQuickStart Is Nothing) Then CtlClientQuickStart.RefreshClient(PersonID)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Has no Nothing check because the calendar search control that raises LoadDates is created
    ''' only in DisplayCalendarView, after CtlCalendar already exists.
    ''' </summary>
    Sub OnLoadDates(ByVal StartDate As Date, ByVal EndDate As Date) Handles CtlSearchCalendar.LoadDates
        CtlCalendar.LoadDates(StartDate, EndDate)
        CtlCalendar.BringToFront()
    End Sub


    ''' <summary>
    ''' Handles edit requests from both client controls. A PersonID of 0, as sent by
    ''' MMNewCustomer_Click, opens the form for a new client. The form is non-modal and can open
    ''' trusts through EditTrust.
    ''' </summary>
    Private Sub EditCustomer(ByVal PersonID As Integer) Handles CtlSearchClient.EditPerson, CtlClientQuickStart.EditPerson
        Try
            Dim f As New EditClientForm()
            AddHandler f.RequestEditTrust, AddressOf Me.EditTrust
            AddHandler f.PersonChanged, AddressOf Me.OnClientChanged
            f.PersonID = PersonID
            f.BindData()
            f.Show()
        Catch ex As Exception
            MessageBox.ShowMessage("There was an opening the information for this customer", MessageBox.Buttons.Yes, ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Like the trust search, the left panel supplies criteria and the main-panel control shows the
    ''' matches.
    ''' </summary>
    Private Sub CtlDisplayClients_DisplaySearch(ByVal SearchType As SearchClientControl.ClientSearchType, ByVal Args() As Object) Handles CtlSearchClient.DisplayClients
        Try
            If Not (CtlClientQuickStart Is Nothing) Then CtlClientQuickStart.BindSearchResults(SearchType, Args)
        Catch ex As Exception
            MessageBox.ShowMessage("Your clients could not be displayed", MessageBox.Buttons.Yes, ex)
        End Try

    End Sub

#End Region

#Region "Menu Selections"

    Private Sub MMExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMExit.Click
        Me.Close()
    End Sub
    Private Sub MMSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMSettings.Click, TBSettings.Click
        Try
            EditSettings("")
        Catch ex As Exception
            MessageBox.ShowMessage("Your settings could not be loaded", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub MMManageStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMManageStaff.Click
        Try
            Using s As New ManageStaffForm()
                s.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.ShowMessage("An error has occurred", MessageBox.Buttons.Yes, ex)
        Finally
        End Try

    End Sub

    Private Sub TBCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewCalendar.Click, TBCalendar.Click
        DisplayCalendarView()
    End Sub

    ''' <summary>
    ''' The refresh runs for whichever trust the dialog holds when it closes, including when the
    ''' user cancels.
    ''' </summary>
    Private Sub BtnNewNotification_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMNewNotification.Click
        Try
            Using f As New AddNotificationForm()
                f.ShowDialog()

                RefreshTaskInformation(f.TrustID, True, True, True)
            End Using
        Catch ex As Exception
            MessageBox.ShowMessage("Could not create notification", MessageBox.Buttons.Yes, ex)
        Finally
        End Try
    End Sub


    Private Sub MMNewCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMNewCustomer.Click
        EditCustomer(0)
    End Sub

    Private Sub MMNewDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMImportDocument.Click
        OnEditDoc(0)
    End Sub

    ''' <summary>
    ''' Creates the calendar pair once, sized to its panel and anchored on all four sides so it
    ''' stretches with the form. Later calls only bring the existing controls to the front, and that
    ''' z-order is how views are switched.
    ''' </summary>
    Private Sub DisplayCalendarView()
        If CtlCalendar Is Nothing Then
            CtlCalendar = New CalendarControl()
            CtlCalendar.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                        Or AnchorStyles.Left) _
                        Or AnchorStyles.Right), AnchorStyles)
            CtlCalendar.Width = PnlMain.Width()
            CtlCalendar.Height = PnlMain.Height()
            CtlCalendar.Width = PnlMain.Width()
            PnlMain.Controls.Add(CtlCalendar)
        End If
        CtlCalendar.BringToFront()

        If CtlSearchCalendar Is Nothing Then
            CtlSearchCalendar = New SearchCalendarControl()
            CtlSearchCalendar.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                        Or AnchorStyles.Left) _
                        Or AnchorStyles.Right), AnchorStyles)
            CtlSearchCalendar.Width = PnlLeft.Width()
            CtlSearchCalendar.Height = PnlLeft.Height()
            PnlLeft.Controls.Add(CtlSearchCalendar)
        End If
        CtlSearchCalendar.BringToFront()
        CtlCalendar.Focus()
        Me.CurrentConsoleView = ConsoleViews.calendar

    End Sub

    ''' <summary>
    ''' Same lazy pattern as the calendar view, except the results list loads its search results
    ''' only when first created. Afterwards it counts trusts, and if there are none and the search
    ''' panel is visible, it points the user at the new-trust button.
    ''' </summary>
    Private Sub DisplayTrustView()
        If CtlTrustQuickStart Is Nothing Then
            CtlTrustQuickStart = New TrustQuickStartControl()
            CtlTrustQuickStart.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                        Or AnchorStyles.Left) _
                        Or AnchorStyles.Right), AnchorStyles)
            CtlTrustQuickStart.Height = PnlMain.Height()
            CtlTrustQuickStart.Width() = PnlMain.Width
            PnlMain.Controls.Add(CtlTrustQuickStart)
            CtlTrustQuickStart.RefreshSearchResults()
        End If
        CtlTrustQuickStart.BringToFront()

        If CtlSearchTrust Is Nothing Then
            CtlSearchTrust = New SearchTrustAdvancedControl()
            CtlSearchTrust.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                        Or AnchorStyles.Left) _
                        Or AnchorStyles.Right), AnchorStyles)
            CtlSearchTrust.Height = PnlLeft.Height()
            CtlSearchTrust.Width() = PnlLeft.Width
            PnlLeft.Controls.Add(CtlSearchTrust)
        End If
        CtlSearchTrust.BringToFront()
        CtlSearchTrust.Focus()

        Me.CurrentConsoleView = ConsoleViews.trusts
        ' The outer Finally closes the connection whether or not the inner Catch handled an error.
        Try
            Dim dt As DataTable
            Try
                Database.OpenConnection()
                dt = TrustsDB.TrustDB.GetTrust(Database, 0, True)
                If Not (dt Is Nothing) AndAlso dt.Rows.Count = 0 AndAlso CtlSearchTrust.Visible Then
                    SydaRa.Forms.Highlight.ShowHighlight(Me, CtlSearchTrust.BtnNewTrust, SydaRa.Forms.Highlight.HighlightAlign.TopLeft, "Click here to create your first Trust", False)
                End If
            Catch ex As Exception
                Trace.WriteLine("Could not check initial trust count: " & ex.ToString())
            End Try
        Finally
            Database.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors DisplayTrustView for clients. When GetPeople returns no rows, it highlights the
    ''' new-client button instead.
    ''' </summary>
    Private Sub DisplayClientView()
        If CtlSearchClient Is Nothing Then
            CtlSearchClient = New SearchClientControl()
            CtlSearchClient.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                       Or AnchorStyles.Left) _
                       Or AnchorStyles.Right), AnchorStyles)
            CtlSearchClient.Height = PnlLeft.Height()
            CtlSearchClient.Width = PnlLeft.Width()
            PnlLeft.Controls.Add(CtlSearchClient)
        End If
        CtlSearchClient.BringToFront()

        If CtlClientQuickStart Is Nothing Then
            CtlClientQuickStart = New ClientQuickStartControl()
            CtlClientQuickStart.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                       Or AnchorStyles.Left) _
                       Or AnchorStyles.Right), AnchorStyles)
            CtlClientQuickStart.Height = Me.PnlMain.Height
            CtlClientQuickStart.Width = PnlMain.Width
            PnlMain.Controls.Add(CtlClientQuickStart)
        End If
        CtlClientQuickStart.BringToFront()

        CtlSearchClient.Focus()

        Me.CurrentConsoleView = ConsoleViews.clients
        Try
            Dim dt As DataTable
            Try
                Database.OpenConnection()
                dt = TrustsDB.PersonDB.GetPeople(Database, 0, False, True, False)
                If Not (dt Is Nothing) AndAlso dt.Rows.Count = 0 AndAlso CtlSearchClient.Visible Then

                    SydaRa.Forms.Highlight.ShowHighlight(Me, CtlSearchClient.BtnNewClient, SydaRa.Forms.Highlight.HighlightAlign.TopLeft, "Click here to create your first client or trustee", False)
                End If
            Catch ex As Exception
                Trace.WriteLine("Could not check initial trust count: " & ex.ToString())
            End Try
        Finally
            Database.CloseConnection()
        End Try
    End Sub

    Private Sub DisplayDocView()
    End Sub
    Private Sub TBTrusts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewTrusts.Click, TBTrusts.Click
        DisplayTrustView()
    End Sub
    Private Sub TBClients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMViewClients.Click, TBClients.Click
        DisplayClientView()
    End Sub

    Private Sub MMLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMLicense.Click
        EditLicense()
    End Sub

    Private Sub MMAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMAbout.Click
        Try
            Using a As New AboutForm()
                a.ShowDialog()
            End Using
        Catch
            MessageBox.ShowMessage("Trust Manager: Copyright 2004, SydaRa Software Ltd (www.vendor.example)", MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub

    Private Sub MMNewTrust_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMNewTrust.Click
        EditTrust(0, 0)
    End Sub

    ''' <summary>
    ''' Runs the wizard with the trust summary report type and no short name.
    ''' </summary>
    Private Sub OnPrintTrust(ByVal TrustID As Integer) Handles CtlTrustQuickStart.PrintTrust
        Try
            Using frm As New Reporting.CreateDocWizardForm(TrustID, "", 0)
                frm.Show()
                frm.PrintReport(GetType(TrustReports.TrustSummary), "")
            End Using
        Catch ex As Exception
            MessageBox.ShowMessage("The wizard could not run", MessageBox.Buttons.Yes, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Wired to EditTrustForm.PrintTransactionSummary; the same as OnPrintTrust but with the
    ''' transactions summary report.
    ''' </summary>
    Private Sub OnPrintTransactionSummary(ByVal TrustID As Integer)
        Try
            Using frm As New Reporting.CreateDocWizardForm(TrustID, "", 0)
                frm.Show()
                frm.PrintReport(GetType(TrustReports.TrustTransactionsSummary), "")
            End Using
        Catch ex As Exception
            MessageBox.ShowMessage("The wizard could not run", MessageBox.Buttons.Yes, ex)
        End Try

    End Sub

    ''' <summary>
    ''' RunDocumentWizard reports whether documentation was produced. Only then is the calendar item
    ''' marked as generated, so a cancelled wizard leaves the notification unmarked. The trust's row
    ''' is refreshed either way, with errors ignored.
    ''' </summary>
    Private Sub OnRunDocWizard(ByVal TrustID As Integer, ByVal AlertType As String, ByVal CalendarItemID As Integer) _
        Handles CtlTrustQuickStart.RunDocumentWizard, CtlCalendar.RunDocumentWizard
        Dim RanDocWizard As Boolean = RunDocumentWizard(TrustID, AlertType, CalendarItemID)
        If RanDocWizard Then
            Try
                Database.OpenConnection()
                CalendarDB.MarkDocumentationAsGenerated(Database, CalendarItemID, RanDocWizard)
            Catch ex As Exception
                MessageBox.ShowMessage("The system could not mark this documentation as generated", MessageBox.Buttons.Yes, ex)
            Finally
                Database.CloseConnection()
            End Try
        End If
        Try
            If Not (CtlTrustQuickStart Is Nothing) Then CtlTrustQuickStart.RefreshTrust(TrustID)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' All zeros and an empty alert type run the wizard with no trust or calendar item preselected.
    ''' </summary>
    Private Sub MMDocWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMDocWizard.Click
        OnRunDocWizard(0, "", 0)
    End Sub

    Private Sub CtlTrustQuickStart_TaskMoved(ByVal TrustID As Integer) Handles CtlTrustQuickStart.TaskMoved
        RefreshTaskInformation(TrustID, False, True, True)
    End Sub

    ''' <summary>
    ''' Loads the notification, then decides how to process it. If documentation was never
    ''' generated, the user chooses. Yes runs the wizard and returns without processing the item. No
    ''' processes it without documentation and refreshes only the trust row. Cancel does nothing. If
    ''' documentation already exists, the item is processed and the task information is refreshed.
    ''' </summary>
    Private Sub CtlTrustQuickStart_ProcessCalendarItem(ByVal TrustID As Integer, ByVal CalendarID As Integer) Handles CtlTrustQuickStart.ProcessCalendarItem
        Dim CalItem As DataRow = Nothing
        Try
            Database.OpenConnection()
            CalItem = CalendarDB.GetItem(Database, CalendarID).Rows(0)
        Catch ex As Exception
            MessageBox.ShowMessage("Could not load Notification", MessageBox.Buttons.Yes, ex)
        Finally
            Database.CloseConnection()
        End Try

        Try
            If Not (SydaRa.Conversion.ToBoolean(CalItem("HasGeneratedDocumentation"))) Then
                Dim res As MessageBox.MsgResult = MessageBox.ShowMessage("This notification has not had documentation generated for it. Would you like to generate the documentation now?", MessageBox.Buttons.YesNoCancel, Nothing)
                Select Case res
                    Case MessageBox.MsgResult.Yes
                        OnRunDocWizard(TrustID, SydaRa.Conversion.ToText(CalItem("AlertItemRef")), CalendarID)
                        Exit Sub
                    Case MessageBox.MsgResult.No
                        ' This Try has no Catch, so a processing error reaches the outer Catch
                        ' after the connection has been closed.
                        Try
                            Database.OpenConnection()
                            CalendarDB.ProcessItem(Database, CalendarID)
                            CtlTrustQuickStart.RefreshTrust(TrustID)
                        Finally
                            Database.CloseConnection()
                        End Try
                    Case MessageBox.MsgResult.Cancel
                        Exit Sub
                End Select
            Else
                Try
                    Database.OpenConnection()
                    CalendarDB.ProcessItem(Database, CalendarID)
                Finally
                    Database.CloseConnection()
                End Try
                RefreshTaskInformation(TrustID, False, True, True)

            End If
        Catch ex As Exception
            MessageBox.ShowMessage("The item failed to process", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each flag refreshes one view, and a view that has never been displayed is skipped. For
    ''' example, (5, True, False) refreshes only the calendar's current view.
    ''' </summary>
    Public Sub RefreshTrustTaskInformation(ByVal TrustID As Integer, ByVal RefreshCalendar As Boolean, ByVal RefreshTrustList As Boolean)
        Try
            If RefreshTrustList AndAlso Not (CtlTrustQuickStart Is Nothing) Then CtlTrustQuickStart.RefreshTrust(TrustID)
            If RefreshCalendar AndAlso Not (CtlCalendar Is Nothing) Then CtlCalendar.RefreshCurrentView()
        Catch ex As Exception
            Trace.WriteLine("The Trust Quick Start Control could not be refreshed: " & ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' The result of RunDocumentWizard is not used, because there is no calendar item to mark.
    ''' </summary>
    Private Sub TBDocs_Click1(ByVal sender As Object, ByVal e As EventArgs) Handles TBDocs.Click, MMViewDocuments.Click
        Try
            RunDocumentWizard(0, "", 0)
        Catch ex As Exception
            MessageBox.ShowMessage("The document wizard could not be run: " & ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub MMHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MMHelp.Click
        Try
            ' Process.Start hands the HelpProvider's namespace to the shell. If that fails, a
            ' message is shown instead.
            System.Diagnostics.Process.Start(HelpProvider1.HelpNamespace)
        Catch ex As Exception
            MessageBox.ShowMessage("Please go to http://www.vendor.example for up to the minute help and support", _
                    MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub MIFeatureRequest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIFeatureRequest.Click
        MessageBox.ShowMessage("At SydaRa Software, we are constantly upgrading our software to make it as useful to our customers as possible.  If there is a specific feature you would like to see in Trust Manager, please contact us at featurerequest@vendor.example", MessageBox.Buttons.Yes, Nothing)
    End Sub

#End Region


    ''' <summary>
    ''' MemoryManagement.FlushMemory runs after the form has closed; a failure is only traced.
    ''' </summary>
    Private Sub ConsoleForm2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            MemoryManagement.FlushMemory()
        Catch ex As Exception
            Trace.WriteLine("Could not flush memory: " & ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Looks for EULA.rtf in the parent of the executable's folder, for example C:\App\bin\app.exe
    ''' gives C:\App\EULA.rtf. The file opens in whatever program the shell associates with it. Any
    ''' failure shows where the file can be found.
    ''' </summary>
    Private Sub MMLicenseAgreement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MMLicenseAgreement.Click
        Try
            Dim BasePath As String = IO.Path.GetDirectoryName(Application.ExecutablePath)
            Dim path As New IO.DirectoryInfo(BasePath)
            path = path.Parent
            BasePath = IO.Path.Combine(path.FullName(), "EULA.rtf")
            System.Diagnostics.Process.Start(BasePath)
        Catch ex As Exception
            MessageBox.ShowMessage("Your licence agreement (EULA) may be found in the Trust Manager installation directory", _
                    MessageBox.Buttons.Yes, Nothing)
        End Try
    End Sub
End Class
