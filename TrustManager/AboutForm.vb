''' <summary>
''' Shows the major.minor product version when the form loads, and opens a web page in the default
''' browser when either link is clicked, silently ignoring any launch failure.
''' </summary>
Public Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim v As Version
            ' If the product version string cannot be parsed, this throws and the catch leaves the
            ' label empty.
            v = New Version(Application.ProductVersion)
            LblVersion.Text = "v" & v.ToString(2)

        Catch
            LblVersion.Text = ""
            Exit Sub
        End Try
    End Sub

    Private Sub BtnLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnLink.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.sydarasoftware.com")
        Catch

        End Try
    End Sub

    Private Sub BtnDotNetMagic_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnDotNetMagic.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.dotnetmagic.com")
        Catch

        End Try
    End Sub
End Class
