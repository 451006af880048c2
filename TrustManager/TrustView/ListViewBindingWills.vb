' Fills a list view with trusts from TrustDB.GetRecentTrusts, showing each trust's clients and the
' dates of its wishes, powers of attorney and last wills. BindItem reads as many as two clients by
' ID to build the client description. It then adds one formatted date per column, or a blank where
' the date is missing. Exactly six sub-items are always added, matching the seven columns from
' CreateColumns with the trust name as the item text. The item's Tag keeps a TrustInfo holding the
' trust and calendar IDs.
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

    Public Class ListViewBindingWills
        Inherits BaseListViewBinding

        Protected Overrides Function GetData(ByRef DB As SydaRa.DB.MSAccess, ByVal Args() As Object) As System.Data.DataTable

            ' Get all trusts with their wills info for now.

            Return TrustDB.GetRecentTrusts(DB)

        End Function

        Protected Overrides Sub BindItem(ByRef DB As SydaRa.DB.MSAccess, ByVal DR As System.Data.DataRowView, ByRef LI As System.Windows.Forms.ListViewItem)

            ' Lets the form handle pending window messages once for each bound row, so the form
            ' can repaint while a long list loads.
            Application.DoEvents()

            Dim Trust As New TrustDB.TrustInfo

            Dim Person As DataRow

            Trust.TrustID = ToInteger(DR("TrustID"))
            Trust.CalendarID = ToInteger(DR("CalendarID"))

            LI.Text = TrustDB.ParseTrustName(DR.Row, "Name")

            ' Get the dates and get the client names ..

            Try
                ' Client 1 '

                If ToInteger(DR("ClientID1")) > 0 Then
                    ' Clients with an ID of zero or less are skipped; of the people returned, only
                    ' the first row is read.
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

            ' A failed lookup is swallowed by the empty Catch, so the description uses only the
            ' names set before the failure.
            LI.SubItems.Add(Trust.ClientDescription)



            'Will columns '
            If ToDate(DR("WhenWillWishes")) <> Nothing Then
                ' Each date column adds either its date as day, short month and four-digit year (a
                ' single-digit day is not padded) or an empty string, so every column gets exactly
                ' one sub-item.
                LI.SubItems.Add(ToDate(DR("WhenWillWishes")).ToString("d MMM yyyy"))
            Else
                LI.SubItems.Add("")
            End If
            If ToDate(DR("WhenWillPowerOfAttorneyClient1")) <> Nothing Then
                LI.SubItems.Add(ToDate(DR("WhenWillPowerOfAttorneyClient1")).ToString("d MMM yyyy"))
            Else
                LI.SubItems.Add("")
            End If
            If ToDate(DR("WhenLastWillClient1")) <> Nothing Then
                LI.SubItems.Add(ToDate(DR("WhenLastWillClient1")).ToString("d MMM yyyy"))
            Else
                LI.SubItems.Add("")
            End If
            ' Client 2 dates are shown only when the trust has a second client; otherwise both
            ' columns get blanks, whatever dates the row holds.
            If ToInteger(DR("ClientID2")) > 0 Then
                If ToDate(DR("WhenWillPowerOfAttorneyClient2")) <> Nothing Then
                    LI.SubItems.Add(ToDate(DR("WhenWillPowerOfAttorneyClient2")).ToString("d MMM yyyy"))
                Else
                    LI.SubItems.Add("")
                End If
                If ToDate(DR("WhenLastWillClient2")) <> Nothing Then
                    LI.SubItems.Add(ToDate(DR("WhenLastWillClient2")).ToString("d MMM yyyy"))
                Else
                    LI.SubItems.Add("")
                End If
            Else
                LI.SubItems.Add("")
                LI.SubItems.Add("")
            End If
            ' The TrustInfo always carries TrustID and CalendarID; client names are set only when
            ' their lookups succeeded.
            LI.Tag = Trust

        End Sub

        Protected Overrides Function CreateColumns() As System.Collections.ArrayList

            Dim alRet As New System.Collections.ArrayList

            ' Column order must match BindItem: trust, clients, wishes, then the client 1 dates
            ' and the client 2 dates.
            alRet.Add(New ListViewColumn("Trust", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 130))
            alRet.Add(New ListViewColumn("Client(s)", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 100))
            alRet.Add(New ListViewColumn("Wishes", SydaRa.Forms.Controls.ListView.ColumnType.dbtDate, 80))
            alRet.Add(New ListViewColumn("Client 1 EPA", SydaRa.Forms.Controls.ListView.ColumnType.dbtDate, 100))
            alRet.Add(New ListViewColumn("Client 1 Will", SydaRa.Forms.Controls.ListView.ColumnType.dbtDate, 100))
            alRet.Add(New ListViewColumn("Client 2 EPA", SydaRa.Forms.Controls.ListView.ColumnType.dbtDate, 100))
            alRet.Add(New ListViewColumn("Client 2 Will", SydaRa.Forms.Controls.ListView.ColumnType.dbtDate, 100))


            CreateColumns = alRet

        End Function

    End Class

End Namespace
