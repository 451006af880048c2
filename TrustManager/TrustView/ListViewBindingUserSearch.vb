Option Explicit On
Option Strict On

Imports SydaRa.Forms
Imports SydaRa.Forms.Controls
Imports SydaRa.Forms.BaseWindows
Imports SydaRa.Forms.BaseWindows.BaseSearchWindow
Imports SydaRa.Forms.Controls.ListView

Imports SydaRa.Conversion
Imports SydaRa.DB
Imports SydaRa.Utilities
Imports SydaRa.IO
Imports SydaRa.Configuration

Imports LicenseManager
Imports LicenseManager.Core
Imports TrustsDB
Imports MagicLibrary

Imports System.Windows
Imports System.Windows.Forms

Namespace TrustView


    ''' <summary>
    ''' Binds search results found by trust number and client name.
    ''' </summary>
    Public Class ListViewBindingUserSearch
        Inherits BaseListViewBinding

        ''' <summary>
        ''' Args holds the trust number, the name to search for and the exact-match flag, in that
        ''' order. With fewer than three elements this throws.
        ''' </summary>
        Protected Overrides Function GetData(ByRef DB As SydaRa.DB.MSAccess, ByVal Args() As Object) As System.Data.DataTable

            Dim TrustNumber As String
            Dim SearchFor As String
            Dim Exactly As Boolean

            ' Return a data table with all the trusts '

            TrustNumber = ToText(Args(0))
            SearchFor = ToText(Args(1))
            Exactly = ToBoolean(Args(2))

            Dim PersonID As String = ""

            ' Trimmed first so a name of only spaces counts as no name.
            SearchFor = Trim(SearchFor)
            TrustNumber = Trim(TrustNumber)

            If SearchFor <> "" Then
                ' Only do this if there is a Name to search on

                ' The trust is either a primary or secondary trust '

                PersonID = PersonDB.SearchPersonStr(Database, SearchFor, Exactly, True)

            End If

            ' A name that matches no person gives "", and so does no name. GetData then returns
            ' Nothing for the name only, and the trust search runs without a client filter.
            If PersonID = "" AndAlso SearchFor <> "" Then
                ' No matching person, so there is nothing to return '
            Else

                ' Now we have all the ID's, lets search. The trust number is the TrustID.

                Dim DT As System.Data.DataTable = TrustDB.SearchTrusts(Database, Exactly, "", PersonID)
                If TrustNumber <> "" Then DT.DefaultView.RowFilter = "TrustID=" & CStr(ToInteger(TrustNumber))
                Return DT

            End If

        End Function

        ''' <summary>
        ''' Names come straight from the search row's FirstName1/LastName1 columns, so no per-row
        ''' person lookup is made.
        ''' </summary>
        Protected Overrides Sub BindItem(ByRef DB As SydaRa.DB.MSAccess, ByVal DR As System.Data.DataRowView, ByRef LI As System.Windows.Forms.ListViewItem)

            LI.Text = ToText(DR("Name"))

            Dim Trust As New TrustDB.TrustInfo

            Trust.TrustID = ToInteger(DR("TrustID"))
            Trust.Client1FirstName = ToText(DR("FirstName1"))
            Trust.Client2FirstName = ToText(DR("FirstName2"))
            Trust.Client1LastName = ToText(DR("LastName1"))
            Trust.Client2LastName = ToText(DR("LastName2"))

            ' Only one sub-item is added, for the second of the two columns.
            LI.SubItems.Add(Trust.ClientDescription)

            LI.Tag = Trust

        End Sub

        Protected Overrides Function CreateColumns() As System.Collections.ArrayList

            Dim alRet As New System.Collections.ArrayList

            alRet.Add(New ListViewColumn("Trust", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 130))
            alRet.Add(New ListViewColumn("Client(s)", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 200))

            CreateColumns = alRet

        End Function
       
    End Class

End Namespace
