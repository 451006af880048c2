' Fills a list view with one row for each trust returned by TrustDB.GetRecentTrusts. For each row,
' BindItem looks up as many as two clients by ID to build the client description. It then formats
' the advance and gift totals, shows the next task date and its text, and colours rows whose task
' is due or near. Sub-items are added in the same order as the columns from CreateColumns. The
' item's Tag keeps a TrustInfo holding the trust and calendar IDs.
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


    Public Class ListViewBindingAllTrusts
        Inherits BaseListViewBinding

        Protected Overrides Function GetData(ByRef DB As SydaRa.DB.MSAccess, ByVal Args() As Object) As System.Data.DataTable

            ' Get all '

            Return TrustDB.GetRecentTrusts(DB)

        End Function

        Protected Overrides Sub BindItem(ByRef DB As SydaRa.DB.MSAccess, ByVal DR As System.Data.DataRowView, ByRef LI As System.Windows.Forms.ListViewItem)

            Dim Trust As New TrustDB.TrustInfo

            Dim Person As DataRow

            Trust.TrustID = ToInteger(DR("TrustID"))
            Trust.CalendarID = ToInteger(DR("CalendarID"))

            LI.Text = TrustDB.ParseTrustName(DR.Row, "Name")

            ' Get the dates and get the client names ..

            Try
                ' Client 1 '

                If ToInteger(DR("ClientID1")) > 0 Then
                    ' A client ID of zero or less means no client, so no lookup is made; only the
                    ' first person returned is read.
                    Dim dt As DataTable = PersonDB.GetPeople(Database, ToInteger(DR("ClientID1")), False, True, True)
                    If dt.Rows.Count() > 0 Then
                        Person = dt.Rows(0)
                        Trust.Client1FirstName = ToText((Person("FirstName")))
                        Trust.Client1LastName = ToText((Person("LastName")))
                    End If
                End If
                
                ' Client 2 '

                If ToInteger(DR("ClientID2")) > 0 Then
                    Dim dt As DataTable = PersonDB.GetPeople(Database, ToInteger(DR("ClientID2")), False, True, True)
                    If dt.Rows.Count() > 0 Then
                        Person = dt.Rows(0)
                        Trust.Client2FirstName = ToText((Person("FirstName")))
                        Trust.Client2LastName = ToText((Person("LastName")))
                    End If
                End If

                ' Add the description '
            Catch
            End Try

            ' Any failure in the lookups above is swallowed by the empty Catch, so the row still
            ' appears, with the names set before the failure and blanks after it.
            LI.SubItems.Add(Trust.ClientDescription)


            ' Shown with thousands separators and two decimals, so 1234.5 reads 1,234.50 under a
            ' culture that uses comma and point.
            LI.SubItems.Add(ToDouble(DR("TotalItemValue")).ToString("#,##0.00"))
            LI.SubItems.Add(ToDouble(DR("TotalGiftValue")).ToString("#,##0.00"))

            'Task columns '
            Dim dte As Date = ToDate(DR("NextTask"))
            ' Nothing here is the default Date; a missing task takes the Else branch, which still
            ' adds two blank sub-items so the later columns stay aligned.
            If dte <> Nothing Then
                LI.SubItems.Add(dte.ToString("d MMM yyyy"))
                LI.SubItems.Add(ToText(DR("TaskDesc")))
                ' A task due today or earlier is red. Otherwise a task within 14 days of the
                ' current moment, time included, is dark red: with now at 15:00 on day 1, a task
                ' at 09:00 on day 15 is dark red, while one at 16:00 on day 15 keeps the default
                ' colour.
                If dte.Date <= Date.Now.Date Then
                    LI.ForeColor = Color.Red
                ElseIf dte < DateAdd(DateInterval.Day, 14, Date.Now) Then
                    LI.ForeColor = Color.DarkRed
                End If
            Else
                LI.SubItems.Add("")
                LI.SubItems.Add("")
            End If

           
            LI.Tag = Trust

        End Sub


        Protected Overrides Function CreateColumns() As System.Collections.ArrayList

            Dim alRet As New System.Collections.ArrayList

            ' Column order must match BindItem: the item text is the trust name, followed by five
            ' sub-items.
            alRet.Add(New ListViewColumn("Trust", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 130))
            alRet.Add(New ListViewColumn("Client(s)", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 100))
            alRet.Add(New ListViewColumn("Advances", SydaRa.Forms.Controls.ListView.ColumnType.dbtNumber, 60))
            alRet.Add(New ListViewColumn("Giftings", SydaRa.Forms.Controls.ListView.ColumnType.dbtNumber, 60))
            alRet.Add(New ListViewColumn("Next Task", SydaRa.Forms.Controls.ListView.ColumnType.dbtDate, 80))
            alRet.Add(New ListViewColumn("Task Details", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 200))

            CreateColumns = alRet

        End Function

    End Class

End Namespace
