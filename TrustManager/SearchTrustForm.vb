' Lets the user pick a trust through the hosted CtlSearch control, which searches on Load and,
' when trustee text is given, also in the constructor. Its EditTrust event records the ID and
' closes the form. Read SelectedTrustID only when TrustWasSelected is True, because closing with
' Escape leaves that flag False and the ID at 0.
Imports TrustManager.TrustUI

Public Class SearchTrustForm

    Private _TrustID As Integer
    Public ReadOnly Property SelectedTrustID() As Integer
        Get
            Return _TrustID
        End Get
    End Property

    Public TrustWasSelected As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Lets the form's KeyUp handler catch Escape even while a child control has focus.
        Me.KeyPreview = True

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal ClientSearch As String)
        Me.New()
        CtlSearch.TxtTrustee.Text = ClientSearch
        CtlSearch.SearchTrusts()
    End Sub

    Private Sub SearchTrustForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CtlSearch.AllowNew = False
            CtlSearch.LblHeading.Text = "Specify Trust"
            CtlSearch.SearchTrusts()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
            MessageBox.ShowMessage("Unable to load the trust search", MessageBox.Buttons.Yes, ex)
        End Try
    End Sub

    Private Sub OnTrustClicked(ByVal TrustID As Integer) Handles CtlSearch.EditTrust
        _TrustID = TrustID
        TrustWasSelected = True
        Me.Close()
    End Sub

    Private Sub SearchTrustForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
