' Lets the user either pick one of a trust's existing gifts from a list or record a new gift, and
' hands the chosen or new gift's ID back through SelectedGiftID once the form closes. On load, it
' reads the trust, its one or two clients, its gifts, the gift and advance totals and suggested
' next amounts, all within one open/close of the shared Database connection. The total left to
' gift (advances minus gifts) is kept in MaxGift, and creating a gift is blocked if it would go
' past that total. Per-client limits for the chosen date are re-read on OK and only give a warning
' that the user can override. In select mode, exactly one list row must be chosen; its Tag holds
' the gift ID.
Imports TrustsDB
Imports TrustManager.MainForm
Imports SydaRa


Public Class SelectGiftForm

    Inherits BaseForm

    '
    ' ID of trust that selected gift will belong to
    '
    Private TrustID As Integer

    ''' <summary>
    ''' Set only when a gift is selected or saved; closing through Cancel leaves it at its default
    ''' of zero.
    ''' </summary>
    Public SelectedGiftID As Integer

    ''' <summary>
    ''' Advances minus gifts for both clients together, worked out once at load; for example,
    ''' advances of 10,000 and 5,000 with gifts of 4,000 and 3,000 give 8,000.
    ''' </summary>
    Private MaxGift As Double

    Public Sub New(ByVal TrustID As Integer)
        MyBase.New()
        InitializeComponent()
        ' Kept for the Load handler and BtnOkay, which both query by this trust.
        Me.TrustID = TrustID
    End Sub 'New

    Private Sub SelectGiftForm_Load( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles MyBase.Load

        Dim dr As DataRow
        Dim dr2 As DataRow
        Dim dt As DataTable
        Dim nrow As DataRow
        Dim lvi As ListViewItem
        Dim LastGiftingAmount1 As Double
        Dim LastGiftingAmount2 As Double
        Dim Advances1 As Double
        Dim Advances2 As Double
        Dim Gifts1 As Double
        Dim Gifts2 As Double


        ' Load in trust data

        Dim row As DataRow

        ' set default gifting date
        DTPWhenCreated.Value = Date.Now.Date

        Try

            Database.OpenConnection()
            ' Takes the first row without checking; if no trust is found, this throws, the Finally
            ' still closes the connection, and the error leaves Load.
            row = TrustDB.GetTrust(Database, TrustID, True).Rows(0)

            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

            TrustDB.LoadTrustGifts(Database, TrustID, dt, da)
            dr = PersonDB.GetPeople(Database, Conversion.ToInteger(row.Item("ClientID1")), False, True, True).Rows(0)
            ' A ClientID2 of zero means a single-client trust, so dr2 stays Nothing; that later
            ' hides the second amount field and leaves out the second column.
            If Conversion.ToInteger(row.Item("ClientID2")) <> 0 Then
                dr2 = PersonDB.GetPeople(Database, Conversion.ToInteger(row.Item("ClientID2")), False, True, True).Rows(0)
            End If

            TrustDB.LoadTotalGiftValue(Database, TrustID, Gifts1, Gifts2, DateTime.MinValue, 0)
            TrustDB.LoadTotalItemValue(Database, TrustID, Advances1, Advances2, DateTime.MinValue, 0)
            ' The two amounts returned here are only used to pre-fill the amount boxes for the
            ' default date of today.
            TrustDB.LoadValuesForNextGifting( _
                Database, TrustID, DTPWhenCreated.Value, 0, LastGiftingAmount1, _
                0, LastGiftingAmount2, True, True)

        Finally
            Database.CloseConnection()
        End Try


        LblTrust.Text = TrustDB.ParseTrustName(row, "Name")

        ' set up table
        If dr2 IsNot Nothing Then
            ' The second client's column is added at run time after the fixed ones, and the
            ' description column is narrowed by 60 to make room; subitems below are added in the
            ' same column order.
            LstGifts.Columns.Add(PersonDB.ParsePersonInitials(dr2, True), 100, _
                                  HorizontalAlignment.Right)
            ColDesc.Width = ColDesc.Width - 60
            LblAmount2.Text = "Amount towards " & PersonDB.ParsePersonName(dr2)
        Else
            LblAmount2.Visible = False
            TxtAmount2.Visible = False
        End If
        ColClient1.Text = PersonDB.ParsePersonInitials(dr, True)
        LblAmount1.Text = "Amount towards " & PersonDB.ParsePersonName(dr)

        ' populate items

        For Each nrow In dt.Rows
            lvi = New ListViewItem(Conversion.ToDate(nrow.Item("WhenCreated")).ToString("d MMM yyyy"))
            ' The Tag carries the gift ID, which both BtnOkay and the double-click handler read
            ' back.
            lvi.Tag = Conversion.ToInteger(nrow.Item("TrustGiftID"))
            lvi.SubItems.Add(Conversion.ToText(nrow.Item("ItemDescription")))
            lvi.SubItems.Add(Conversion.ToDouble(nrow.Item("ItemValueForPerson1")).ToString("$#,##0.00"))

            If dr2 IsNot Nothing Then
                lvi.SubItems.Add(Conversion.ToDouble(nrow.Item("ItemValueForPerson2")).ToString("$#,##0.00"))
            End If

            LstGifts.Items.Add(lvi)
        Next

        LblTotalAdvances.Text = (Advances1 + Advances2).ToString("$#,##0.00")
        LblTotalGifts.Text = (Gifts1 + Gifts2).ToString("$#,##0.00")

        TxtAmount2.Text = LastGiftingAmount2.ToString
        TxtAmount1.Text = LastGiftingAmount1.ToString

        ' A new gift's two amounts together may not be more than this figure.
        MaxGift = (Advances1 + Advances2) - (Gifts1 + Gifts2)

    End Sub

    Private Sub RadCreate_CheckedChanged( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles RadCreate.CheckedChanged, RadSelect.CheckedChanged

        ' Both radio buttons share this handler, and BtnOkay picks create or select mode from
        ' PnlCreate.Visible.
        PnlCreate.Visible = RadCreate.Checked
        PnlSelect.Visible = RadSelect.Checked

    End Sub

    Private Sub BtnCancel_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles BtnCancel.Click

        Me.Close()

    End Sub

    Private Sub BtnOkay_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) _
            Handles BtnOkay.Click

        ' If we are creating new, add new
        If PnlCreate.Visible Then
            Dim Amount1 As Double
            Dim Amount2 As Double
            Dim Message As New SydaRa.Text.StringBuilder(vbCrLf, 100, True)

            TxtDesc.Text = Trim(TxtDesc.Text)
            If TxtDesc.Text = "" Then
                Message.Append("Please enter a description for this gifting")
            End If
            ' The Leave handler has already stripped "$", commas and spaces, so the text should be
            ' a plain number here.
            Amount1 = Conversion.ToDouble(TxtAmount1.Text)
            Amount2 = Conversion.ToDouble(TxtAmount2.Text)

            If Amount1 < 0 Or Amount2 < 0 Or (Amount1 + Amount2) < 0 Then
                Message.Append("You have entered invalid values for the gifting amount")
            End If
            ' With MaxGift at 8,000, amounts of 5,000 and 4,000 add up to 9,000 and are refused.
            If Amount1 + Amount2 > MaxGift Then
                Message.Append _
                   ("This trust cannot accept any further giftings over " & _
                   MaxGift.ToString("$#,##0.00"))
            End If
            ' These are hard errors: every problem is shown together and nothing is saved.
            If Message.Length > 0 Then
                MessageBox.ShowMessage(Message.ToString, MessageBox.Buttons.Yes, Nothing)
                Exit Sub
            End If


            Dim MaxGift1st As Double = 0
            Dim MaxGift2nd As Double = 0

            Try
                Database.OpenConnection()
                ' Limits are re-read for the date now in the picker, because the user may have
                ' changed it since load.
                TrustDB.LoadValuesForNextGifting( _
                        Database, TrustID, DTPWhenCreated.Value, _
                        0, MaxGift1st, 0, MaxGift2nd, True, True)

            Finally
                Database.CloseConnection()
            End Try


            If Amount1 > MaxGift1st Then
                Message.Append _
                        ("Client 1 cannot gift more than another " & _
                        MaxGift1st.ToString("$#,##0.00") & " for the year to date")
            End If
            If Amount2 > MaxGift2nd Then
                Message.Append _
                        ("Client 2 cannot gift more than another " & _
                        MaxGift2nd.ToString("$#,##0.00") & " for the year to date")
            End If
            ' Message can only hold the per-client warnings here, since any earlier errors already
            ' exited; the user may still go ahead.
            If Message.Length > 0 Then
                If MessageBox.ShowMessage(Message.ToString & _
                        vbCrLf & vbCrLf & _
                        "Are you sure you wish to create this gifting?", _
                        MessageBox.Buttons.YesNo, Nothing) = MessageBox.MsgResult.No Then
                    Exit Sub
                End If
            End If
            Try
                Database.OpenConnection()
                SelectedGiftID = TrustDB.AddGift( _
                        Database, TrustID, TxtDesc.Text, DTPWhenCreated.Value, Amount1, Amount2)
            Catch ex As Exception
                ' When AddGift throws, SelectedGiftID keeps its earlier value and the form stays
                ' open.
                MsgBox("Your gift could not be saved: " & ex.Message)
                Exit Sub
            Finally
                Database.CloseConnection()
            End Try
        Else

            ' otherwise, retrieve seleted gifting

            If LstGifts.SelectedItems.Count <> 1 Then
                MsgBox("Please select a gift")
                Exit Sub
            End If

            ' In select mode, the creation fields are ignored and only the Tag of the one chosen
            ' row is returned.
            SelectedGiftID = Conversion.ToInteger(LstGifts.SelectedItems(0).Tag)
        End If

        Me.Close()

    End Sub

    Private Sub TxtAmount1_Leave( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles TxtAmount1.Leave, TxtAmount2.Leave

        Dim x As TextBox

        x = CType(sender, TextBox)
        ' For example, "$1,250.00" becomes "1250.00"; both amount boxes share this handler.
        x.Text = x.Text.Replace("$", "").Replace(" ", "").Replace(",", "").Trim

    End Sub

    Private Sub LstGifts_DoubleClick( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles LstGifts.DoubleClick

        ' On double click, select gift & close form
        If LstGifts.SelectedItems.Count <> 1 Then Exit Sub
        ' This works whichever radio button is checked, and unlike OK it gives no message when the
        ' selection is not exactly one row.
        SelectedGiftID = Conversion.ToInteger(LstGifts.SelectedItems(0).Tag)
        Me.Close()

    End Sub

End Class
