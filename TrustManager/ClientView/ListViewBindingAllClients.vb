' Lists the people returned by PersonDB.GetRecentPeople under the shared client columns, with one
' item per person and the PersonID kept in Tag.
Imports SydaRa.DB
Imports SydaRa.Conversion
Imports System.Data

Namespace ClientView
    Public Class ListViewBindingAllClients
        Inherits BaseListViewBinding

        ''' <summary>
        ''' The order of Text and the sub-items must match ClientColumns. UpdateClient matches the
        ''' integer in Tag.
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
        ''' DB and Args are ignored, and the query runs on [Global].Database.
        ''' </summary>
        Protected Overrides Function GetData(ByRef DB As SydaRa.DB.MSAccess, ByVal Args() As Object) As System.Data.DataTable

            Return TrustsDB.PersonDB.GetRecentPeople([Global].Database)

        End Function
    End Class
End Namespace
