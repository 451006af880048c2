Imports Microsoft.Win32

''' <summary>Reads and writes an application's values under HKEY_CURRENT_USER\Software\ApplicationName.</summary>
Public Class RegistryEditor
    Private ReadOnly KeyPath As String

    Public Sub New(ByVal ApplicationName As String)
        ' ApplicationName is joined as given, so any backslashes in it lead to a deeper subkey.
        KeyPath = "Software\" & ApplicationName
    End Sub

    ''' <summary>Returns "" when the value is absent.</summary>
    Public Function GetKey(ByVal Name As String) As String
        Using Key As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyPath)
            ' OpenSubKey returns Nothing for a missing key. Reading then creates nothing and gives
            ' "".
            If Key Is Nothing Then Return ""
            Return Conversion.ToText(Key.GetValue(Name, ""))
        End Using
    End Function

    Public Sub SetKey(ByVal Name As String, ByVal Value As String)
        ' CreateSubKey opens the key for writing and creates it first if it is absent.
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyPath)
            Key.SetValue(Name, Conversion.ToText(Value))
        End Using
    End Sub
End Class
