''' <summary>
''' Offers two links: one runs EditLicense and the other runs EditNetworkSettings, and either one
''' closes this prompt once that routine returns.
''' </summary>
Public Class PromptLicenceOptions

    Private Sub BtnEditLicence_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnEditLicence.LinkClicked
        EditLicense()
        Me.Close()
    End Sub

    Private Sub BtnEditNetwork_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnEditNetwork.LinkClicked
        EditNetworkSettings()
        Me.Close()
    End Sub
End Class
