Imports System.IO
Imports TrustsDB
Imports SydaRa

Public Class Admin
    ''' <summary>
    ''' If the ProgramData folder exists, it is returned with a trailing backslash. Otherwise
    ''' "backup" under the database folder or the application path is returned without one, and is
    ''' created if missing.
    ''' </summary>
    Public Shared Function GetBackupPath() As String
        Dim FolderPath As String = SydaRa.Conversion.ToText(TrustsDB.[Global].LocalSettings.GetSetting(TrustsDB.[Global].LocalSettingType.BackupPath, ""))
        Dim di As DirectoryInfo = Nothing
        Try
            ' Malformed path text makes DirectoryInfo throw. The exception is swallowed so the
            ' fallback folder is used.
            If FolderPath <> "" Then di = New DirectoryInfo(FolderPath)
        Catch
        End Try
        If Not di Is Nothing AndAlso di.Exists Then
            If Not FolderPath.EndsWith("\") Then FolderPath &= "\"
            Return FolderPath
        End If
        Dim DBPath As String = TrustsDB.[Global].LocalSettings.GetSetting(TrustsDB.[Global].LocalSettingType.DatabasePath, "")
        If DBPath <> "" Then
            di = New DirectoryInfo(Path.GetDirectoryName(DBPath))
        Else
            di = TrustsDB.[Global].GetApplicationPath("")
        End If
        di = New DirectoryInfo(Path.Combine(di.FullName, "backup"))
        If Not di.Exists Then di.Create()
        Return di.FullName
    End Function

    ''' <summary>Selects the item whose value (the ValueMember of a bound list) reads as Value.</summary>
    Public Shared Sub SetDropDown(ByVal Combo As ComboBox, ByVal Value As Object)
        SetDropDown(Combo, SydaRa.Conversion.ToText(Value), Combo.ValueMember)
    End Sub

    ''' <summary>
    ''' Selects the first item whose ColumnName field (the item itself when there is no column)
    ''' reads as Value. When none does, the selection is left as it was.
    ''' </summary>
    Public Shared Sub SetDropDown(ByVal Combo As ComboBox, ByVal Value As String, ByVal ColumnName As String)
        For i As Integer = 0 To Combo.Items.Count - 1
            Dim Item As Object = Combo.Items(i)
            If TypeOf Item Is DataRowView AndAlso ColumnName <> "" Then Item = DirectCast(Item, DataRowView)(ColumnName)
            If SydaRa.Conversion.ToText(Item) = Value Then
                Combo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub
End Class
