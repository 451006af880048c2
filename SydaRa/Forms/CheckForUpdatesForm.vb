Namespace Forms
    ''' <summary>
    ''' Checks for a newer version when loaded and shows the result. There is no update service: the
    ''' latest version is the first line not starting with # of latest-version.txt in the program's
    ''' folder.
    ''' UpdatesChecked is raised when the check succeeds, whatever its result.
    ''' </summary>
    Public Class CheckForUpdatesForm
        Inherits Form

        ''' <summary>
        ''' Raised only when the file was read and both versions parsed; any failure leaves it
        ''' unraised.
        ''' </summary>
        Public Event UpdatesChecked()

        Private ReadOnly Product As String
        Private ReadOnly CurrentVersion As String
        Private LblResult As New Label
        Private BtnClose As New Button

        Public Sub New(ByVal ProductName As String, ByVal CurrentVersion As String)
            ' ProperCase capitalises each word of the product name for the messages below.
            Me.Product = StrConv(ProductName, VbStrConv.ProperCase)
            Me.CurrentVersion = CurrentVersion
            Text = "Check for updates"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 120)

            LblResult.Bounds = New Rectangle(12, 12, 336, 64)
            LblResult.Text = "Checking for updates..."
            Controls.Add(LblResult)

            BtnClose.Text = "Close"
            BtnClose.DialogResult = DialogResult.OK
            BtnClose.Bounds = New Rectangle(273, 86, 75, 24)
            Controls.Add(BtnClose)
            AcceptButton = BtnClose
            CancelButton = BtnClose
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            Dim LatestVersion As Version
            Try
                Dim Line As String = ""
                ' ReadAllLines throws if the file is missing, which the Catch shows. The loop
                ' leaves Line at the first line not starting with "#"; if every line does, Line
                ' keeps the last one, and in an empty file it stays "", so either way the Version
                ' constructor throws.
                For Each Line In System.IO.File.ReadAllLines(System.IO.Path.Combine(Application.StartupPath, "latest-version.txt"))
                    If Not Line.StartsWith("#") Then Exit For
                Next
                LatestVersion = New Version(Line.Trim())
                ' Versions compare part by part as numbers, so 1.10 is newer than 1.9; an
                ' unparseable CurrentVersion also ends in the Catch.
                If LatestVersion > New Version(CurrentVersion) Then
                    LblResult.Text = "Version " & LatestVersion.ToString() & " of " & Product & " is available. You have version " & CurrentVersion & "."
                Else
                    LblResult.Text = "You have the latest version of " & Product & " (" & CurrentVersion & ")."
                End If
            Catch ex As Exception
                LblResult.Text = "Updates could not be checked: " & ex.Message
                System.Diagnostics.Trace.WriteLine("Could not check for updates: " & ex.ToString())
                ' Leaving here skips UpdatesChecked, so a failed check is not reported as a
                ' finished one.
                Exit Sub
            End Try
            RaiseEvent UpdatesChecked()
        End Sub
    End Class
End Namespace
