' Fills a trust list view from a subclass's DataTable and keeps single rows current, following the
' same steps as the client binding. BindListView rebuilds the columns and sets the default sort on
' a first load. It then binds one item per row of the default view, raising ItemBound before each
' one. UpdateTrust finds the row and the item for one TrustID, and then rebinds, appends or
' removes that item. BindColumns is shared and also serves the client lists, and every item's Tag
' must hold a TrustDB.TrustInfo.
Imports System.Data
Imports SydaRa.DB
Imports SydaRa.Conversion


Namespace TrustView


    Public MustInherit Class BaseListViewBinding

        ''' <summary>
        ''' Raised before each row is bound, with its 1-based position and the table's row count.
        ''' </summary>
        Event ItemBound(ByVal CurrentItem As Integer, ByVal MaxItems As Integer)

        Protected MustOverride Function GetData(ByRef DB As MSAccess, ByVal Args() As Object) As DataTable
        Protected MustOverride Function CreateColumns() As ArrayList
        ''' <summary>
        ''' Must set Tag to a TrustDB.TrustInfo, because UpdateTrust casts every item's Tag to that
        ''' type.
        ''' </summary>
        Protected MustOverride Sub BindItem(ByRef DB As MSAccess, ByVal DR As DataRowView, ByRef LI As ListViewItem)

        ''' <summary>
        ''' The String() arguments reach GetData's Object() parameter through array covariance.
        ''' </summary>
        Sub BindListView(ByRef DB As MSAccess, ByVal DataSearchArgs() As String, ByVal LV As TrustManager.BaseListView, ByVal IsRefresh As Boolean, ByVal DefaultColumnSortIndex As Integer)

            Dim Cols As New ArrayList

            Cols = CreateColumns()

            BindColumns(LV, Cols)

            ' A refresh leaves LV.ColumnSorts as the user left it.
            If Not IsRefresh Then
                LV.ColumnSorts(DefaultColumnSortIndex) = SortOrder.Ascending
                LV.Sort(DefaultColumnSortIndex)
            End If

            Try

                Cursor.Current = Cursors.WaitCursor
                ' Not repainted during the load. Finally lets it again after an error or a Nothing
                ' result. (Hiding it instead loses the column headers under Mono.)
                LV.BeginUpdate()
                Dim DT As DataTable = Me.GetData(DB, DataSearchArgs)
                ' Returning here still runs Finally, which resets the cursor and ends the update.
                If DT Is Nothing Then
                    Exit Sub
                End If
                Dim Count As Integer = 0
                For Each DRV As DataRowView In DT.DefaultView
                    Count += 1
                    Me.SetItemBound(Count, DT.Rows.Count)
                    ' Lets ItemBound handlers paint progress during a long load.
                    Application.DoEvents()
                    Dim LI As New ListViewItem
                    Me.BindItem(DB, DRV, LI)
                    LV.Items.Add(LI)
                Next

            Catch e As Exception
                MessageBox.ShowMessage("The system could not load your Trusts", MessageBox.Buttons.Yes, e)
            Finally
                Cursor.Current = Cursors.Default
                LV.EndUpdate()
            End Try
        End Sub


        Sub UpdateTrust(ByRef DB As MSAccess, ByVal LV As TrustManager.BaseListView, ByVal TrustID As Integer, ByVal DatabindingArgs() As Object)


            Dim DT As DataTable = GetData(DB, DatabindingArgs)
            If DT Is Nothing Then DT = New DataTable ' Nothing means no rows, as in BindListView


            Dim IsInDB As Boolean = False
            Dim ChangedRow As DataRowView = Nothing
            For Each DV As DataRowView In DT.DefaultView
                If ToInteger(DV("TrustID")) = TrustID Then
                    IsInDB = True
                    ChangedRow = DV
                    Exit For
                End If
            Next

            Dim IsInLV As Boolean = False
            Dim UpdatingLI As ListViewItem
            For Each LI As ListViewItem In LV.Items
                ' An item whose Tag is not a TrustInfo throws here, and a Nothing Tag does too,
                ' because .TrustID is then read on Nothing.
                If CType(LI.Tag, TrustsDB.TrustDB.TrustInfo).TrustID = TrustID Then
                    IsInLV = True
                    UpdatingLI = LI
                    Exit For
                End If
            Next

            ' In both places the item is rebound in place; only in the data, a new item is added
            ' and scrolled into view; only in the list, it is removed.
            If IsInDB Then 'must add/update item
                If Not IsInLV Then
                    UpdatingLI = New ListViewItem
                End If

                If IsInDB Then
                    ' Clears the old sub-items because BindItem appends its own.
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
        ''' Clears the items before the columns. Column i takes its header text and width from
        ''' Cols(i) and its type into LV.ColumnTypes(i), so ClientColumns' eight entries give
        ''' columns 0 to 7.
        ''' </summary>
        Protected Friend Shared Sub BindColumns(ByRef LV As BaseListView, ByVal Cols As ArrayList)

            LV.Items.Clear()
            LV.Columns.Clear()
            Dim i As Integer
            For i = 0 To Cols.Count - 1
                ' Every element must be a ListViewColumn, or this assignment throws.
                Dim C As ListViewColumn = Cols(i)
                LV.ColumnTypes(i) = C.ColumnType
                Dim CH As New ColumnHeader
                With CH
                    .Text = C.Name
                    .Width = C.Width
                End With
                LV.Columns.Add(CH)
            Next
        End Sub


        ''' <summary>
        ''' Lets subclasses raise ItemBound, which only this class can raise directly.
        ''' </summary>
        Protected Sub SetItemBound(ByVal CurrentCount As Integer, ByVal MaxCount As Integer)
            RaiseEvent ItemBound(CurrentCount, MaxCount)
        End Sub

    End Class

End Namespace
