''' <summary>Hosts ManageDocumentHeadersControl: the header images documents can carry.</summary>
Public Class ManageDocumentHeadersForm
    Inherits BaseForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
