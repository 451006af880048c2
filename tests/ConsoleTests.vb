Imports System.Windows.Forms
Imports TrustManager
Imports TM = TrustManager.Global

''' <summary>
''' The console's jobs that open the trust and client forms: a new trust within the trial's limit,
''' a new client with the trust made for them, a client's trusts, and the transactions summary
''' that a trust's Debt Back tab prints through the console.
''' </summary>
Public Class ConsoleTests
    Inherits ProgramFixture

    <Fact>
    Public Sub NewTrustOpensUntilTheTrialIsUsedUp()
        Connect()
        Dim Ann As Integer = AddPerson("Ann", "Lee")
        ' With two trusts on file, New Trust still opens the trust form. The form is disposed so
        ' that the next lookup finds none open.
        AddTrust("One", Ann)
        AddTrust("Two", Ann)
        Using D As New Dialogs, Main As ConsoleForm2 = OpenConsole()
            Main.MMNewTrust.PerformClick()
            Assert.NotNull(OpenForm(Of EditTrustForm))
            OpenForm(Of EditTrustForm).Dispose()

            ' A third trust is added and the licence reloaded, after which New Trust is refused
            ' with a single trial message and no form.
            AddTrust("Three", Ann)
            TM.LoadLicense()
            Main.MMNewTrust.PerformClick()
            Assert.Null(OpenForm(Of EditTrustForm))
            Assert.StartsWith("Thank you for evaluating Trust Manager", D.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub NewClientIsCheckedSavedGivenAnAddressAndATrust()
        Connect()
        Dim Bob As Integer = AddPerson("Bob", "Ng")
        ' The No press answers the save prompt, the first OK answers the validation message, and
        ' the second OK answers the third message, raised when the trust is created after the
        ' save.
        Using D As New Dialogs(Dialogs.Press("BtnNo"), Dialogs.Press("BtnOK"), Dialogs.Press("BtnOK")), Main As ConsoleForm2 = OpenConsole()
            Main.MMNewCustomer.PerformClick()
            Dim Client As EditClientForm = OpenForm(Of EditClientForm)()
            ' An untouched new client is not stored yet, so a trust asks for a save first.
            Client.BtnCreateTrust.PerformClick()
            Assert.StartsWith("You must save your changes", D.Messages.Single())
            Assert.Null(OpenForm(Of EditTrustForm))
            Client.BtnSave.PerformClick()
            ' Both missing fields are reported together in one message.
            Assert.Contains("Please specify a first name", D.Messages(1))
            Assert.Contains("The address of this client is required", D.Messages(1))

            Client.TxtFirstName.Text = "Ann"
            Client.TxtLastName.Text = "Lee"
            ' Picking Bob Ng as the other client lets Copy Address fill Ann's address from his
            ' record, which is how the street and city get their values.
            Client.DrpOtherClients.SelectedItem = Client.DrpOtherClients.Items.Cast(Of ListViewItem).Single(Function(I) I.Text.Contains("Ng"))
            ClickLink(Client.BtnCopyAddress)
            Assert.Equal("5 High St", Client.TxtStreet.Text)
            Client.BtnCreateTrust.PerformClick()
            Assert.Equal(3, D.Messages.Count)
        End Using
        Dim Ann As DataRow = Query("select * from Person where LastName='Lee'")(0)
        Assert.Equal("Auckland", CStr(Ann("City")))
        ' The trust form opened after the save gets the new client's PersonID as its first client.
        Assert.Equal(CInt(Ann("PersonID")), OpenForm(Of EditTrustForm).ClientID1)
    End Sub

    <Fact>
    Public Sub ClientsTrustsAreListedByRoleAndOpened()
        Connect()
        Dim Ann As Integer = AddPerson("Ann", "Lee")
        Dim Own As Integer = AddTrust("Lee Family Trust", Ann)
        Dim Other As Integer = AddTrust("Ng Family Trust", AddPerson("Bob", "Ng"))
        TM.Database.OpenConnection()
        ' Ann is owner of one trust and trustee of the other, so both are listed until the filter
        ' keeps only the trustee role.
        TrustsDB.TrustDB.AddPerson(TM.Database, Other, Ann, TrustsDB.PersonDB.PersonTypes.Trustee)
        TM.Database.CloseConnection()
        Using D As New Dialogs, Main As ConsoleForm2 = OpenConsole()
            ' CallPrivate calls the console's private EditCustomer with Ann's ID, as the console's
            ' own code would.
            CallPrivate(Main, "EditCustomer", Ann)
            Dim Client As EditClientForm = OpenForm(Of EditClientForm)()
            Assert.Equal(2, Client.LstTrusts.Items.Count)
            Client.DrpTrustFilter.SelectedItem = "Trustee"
            Assert.Equal("Ng Family Trust", Client.LstTrusts.Items.Cast(Of ListViewItem).Single().Text)
            DoubleClickItem(Client.LstTrusts, "Ng Family Trust")
            Assert.Equal("Ng Family Trust", OpenForm(Of EditTrustForm).TxtTitle.Text)
            Assert.Empty(D.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DebtBackTabPrintsTheTransactionsSummaryThroughTheConsole()
        Connect()
        Dim TrustID As Integer = AddTrust("Lee Family Trust", AddPerson("Ann", "Lee"))
        ' The house is what the printed summary must name, as the check on the file's text shows.
        AddHouse(TrustID)
        TM.Database.OpenConnection()
        TrustsDB.TrustDB.AddGift(TM.Database, TrustID, "Gift", Date.Today, 1000, 0)
        TM.Database.CloseConnection()
        Using D As New Dialogs, Main As ConsoleForm2 = OpenConsole()
            CallPrivate(Main, "EditTrust", TrustID, 0)
            Dim Items As EditTrustItemsControl = OpenForm(Of EditTrustForm).CtlTrustItems
            ' Printing leaves a Document row whose file, under the trust's document path, is read
            ' back below.
            Click(Items.BtnPrintTransactions)
            Assert.Empty(D.Messages)
            ' Deleting a gift is a change to be saved.
            CType(Items.DGGifts.DataSource, DataTable).Rows(0).Delete()
            Assert.False(Items.IsSaved)
        End Using
        ' The file name comes from the single Document row that the print created.
        Dim FileName As String = CStr(Query("select FileName from Document")(0)(0))
        Dim Text As String = File.ReadAllText(ReportsDB.CreateDocumentPath(TrustID, FileName))
        Assert.Contains("House", Text)
    End Sub

End Class
