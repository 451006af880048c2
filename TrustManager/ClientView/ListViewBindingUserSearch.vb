Imports SydaRa.DB
Imports SydaRa.Conversion
Imports System.Data

Namespace ClientView
    ''' <summary>
    ''' Lists people matching a search. It reads the shared [Global].Database rather than the DB
    ''' passed in.
    ''' </summary>
    Public Class ListViewBindingUserSearch
        Inherits BaseListViewBinding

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
                ' Tag holds the integer PersonID that UpdateClient matches items on.
                .Tag = ToInteger(DR("PersonID"))
            End With
        End Sub

        Protected Overrides Function CreateColumns() As System.Collections.ArrayList
            Return ClientColumns()
        End Function

        Protected Overrides Function GetData(ByRef DB As SydaRa.DB.MSAccess, ByVal Args() As Object) As System.Data.DataTable
            ' Args needs at least two elements: Args(0) is the search text, trimmed here, and
            ' Args(1) says whether addresses are searched too. PersonDB searches names only, so
            ' that flag is read but changes nothing.
            Dim SearchText As String = Trim(ToText(Args(0)))
            Dim SearchAddress As Boolean = ToBoolean(Args(1))
            Dim DT As DataTable = TrustsDB.PersonDB.SearchPersonDT([Global].Database, SearchText, False)
            Return DT
        End Function
    End Class
End Namespace
