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
        Dim FolderPath As String = SydaRa.Conversion.ToText([Global].LocalSettings.GetSetting([Global].LocalSettingType.ProgramData, ""))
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
        Dim DBPath As String = [Global].LocalSettings.GetSetting([Global].LocalSettingType.DatabasePath, "")
        If DBPath <> "" Then
            di = New DirectoryInfo(Path.GetDirectoryName(DBPath))
        Else
            di = [Global].GetApplicationPath("")
        End If
        di = New DirectoryInfo(Path.Combine(di.FullName, "backup"))
        If Not di.Exists Then di.Create()
        Return di.FullName
    End Function
End Class
