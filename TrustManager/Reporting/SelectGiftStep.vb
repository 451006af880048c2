Imports TrustsDB
Imports TrustReports
Imports SydaRa.Conversion

Namespace Reporting
    ''' <summary>
    ''' Wizard step 2, shown when a ticked report RequiresGiftID: choose or create the trust's
    ''' gifting with SelectGiftForm. GiftID is the chosen TrustGiftID, 0 until one is chosen.
    ''' </summary>
    Public Class SelectGiftStep
        Inherits BaseStep

        Public GiftID As Integer
        Private TrustID As Integer
        Private LblInfo As BaseLabel
        Private LblGift As BaseLabel
        Private WithEvents BtnChoose As BaseButton

        Public Sub New(ByVal TrustID As Integer)
            MyBase.New()
            Me.TrustID = TrustID

            LblInfo = New BaseLabel
            LblInfo.Location = New Point(0, 0)
            LblInfo.Size = New Size(580, 48)
            LblInfo.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ' The report names placed in this label may contain "&", which must show as typed.
            LblInfo.UseMnemonic = False

            BtnChoose = New BaseButton
            BtnChoose.Location = New Point(0, 56)
            BtnChoose.Size = New Size(160, 24)
            BtnChoose.BackColor = Color.LightGray
            BtnChoose.FlatStyle = FlatStyle.Flat
            BtnChoose.Text = "Choose a gifting..."

            LblGift = New BaseLabel
            LblGift.LabelStyle = Skin.LabelStyle.Styles.H3
            LblGift.Location = New Point(0, 92)
            LblGift.Size = New Size(580, 48)
            LblGift.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            LblGift.Text = "No gifting has been chosen"
            ' Gifting descriptions come from user data, so "&" is shown as typed instead of
            ' marking a mnemonic.
            LblGift.UseMnemonic = False

            Me.Controls.Add(LblInfo)
            Me.Controls.Add(BtnChoose)
            Me.Controls.Add(LblGift)
        End Sub

        ''' <summary>Names the ticked reports that need the gifting.</summary>
        Public Sub BindReports(ByVal Reports As ArrayList)
            Dim Names As New SydaRa.Text.StringBuilder(", ", 100, True)
            For Each R As BaseReport In Reports
                If R.IsSelected AndAlso R.RequiresGiftID Then Names.Append(R.LongName)
            Next
            LblInfo.Text = "These documents describe a gifting: " & Names.ToString & ". Choose one of the trust's giftings, or create a new one."
            ' CanProceed is worked out again each time the step is shown, so coming back to it
            ' keeps a gifting chosen earlier and leaves Next enabled.
            CanProceed = GiftID <> 0
        End Sub

        Private Sub BtnChoose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnChoose.Click
            Try
                Using F As New SelectGiftForm(TrustID)
                    F.ShowDialog(Me)
                    ' A SelectedGiftID of 0 leaves GiftID as it was, so closing the dialog without
                    ' a choice keeps the earlier gifting.
                    If F.SelectedGiftID <> 0 Then GiftID = F.SelectedGiftID
                End Using
            Catch ex As Exception
                MessageBox.ShowMessage("The giftings for this trust could not be loaded", MessageBox.Buttons.Yes, ex)
            End Try
            ' BindGift runs even after a load failure; with GiftID still 0 it changes nothing, so
            ' the label keeps its previous text.
            BindGift()
            CanProceed = GiftID <> 0
        End Sub

        Private Sub BindGift()
            If GiftID = 0 Then Exit Sub
            Try
                Database.OpenConnection()
                Dim Gift As DataRow = TrustDB.GetGift(Database, GiftID)
                ' The amount shown is the sum of both persons' values: for example, 1500 and 2500
                ' show as "$4,000.00".
                LblGift.Text = "Gifting: " & ToText(Gift("ItemDescription")) & ", " & ToDate(Gift("WhenCreated")).ToString("d MMM yyyy") & ", " & _
                    (ToDouble(Gift("ItemValueForPerson1")) + ToDouble(Gift("ItemValueForPerson2"))).ToString("$#,##0.00")
            Catch ex As Exception
                ' If the details cannot be read, the label still shows the chosen ID. The error
                ' only goes to the trace, so the step can still proceed with that gifting.
                LblGift.Text = "Gifting #" & GiftID
                Trace.WriteLine("The gifting could not be shown: " & ex.ToString)
            Finally
                ' The connection is closed here whether or not GetGift succeeded.
                Database.CloseConnection()
            End Try
        End Sub
    End Class
End Namespace
