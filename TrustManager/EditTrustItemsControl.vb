''' <summary>
''' A user control that loads a trust's items and gifts into two grids, shows per-client totals and
''' outstanding amounts, and writes edits back through the data adapters kept from loading. BindData
''' must be called first. It loads both tables through BindItems, then the trust's clients through
''' BindTrust, which shows or hides the second client's columns. It then shows each client's
''' remaining yearly gift allowance and wires the text-change handlers. Totals are recomputed by
''' SumItems and SumGifts when a value is typed or a row is deleted, and any tracked edit clears
''' IsSaved, which loading and a successful Save set back to True.
''' </summary>
Public Class EditTrustItemsControl

    ''' <summary>
    ''' Set by BindData and stamped into new rows by Save when their TrustID converts to zero.
    ''' </summary>
    Public TrustID As Integer
    ''' <summary>
    ''' Reset and reloaded by BindTrust, so values assigned from outside are overwritten; Nothing
    ''' when the trust has no such client or the person row could not be loaded.
    ''' </summary>
    Public Client1 As DataRow = Nothing
    Public Client2 As DataRow = Nothing

    ''' <summary>
    ''' Filled together with their adapters by LoadTrustItems and LoadTrustGifts; both tables are
    ''' read through the columns ItemValueForPerson1 and ItemValueForPerson2, one per client.
    ''' </summary>
    Private Items, Gifts As DataTable
    Private GiftsAdapter, ItemsAdapter As OleDb.OleDbDataAdapter
    Public Property IsSaved() As Boolean

    Public Event PrintItems()

    ''' <summary>
    ''' Count of clients BindTrust actually loaded, from 0 to 2.
    ''' </summary>
    Public NumberOfClients As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Order matters: the tables must exist before SumItems and SumGifts run, and BindTrust must
    ''' run before the allowance message so that Client1 and Client2 are current.
    ''' </summary>
    Public Sub BindData(ByVal TrustID As Integer)
        Me.TrustID = TrustID

        Try
            BindItems()
            BindTrust()

            'Calculate how much money each client has  left to contribute to the trust
            'for this gifting year, and display it
            Dim GiftLimit = SydaRa.Conversion.ToDouble(TrustsDB.Global.Settings.GetSetting(TrustsDB.Global.SettingType.DefaultGiftAmount, ""))
            ' A limit of zero or less skips the message, and LblGiftMsg keeps whatever text it
            ' had.
            If GiftLimit > 0 Then
                Try
                    [Global].Database.OpenConnection()

                    Dim msgString As New SydaRa.Text.StringBuilder(vbNewLine, 100, True)
                    If Not Client1 Is Nothing Then
                        Dim TotalGiftsMade = TrustsDB.TrustDB.GetTotalGiftsMadeByPersonThisYear([Global].Database, SydaRa.Conversion.ToInteger(Client1("PersonID")), Date.Now)
                        ' Example: a limit of 14000 with 9000 already given leaves 5000, shown as
                        ' "$5,000.00"; 14000 or more given leaves zero or less, which selects the
                        ' limit-reached text.
                        Dim LeftToContribute = GiftLimit - TotalGiftsMade
                        If LeftToContribute > 0 Then
                            msgString.Append(TrustsDB.PersonDB.ParsePersonName(Client1) + " may contribute another " + LeftToContribute.ToString("$#,##0.00") + " before reaching the maximum one-year allowance")
                        Else
                            msgString.Append(TrustsDB.PersonDB.ParsePersonName(Client1) + " has already reached the contribution limit for this year to date")
                        End If
                    End If


                    If Not Client2 Is Nothing Then
                        Dim TotalGiftsMade = TrustsDB.TrustDB.GetTotalGiftsMadeByPersonThisYear([Global].Database, SydaRa.Conversion.ToInteger(Client2("PersonID")), Date.Now)
                        Dim LeftToContribute = GiftLimit - TotalGiftsMade
                        If LeftToContribute > 0 Then
                            msgString.Append(TrustsDB.PersonDB.ParsePersonName(Client2) + " may contribute another " + LeftToContribute.ToString("$#,##0.00") + " before reaching the maximum one-year allowance")
                        Else
                            msgString.Append(TrustsDB.PersonDB.ParsePersonName(Client2) + " has already reached the contribution limit for this year to date")
                        End If
                    End If

                    Me.LblGiftMsg.Text = msgString.ToString
                Catch ex As Exception
                    ' A failure here is only traced, so the form still binds and totals without
                    ' the message; Finally closes the connection either way.
                    Trace.WriteLine("The gift amounts could not calculated on the EditTrustItemsControl: " + ex.ToString, "error")
                Finally
                    [Global].Database.CloseConnection()
                End Try
            End If


            ' Value columns recompute totals as their text changes, and every editable column also
            ' marks the control unsaved through OnModified.
            AddHandler ColItemValue1.TextBox.TextChanged, AddressOf OnItemValueChanged
            AddHandler ColItemValue2.TextBox.TextChanged, AddressOf OnItemValueChanged

            AddHandler ColGiftValue1.TextBox.TextChanged, AddressOf OnGift1ValueChanged
            AddHandler ColGiftValue2.TextBox.TextChanged, AddressOf OnGift2ValueChanged

            AddHandler ColItemValue1.TextBox.TextChanged, AddressOf OnModified
            AddHandler ColItemValue2.TextBox.TextChanged, AddressOf OnModified

            AddHandler ColGiftValue1.TextBox.TextChanged, AddressOf OnModified
            AddHandler ColGiftValue2.TextBox.TextChanged, AddressOf OnModified

            AddHandler ColItemDesc.TextBox.TextChanged, AddressOf OnModified
            AddHandler ColGiftDesc.TextBox.TextChanged, AddressOf OnModified

            ' Fill the total and outstanding labels for the freshly loaded rows before any edit
            ' happens.
            SumItems()
            SumGifts()


        Catch ex As Exception
            MessageBox.ShowMessage("There was a problem binding the items for this trust", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the trust row, loads each client whose ID is non-zero, and then widens or narrows the
    ''' grid layout to suit one or two clients.
    ''' </summary>
    Private Sub BindTrust()
        NumberOfClients = 0
        Client1 = Nothing
        Client2 = Nothing

        Try
            [Global].Database.OpenConnection()

            ' Rows(0) throws when the trust is not found; the outer Catch shows a warning and the
            ' clients stay Nothing.
            Dim Trust = TrustsDB.TrustDB.GetTrust([Global].Database, TrustID, True).Rows(0)
            Dim PersonID1 As Integer = SydaRa.Conversion.ToInteger(Trust("ClientID1"))
            Dim PersonID2 As Integer = SydaRa.Conversion.ToInteger(Trust("ClientID2"))

            If PersonID1 <> 0 Then
                Try
                    ' A failed person lookup is swallowed so that the other client can still load.
                    Client1 = TrustsDB.PersonDB.GetPeople([Global].Database, PersonID1, False, True, True).Rows(0)
                Catch ex As Exception
                    'this is ok
                End Try
            End If
            If PersonID2 <> 0 Then
                Try
                    Client2 = TrustsDB.PersonDB.GetPeople([Global].Database, PersonID2, False, True, True).Rows(0)
                Catch ex As Exception
                    'ok
                End Try
            End If

            If Not Client1 Is Nothing Then
                NumberOfClients += 1
                ColGiftValue1.HeaderText = TrustsDB.PersonDB.ParsePersonInitials(Client1, True)
                Me.ColItemValue1.HeaderText = Me.ColGiftValue1.HeaderText
            End If
            If Not Client2 Is Nothing Then
                NumberOfClients += 1
                ColGiftValue2.HeaderText = TrustsDB.PersonDB.ParsePersonInitials(Client2, True)
                ColItemValue2.HeaderText = ColGiftValue2.HeaderText

                ' A width of zero marks the second-client columns as hidden, so the space is taken
                ' from the description columns only once and repeated binds don't shrink them
                ' again. Example: with value columns 80 wide, each description loses 80 and the
                ' first total labels move left by the second labels' width.
                If ColGiftValue2.Width = 0 Then
                    'adjust the field widths to accomodate the second column
                    ColGiftValue2.Width = ColGiftValue1.Width
                    ColItemValue2.Width = ColItemValue1.Width
                    ColGiftDesc.Width -= ColGiftValue2.Width
                    ColItemDesc.Width -= ColItemValue2.Width
                    LblTotalItems1.Left -= LblTotalItems2.Width
                    LblTotalGifts1.Left -= LblTotalGifts2.Width
                    LblTotalOutstanding1.Left -= LblTotalOutstanding2.Width
                    LblTotalOutstanding2.Visible = True
                    LblTotalGifts2.Visible = True
                    LblTotalItems2.Visible = True
                End If
            Else
                ' Reverses the widening above, giving the space back to the descriptions and
                ' hiding the second client's totals when the trust now has only one client.
                If ColGiftValue2.Width <> 0 Then
                    ColGiftDesc.Width += ColGiftValue2.Width
                    ColItemDesc.Width += ColItemValue2.Width
                    LblTotalItems1.Left += LblTotalItems2.Width
                    LblTotalGifts1.Left += LblTotalGifts2.Width
                    LblTotalOutstanding1.Left += LblTotalOutstanding2.Width

                    ColGiftValue2.Width = 0
                    ColGiftValue2.HeaderText = ""
                    ColItemValue2.Width = 0
                    ColItemValue2.HeaderText = ""
                    LblTotalOutstanding2.Visible = False
                    LblTotalGifts2.Visible = False
                    LblTotalItems2.Visible = False
                End If
            End If

        Catch ex As Exception
            MessageBox.ShowMessage("Some items in your Trust could not be bound, and this form may not behave correctly", MessageBox.Buttons.Yes, Nothing)
        Finally
            [Global].Database.CloseConnection()
        End Try

    End Sub

    Private Sub OnModified(ByVal Obj As Object, ByVal E As EventArgs)
        Me.IsSaved = False
    End Sub

#Region " Items "

    ''' <summary>
    ''' Outstanding is items minus gifts for each client; for example, items of 1000 and gifts of
    ''' 250 show "$750.00".
    ''' </summary>
    Private Sub SumItems()
        Dim ItemsTotal1, ItemsTotal2 As Double

        TotalItems(ItemsTotal1, ItemsTotal2)
        LblTotalItems1.Text = ItemsTotal1.ToString("$#,##0.00")
        LblTotalItems2.Text = ItemsTotal2.ToString("$#,##0.00")

        Dim Gifts1, Gifts2 As Double

        TotalGifts(Gifts1, Gifts2)


        LblTotalOutstanding1.Text = (ItemsTotal1 - Gifts1).ToString("$#,##0.00")
        LblTotalOutstanding2.Text = (ItemsTotal2 - Gifts2).ToString("$#,##0.00")
    End Sub

    Private Sub OnItemValueChanged(ByVal Obj As Object, ByVal E As EventArgs)
        SumItems()
    End Sub

#End Region

#Region " Gifts "

    Private Sub OnGift1ValueChanged(ByVal Obj As Object, ByVal E As EventArgs)
        SumGifts()
    End Sub

    Private Sub OnGift2ValueChanged(ByVal Obj As Object, ByVal E As EventArgs)
        SumGifts()
    End Sub

    ''' <summary>
    ''' Raised by the Items table's RowDeleted event, which the TextChanged handlers don't cover, so
    ''' it also clears IsSaved itself.
    ''' </summary>
    Private Sub OnItemDeleted(ByVal Obj As Object, ByVal E As DataRowChangeEventArgs)
        SumItems()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Mirrors SumItems, and both refresh the outstanding labels so that they agree whichever table
    ''' changed.
    ''' </summary>
    Private Sub SumGifts()
        Dim Total1, Total2 As Double

        TotalGifts(Total1, Total2)

        LblTotalGifts1.Text = Total1.ToString("$#,##0.00")
        LblTotalGifts2.Text = Total2.ToString("$#,##0.00")


        'Update the outstanding text
        Dim Item1, Item2 As Double
        TotalItems(Item1, Item2)
        LblTotalOutstanding1.Text = (Item1 - Total1).ToString("$#,##0.00")
        LblTotalOutstanding2.Text = (Item2 - Total2).ToString("$#,##0.00")
    End Sub

    Private Sub OnGiftDeleted(ByVal Obj As Object, ByVal E As DataRowChangeEventArgs)
        SumGifts()
        IsSaved = False
    End Sub

    ''' <summary>
    ''' Adds into the ByRef arguments, so callers pass locals that start at zero. Deleted rows are
    ''' skipped because reading their current values throws.
    ''' </summary>
    Private Sub TotalItems(ByRef Total1 As Double, ByRef Total2 As Double)
        Try
            For Each Row As DataRow In Items.Rows
                If Row.RowState <> DataRowState.Deleted Then
                    Total1 += SydaRa.Conversion.ToDouble(Row("ItemValueForPerson1"))
                    Total2 += SydaRa.Conversion.ToDouble(Row("ItemValueForPerson2"))
                End If
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("There was an error calculating the item total", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub TotalGifts(ByRef Gift1 As Double, ByRef Gift2 As Double)
        Try
            For Each Row As DataRow In Gifts.Rows
                If Row.RowState <> DataRowState.Deleted Then
                    Gift1 += SydaRa.Conversion.ToDouble(Row("ItemValueForPerson1"))
                    Gift2 += SydaRa.Conversion.ToDouble(Row("ItemValueForPerson2"))
                End If
            Next
        Catch ex As Exception
            MessageBox.ShowMessage("There was an error calculating the gifts total", MessageBox.Buttons.Yes, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the adapters in fields so that Save can later push changes back through them.
    ''' </summary>
    Private Sub BindItems()
        Try
            [Global].Database.OpenConnection()

            'load the items in the TRUST
            TrustsDB.TrustDB.LoadTrustItems([Global].Database, TrustID, Items, ItemsAdapter)
            TrustsDB.TrustDB.LoadTrustGifts([Global].Database, TrustID, Gifts, GiftsAdapter)

            Dim Trust = TrustsDB.TrustDB.GetTrust([Global].Database, TrustID, True).Rows(0)

        Finally
            ' The connection is closed even if loading fails; the exception then reaches
            ' BindData's handler before any grid is bound.
            [Global].Database.CloseConnection()
        End Try

        Try
            ' These handlers catch deletions made in the grid, which the column TextChanged
            ' handlers don't see.
            AddHandler Items.RowDeleted, AddressOf OnItemDeleted
            AddHandler Gifts.RowDeleted, AddressOf OnGiftDeleted

            DGItems.DataSource = Items
            DGGifts.DataSource = Gifts
            ' A fresh load counts as saved, and edits made after it clear the flag again.
            IsSaved = True
        Catch ex As Exception
            MessageBox.ShowMessage("There was an error binding the information", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Fills in missing keys and dates on new rows and converts value cells to Double before the
    ''' adapters write both tables. It returns IsSaved.
    ''' </summary>
    Public Function Save() As Boolean

        For Each Row As DataRow In Items.Rows
            If Row.RowState = DataRowState.Added Then
                If SydaRa.Conversion.ToInteger(Row("TrustID")) = 0 Then Row("TrustID") = TrustID
                ' A WhenCreated that converts to Nothing, the default Date, is treated as unset
                ' and stamped with the current time.
                If SydaRa.Conversion.ToDate(Row("WhenCreated")) = Nothing Then Row("WhenCreated") = Date.Now
                Trace.Write(Row("ItemValueForPerson1"))
            End If
            If Row.RowState <> DataRowState.Deleted Then
                ' Stores each value as a Double, so the adapter writes a number instead of
                ' whatever the grid cell held.
                Row("ItemValueForPerson1") = SydaRa.Conversion.ToDouble(Row("ItemValueForPerson1"))
                Row("ItemValueForPerson2") = SydaRa.Conversion.ToDouble(Row("ItemValueForPerson2"))
            End If
        Next

        For Each Row As DataRow In Gifts.Rows
            If Row.RowState = DataRowState.Added Then
                If SydaRa.Conversion.ToInteger(Row("TrustID")) = 0 Then Row("TrustID") = TrustID
                If SydaRa.Conversion.ToDate(Row("WhenCreated")) = Nothing Then Row("WhenCreated") = Date.Now
            End If
            If Row.RowState <> DataRowState.Deleted Then
                Row("ItemValueForPerson1") = SydaRa.Conversion.ToDouble(Row("ItemValueForPerson1"))
                Row("ItemValueForPerson2") = SydaRa.Conversion.ToDouble(Row("ItemValueForPerson2"))
            End If
        Next

        Try
            ' Items are written before gifts; if the gifts update fails, the items already written
            ' stay in the database, yet IsSaved becomes False.
            ItemsAdapter.Update(Items)
            GiftsAdapter.Update(Gifts)
            IsSaved = True
        Catch ex As Exception
            MessageBox.ShowMessage("Your trust items could not be saved: " & ex.Message, MessageBox.Buttons.Yes, ex)
            IsSaved = False
        End Try


        Return IsSaved
    End Function

    Private Sub BtnPrintTransactions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrintTransactions.Click
        ' The control only raises the event, and any printing is left to whatever handles
        ' PrintItems.
        RaiseEvent PrintItems()
    End Sub
End Class
