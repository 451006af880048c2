' Fills a client list view from a DataTable that a subclass supplies, one item per row.
' BindListView rebuilds the columns from CreateColumns through TrustView's shared BindColumns,
' which also empties the list. On a first load it sets an ascending sort on the default column. It
' then walks the table's default view, raising ItemBound before BindItem fills each new item.
' UpdateClient reruns GetData and matches the PersonID column against each item's Tag, so every
' BindItem must store the PersonID there as an integer.
Imports System.Data
Imports SydaRa.DB
Imports SydaRa.Conversion


Namespace ClientView
    Public MustInherit Class BaseListViewBinding

        ''' <summary>
        ''' Raised once per row before it is bound, with a 1-based position and the table's row
        ''' count; for three rows it gives (1,3), (2,3) and (3,3).
        ''' </summary>
        Event ItemBound(ByVal CurrentItem As Integer, ByVal MaxItems As Integer)

        ''' <summary>
        ''' Receives the callers' argument array unchanged; a Nothing result leaves BindListView
        ''' with an empty list.
        ''' </summary>
        Protected MustOverride Function GetData(ByRef DB As MSAccess, ByVal Args() As Object) As DataTable
        ''' <summary>
        ''' Must return ListViewColumn objects in display order; position i becomes column i and
        ''' LV.ColumnTypes(i).
        ''' </summary>
        Protected MustOverride Function CreateColumns() As ArrayList

        ''' <summary>
        ''' The client lists' columns. Their order fixes the order of the sub-items that BindItem adds.
        ''' </summary>
        Protected Shared Function ClientColumns() As System.Collections.ArrayList

            Dim alRet As New System.Collections.ArrayList

            ' The first entry is shown as the item's own Text, and the other seven as its
            ' sub-items.
            alRet.Add(New ListViewColumn("Last Name", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 100))
            alRet.Add(New ListViewColumn("First Name", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 90))
            alRet.Add(New ListViewColumn("Email", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 130))
            alRet.Add(New ListViewColumn("Day Phone", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 80))
            alRet.Add(New ListViewColumn("Night Phone", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 80))
            alRet.Add(New ListViewColumn("Mobile", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 80))
            alRet.Add(New ListViewColumn("Fax", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 80))
            alRet.Add(New ListViewColumn("File Ref", SydaRa.Forms.Controls.ListView.ColumnType.dbtString, 70))

            Return alRet

        End Function
        ''' <summary>
        ''' Gets an empty item, or in UpdateClient one cleared of text and sub-items, and must set
        ''' Text, add sub-items in column order and put the PersonID in Tag.
        ''' </summary>
        Protected MustOverride Sub BindItem(ByRef DB As MSAccess, ByVal DR As DataRowView, ByRef LI As ListViewItem)

        Sub BindListView(ByRef DB As MSAccess, ByVal DataSearchArgs() As Object, ByVal LV As TrustManager.BaseListView, ByVal IsRefresh As Boolean, ByVal DefaultColumnSortIndex As Integer)

            Dim Cols As New ArrayList

            ' The ArrayList created above is discarded here.
            Cols = CreateColumns()

            ' BindColumns clears the items and the columns, so a refresh also reloads every row.
            BindColumns(LV, Cols)

            ' On a refresh LV.ColumnSorts is not touched.
            If Not IsRefresh Then
                LV.ColumnSorts(DefaultColumnSortIndex) = SortOrder.Ascending
                LV.Sort(DefaultColumnSortIndex)
            End If

            Try

                Cursor.Current = Cursors.WaitCursor
                ' The list does not repaint while items are added. Finally lets it again after an
                ' error and when GetData returns Nothing. (Hiding it instead loses the column
                ' headers under Mono once the columns have been rebuilt.)
                LV.BeginUpdate()
                Dim DT As DataTable = Me.GetData(DB, DataSearchArgs)
                ' Exit Sub inside the Try still runs Finally, so the cursor is reset and EndUpdate
                ' is called.
                If DT Is Nothing Then
                    Exit Sub
                End If
                Dim Count As Integer = 0
                For Each DRV As DataRowView In DT.DefaultView
                    Count += 1
                    Me.SetItemBound(Count, DT.Rows.Count)
                    ' Lets ItemBound handlers repaint and keeps the window responsive, so user
                    ' input can run partway through the load.
                    Application.DoEvents()
                    Dim LI As New ListViewItem
                    Me.BindItem(DB, DRV, LI)
                    LV.Items.Add(LI)
                Next

            Catch e As Exception
                ' Any exception ends the loop; the items already added stay in the list.
                MessageBox.ShowMessage("The system could not load your clients", MessageBox.Buttons.Yes, e)
            Finally
                Cursor.Current = Cursors.Default
                LV.EndUpdate()
            End Try
        End Sub



        ''' <summary>
        ''' DatabindingArgs should be the ones the list was loaded with, so a client that no longer
        ''' matches them is removed.
        ''' </summary>
        Sub UpdateClient(ByRef DB As MSAccess, ByVal LV As TrustManager.BaseListView, ByVal ClientID As Integer, ByVal DatabindingArgs() As Object)

            Dim DT As DataTable = GetData(DB, DatabindingArgs)


            Dim IsInDB As Boolean = False
            Dim ChangedRow As DataRowView = Nothing
            ' The first row whose PersonID equals ClientID wins.
            For Each DV As DataRowView In DT.DefaultView
                If ToInteger(DV("PersonID")) = ClientID Then
                    IsInDB = True
                    ChangedRow = DV
                    Exit For
                End If
            Next

            Dim IsInLV As Boolean = False
            Dim UpdatingLI As ListViewItem
            For Each LI As ListViewItem In LV.Items
                If ToInteger(LI.Tag) = ClientID Then
                    IsInLV = True
                    UpdatingLI = LI
                    Exit For
                End If
            Next

            ' In both places the item is rebound; only in the data, a new item is appended and
            ' scrolled into view; only in the list, it is removed. In neither, nothing changes.
            If IsInDB Then 'must add/update item
                If Not IsInLV Then
                    UpdatingLI = New ListViewItem
                End If

                If IsInDB Then
                    ' BindItem only adds sub-items, so they are cleared first to stop the columns
                    ' doubling up.
                    UpdatingLI.SubItems.Clear()
                    UpdatingLI.Text = ""
                    Me.BindItem(DB, ChangedRow, UpdatingLI)
                End If

                If Not IsInLV Then
                    LV.Items.Add(UpdatingLI)
                    UpdatingLI.EnsureVisible()
                End If
            ElseIf IsInLV Then
                LV.Items.Remove(UpdatingLI)
            End If

        End Sub



        ''' <summary>
        ''' Uses the TrustView builder so client and trust lists set up columns the same way.
        ''' </summary>
        Protected Sub BindColumns(ByRef LV As BaseListView, ByVal Cols As ArrayList)
            TrustView.BaseListViewBinding.BindColumns(LV, Cols)
        End Sub


        ''' <summary>
        ''' An event can only be raised by its declaring class, so subclasses raise ItemBound
        ''' through this method.
        ''' </summary>
        Protected Sub SetItemBound(ByVal CurrentCount As Integer, ByVal MaxCount As Integer)
            RaiseEvent ItemBound(CurrentCount, MaxCount)
        End Sub


    End Class

End Namespace
