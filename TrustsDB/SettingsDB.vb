' Reads and writes single named values in the _Settings table, keyed by the text of a SettingNames
' member. UpdateSetting first checks whether the row exists, then builds either an insert or an
' update and runs it.
Imports SydaRa.Conversion
Imports SydaRa.DB
Imports SydaRa.Text

Public Class SettingsDB

    Public Enum SettingNames
        ApplicationVersion = 0
    End Enum

    ''' <summary>
    ''' Returns the first matching SettingValue. When the setting has no row it returns
    ''' ValueToReturnOnError, which is "-1" unless the caller gives another value.
    ''' </summary>
    Public Shared Function GetDBSetting(ByVal Database As MSAccess, ByVal SettingName As SettingNames, Optional ByVal ValueToReturnOnError As String = "-1") As String
        Dim SQL As String = "select SettingValue from _Settings where SettingName='" & SettingName.ToString & "'"
        Dim DT As DataTable = Database.GetDT(SQL, False)
        If DT.Rows.Count > 0 Then
            Return ToText(DT.Rows(0)("SettingValue"))
        Else
            Return ValueToReturnOnError
        End If
    End Function

    Public Shared Sub UpdateSetting(ByVal Database As MSAccess, ByVal SettingName As SettingNames, ByVal SettingValue As String)
        Dim SQL As String = ""
        Dim Updater As New DBUpdater("_Settings", "", "#", False)
        Updater.AddField("SettingValue", SettingValue)
        SQL = "select SettingValue from _Settings where SettingName='" & SettingName.ToString & "'"
        Dim DT As DataTable = Database.GetDT(SQL, False)
        ' With no existing row, the name is added so the insert creates a keyed row. Otherwise
        ' only SettingValue is updated, where the name matches.
        If DT.Rows.Count = 0 Then
            Updater.AddField("SettingName", SettingName.ToString)
            SQL = Updater.InsertSQL
        Else
            Updater.WhereClause = "SettingName='" & SettingName.ToString & "'"
            SQL = Updater.UpdateSQL
        End If
        Database.RunSQL(SQL)
    End Sub

End Class
