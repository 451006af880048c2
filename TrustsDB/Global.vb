' Holds two Settings objects and the enums naming their keys, and finds or creates a folder under
' the executable's parent folder. It also checks the settings a user entered and gathers every
' problem into one message text. It adds two OleDb helpers: one builds a command with positional
' parameters, and the other fills a DataTable from such a command.
Imports System.IO
Imports SydaRa.Forms

Public Module [Global]

  Public Settings As New Settings
  Public LocalSettings As New Settings

  ''' <summary>
  ''' Members without explicit values are numbered by their position, so inserting one mid-list
  ''' shifts the number of every member after it.
  ''' </summary>
  Public Enum SettingType
    CompanyAddress
    AutomaticallyCreateFirstTask
    CompanyName
    DaysBeforeNextMeeting
    DaysBeforeGiftProcessing
    DefaultGiftAmount
    TreeViewOpenPersonIDs
    TreeViewShowDeletedTrusts
    TreeViewShowDeletedCustomers
    TreeViewShowCustomersWithoutTrust
    DaysBeforeRemindingDocumentationFollowup
    DocumentFont
  End Enum

  Public Enum LocalSettingType
    BackupPath
    DocumentTemplateManagerTrustID
    PromptWhenLogFull
    DatabasePath
    SettingsFilePath
    CurrentUserPersonID
    ShowTips
    ShowConsoleAtStartup
    CheckForUpdates
    PlaySoundOnAlert
    AlertIntervalMinutes
    PromptMDAC
    ShowWelcomeMsg
    WhenUpdatesLastChecked
    ShowNotifications
    StartupConsoleView
    ComputerName
  End Enum

  ''' <summary>
  ''' Goes one level above the executable's folder, so for an executable in ...\App\bin and "Data"
  ''' the result is ...\App\Data. With the default empty name, Path.Combine leaves the parent
  ''' unchanged, and the folder is created if it is missing.
  ''' </summary>
  Public Function GetApplicationPath(Optional ByVal SubDirectoryName As String = "") As DirectoryInfo
    Dim dir As New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath))
    dir = dir.Parent
    dir = New DirectoryInfo(System.IO.Path.Combine(dir.FullName, SubDirectoryName))
    If Not dir.Exists Then dir.Create()
    Return dir
  End Function

  ''' <summary>
  ''' Returns an empty string when every check passes, otherwise one message per problem joined by
  ''' line breaks.
  ''' </summary>
  Function CheckSettings(ByVal IsNetwork As Boolean, ByVal DBPath As String, ByVal Address As String, ByVal DefaultGiftAmount As Double, ByVal CompanyName As String, _
                         ByVal DaysBeforeGiftProcessing As Integer, ByVal DaysBeforeNextMeeting As Integer, _
                         ByVal ReminderDays As Integer, ByVal BackupPath As String, _
                         ByVal AlertTimerMinutes As Integer) As String
    Dim sb As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)

    If DBPath = "" Then
      sb.Append("You must specify the path to your database")
    Else
      Dim fi As New FileInfo(DBPath)
      If Not fi.Exists Then sb.Append(DBPath & " is not a valid database file")
    End If

    ' For a network setup only the database path is validated. Backup, company, gift and timing
    ' values are not checked.
    If IsNetwork Then Return sb.ToString

    If BackupPath = "" Then
      sb.Append("Please specify the location where you would like Trust Manager to backup your data to")
    Else
      Dim di As New DirectoryInfo(BackupPath)
      If Not di.Exists Then sb.Append("The specified backup directory '" & BackupPath & "' does not exist")
    End If

    If CompanyName = "" Then sb.Append("Please specify your company name")
    If Address = "" Then sb.Append("Your company address is required for document generation")
    ' Zero and negative values are rejected here and in the day and minute checks below, so 0 days
    ' fails just like -1.
    If DefaultGiftAmount <= 0 Then sb.Append("Please enter a default gift amount greater than zero. Do not include any special characters")

    If DaysBeforeNextMeeting <= 0 Then sb.Append("Please specify the number of days between giftings/trustee meetings")
    If DaysBeforeGiftProcessing <= 0 Then sb.Append("Please specify the number of days after a meeting has occurred that Trust Manager should remind you to generate documentation")
    If ReminderDays <= 0 Then sb.Append("Please specify the number of days Trust Manager should wait before reminding you to follow up documentation you have sent to clients")
    If AlertTimerMinutes <= 0 Then sb.Append("The alert interval must be greater than zero minutes")
    Return sb.ToString
  End Function

  ''' <summary>A command on the database's connection, its ? placeholders bound to Values in order.</summary>
  Friend Function NewCommand(ByVal Database As SydaRa.DB.MSAccess, ByVal SQL As String, ByVal ParamArray Values() As Object) As OleDb.OleDbCommand
    Dim Command As New OleDb.OleDbCommand(SQL, Database.DBConn)
    ' OleDb binds parameters by position, not by name, so every one is named "?" and Values must
    ' follow the order of the placeholders in SQL.
    For Each Value As Object In Values
      Command.Parameters.AddWithValue("?", Value)
    Next
    Return Command
  End Function

  Friend Function FillTable(ByVal Command As OleDb.OleDbCommand) As DataTable
    Dim Table As New DataTable
    Dim Adapter As New OleDb.OleDbDataAdapter(Command)
    ' Fill opens the command's connection if it is closed and closes it again afterwards, and an
    ' empty result gives a table with columns but no rows.
    Adapter.Fill(Table)
    Return Table
  End Function

End Module
