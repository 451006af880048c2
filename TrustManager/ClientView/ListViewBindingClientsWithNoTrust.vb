' Lists the clients that PersonDB.GetClientsWithNoTrusts returns, in the shared client columns,
' with each item's Tag holding the PersonID.
Imports SydaRa.DB
Imports SydaRa.Conversion
Imports System.Data

Namespace ClientView
    Public Class ListViewBindingClientsWithNoTrust
        Inherits BaseListViewBinding

        ''' <summary>
        ''' The sub-items follow ClientColumns' order, and the integer PersonID in Tag is what
        ''' UpdateClient compares.
        ''' </summary>
        Protected Overrides Sub BindItem(ByRef DB As SydaRa.DB.MSAccess, ByVal DR As System.Data.DataRowView, ByRef LI As System.Windows.Forms.ListViewItem)
            With LI
                .Text = ToText(DR("LastName"))
                .SubItems.Add(ToText(DR("FirstName")))
                .SubItems.Add(ToText(DR("Email")))
                .SubItems.Add(ToText(DR("PhoneDay")))
                .SubItems.Add(ToText(DR("PhoneNight")))
                .SubItems.Add(ToText(DR("Mobile")))
                .SubItems.Add(ToText(DR("Fax")))
                .SubItems.Add(ToText(DR("FileRef")))
                .Tag = ToInteger(DR("PersonID"))
            End With
        End Sub

        Protected Overrides Function CreateColumns() As System.Collections.ArrayList
            Return ClientColumns()
        End Function

        ''' <summary>
        ''' DB and Args are not used; the query reads [Global].Database.
        ''' </summary>
        Protected Overrides Function GetData(ByRef DB As SydaRa.DB.MSAccess, ByVal Args() As Object) As System.Data.DataTable

            Return TrustsDB.PersonDB.GetClientsWithNoTrusts([Global].Database)

        End Function
    End Class
End Namespace
