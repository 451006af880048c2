''' <summary>
''' Runs the program as a notification-area icon with no main form. Main refuses to start a second
''' instance, calls Initialise, builds the icon and its context menu, and then runs a message loop.
''' Each menu item routes to a helper: EditSettings, ShowConsole, CheckForAlerts or EditLicense. All
''' but the console item report errors through MessageBox.ShowMessage. Disposing the component
''' removes the icon and ends the application, and the Exit item triggers this.
''' </summary>
Public Class SystemTray
    Inherits System.ComponentModel.Component

    Private WithEvents SystemTrayIcon As System.Windows.Forms.NotifyIcon
    Private WithEvents IconMenu As System.Windows.Forms.ContextMenu
    Private WithEvents STSettings As System.Windows.Forms.MenuItem
    Private WithEvents STRegistration As System.Windows.Forms.MenuItem
    Private WithEvents STExit As System.Windows.Forms.MenuItem
    Private WithEvents STShowConsole As System.Windows.Forms.MenuItem
    Public WithEvents STViewPendingTasks As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Registering with the container means the container's disposal also disposes this component,
    ''' which in turn exits the application.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'Dispose of the system tray icon
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Disposing the NotifyIcon removes it from the notification area.
            If Not SystemTrayIcon Is Nothing Then SystemTrayIcon.Dispose()
        End If
        MyBase.Dispose(disposing)
        ' This runs on every Dispose call, so it ends the Application.Run loop started in Main.
        Application.Exit()
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Windows Forms requires a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        ' More than one process by this name means another instance is running, so this one exits
        ' without a tray icon of its own. It first shows that instance's main window if a control
        ' is found for it.
        If Process.GetProcessesByName("TrustManager").Length > 1 Then
            Dim p As Process = Process.GetProcessesByName("TrustManager")(0)
            Dim c As Control = Control.FromHandle(p.MainWindowHandle)
            If Not c Is Nothing Then
                c.Show()
            End If
            Exit Sub
        End If
        Dim st As New SystemTray
        ' If Initialise returns False, no icon is created and no message loop starts, so the
        ' process ends.
        If Not Initialise() Then
            Exit Sub
        End If
        st.InitialiseSystemTray()
        ' The loop runs without a form and keeps going until Application.Exit is called from
        ' Dispose.
        Application.Run()
    End Sub

    'Initialises the system tray icon
    Public Sub InitialiseSystemTray()
        ' The Static local keeps its value between calls on the same instance, so a second call
        ' does not create a second icon and menu.
        Static initialised As Boolean = False
        If initialised = True Then Exit Sub
        SystemTrayIcon = New System.Windows.Forms.NotifyIcon
        SystemTrayIcon.Text = "SydaRa Trust Manager"
        Dim form As AboutForm
        Try
            ' An AboutForm is created only to borrow its icon. If creating it throws, the error is
            ' traced and the tray icon has no image.
            form = New AboutForm
            SystemTrayIcon.Icon = form.Icon
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        Finally
            ' The Finally block disposes the borrowed form on both paths, once its icon has been
            ' read.
            If Not form Is Nothing Then form.Dispose()
        End Try
        SystemTrayIcon.Visible = True
        IconMenu = New System.Windows.Forms.ContextMenu()
        STShowConsole = New System.Windows.Forms.MenuItem("Open Trust Manager")
        ' The default item is drawn in bold; the double-click on the icon is wired separately, to
        ' the same handler.
        STShowConsole.DefaultItem = True
        IconMenu.MenuItems.Add(STShowConsole)
        STViewPendingTasks = New System.Windows.Forms.MenuItem("Pending Tasks")
        IconMenu.MenuItems.Add(STViewPendingTasks)
        IconMenu.MenuItems.Add("-") 'separator
        STSettings = New System.Windows.Forms.MenuItem("Settings")
        IconMenu.MenuItems.Add(STSettings)
        STRegistration = New System.Windows.Forms.MenuItem("Licence and Registration")
        IconMenu.MenuItems.Add(STRegistration)
        IconMenu.MenuItems.Add("-") 'separator
        STExit = New System.Windows.Forms.MenuItem("Exit")
        IconMenu.MenuItems.Add(STExit)
        SystemTrayIcon.ContextMenu = IconMenu
        initialised = True
    End Sub

    'Shows the settings window
    Private Sub MISettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles STSettings.Click
        Try
            EditSettings("")
        Catch ex As Exception
            MessageBox.ShowMessage("Your settings could not be loaded", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    'Shows the console form
    Private Sub STShowConsole_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemTrayIcon.DoubleClick, STShowConsole.Click
        ' Both a double-click on the icon and the first menu item arrive here.
        ShowConsole()
    End Sub

    'Dispose everything
    Private Sub STExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STExit.Click
        Me.Dispose()
    End Sub

    Private Sub IconMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles IconMenu.Popup
        Try
            ' The label is refreshed each time the menu opens so that it matches whether the
            ' console is showing. Any exception is swallowed so the menu still opens.
            If Not FrmConsole Is Nothing AndAlso FrmConsole.Visible Then
                STShowConsole.Text = "Hide Trust Manager"
            Else
                STShowConsole.Text = "Open Trust Manager"
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub STViewPendingTasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STViewPendingTasks.Click
        Try
            ' A failure is reported with the exception text included in the message.
            CheckForAlerts(True, False)
        Catch ex As Exception
            MessageBox.ShowMessage("Your tasks could not be displayed: " & ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub STRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STRegistration.Click
        Try
            EditLicense()
        Catch ex As Exception
            MessageBox.ShowMessage("Your licence information could not be displayed: " & ex.Message, MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

End Class
