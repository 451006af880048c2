' Stand-in for the Windows installer, which is not here. It does the installer's part and no
' more: it runs Trust Manager's custom action, BackupDatabaseInstaller, with its name parameter
' set to the install folder named on its command line.
Imports System.Configuration.Install

Module WindowsInstaller

    Sub Main(ByVal Args() As String)
        Dim CustomAction As New TrustManager.BackupDatabaseInstaller
        CustomAction.Context = New InstallContext
        CustomAction.Context.Parameters("name") = Args(0)
        CustomAction.Install(New Hashtable)
    End Sub

End Module
