''' <summary>
''' Shows, checks and stores a licence key for the validator passed in. The constructor fills the
''' company name field. On load, the form reads the stored key through Reg and shows any existing
''' licence. The OK button (and the Trial button, which clears the key first) runs the key through
''' the validator; a progress bar advances on each validator Tick. A key that passes is written back
''' through Reg, RegistrationSuccessful is raised and the form closes.
''' </summary>
Public Class EnterKeyForm

    Private Reg As SydaRa.RegistryEditor
    Public Event RegistrationSuccessful()
    Private Validator As BaseLicenseValidator
    ''' <summary>
    ''' Holds the key loaded in OnLoad, so that declining to continue with an empty key puts it back
    ''' in the text box.
    ''' </summary>
    Private OriginalKey As String = ""

    Public Sub New(ByVal Reg As SydaRa.RegistryEditor, ByVal Validator As BaseLicenseValidator)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Validator = Validator
        ' Each Tick from the validator advances ProgressBar1 by one step while Validate runs.
        AddHandler Me.Validator.Tick, AddressOf Me.OnValidatorTick

        Me.Reg = Reg

        TxtActualCompanyName.Text = Validator.ExpectedLicensedTo

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)


        Try
            ProgressBar1.Visible = False
            TxtKey.Text = Reg.GetKey(Validator.RegistryKey)
            ' Stored before DisplayLicense so that it holds the loaded key even if showing the
            ' licence fails.
            OriginalKey = TxtKey.Text

            DisplayLicense()

        Catch ex As Exception
            MsgBox("Your existing key could not be loaded", MsgBoxStyle.OkOnly, "Licence Manager")
        End Try

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim Valid As Boolean = False
        TxtKey.Text = Trim(TxtKey.Text)

        If TxtKey.Text = "" Then
            ' Yes accepts an empty key: it is saved as an empty string, RegistrationSuccessful is
            ' raised and the form closes. No puts back the loaded key and leaves without saving.
            Select Case MsgBox("Continue without entering licence key?", MsgBoxStyle.YesNo, "Licence Manager")
                Case MsgBoxResult.Yes
                    Valid = True
                Case MsgBoxResult.No
                    TxtKey.Text = OriginalKey
                    Exit Sub
            End Select
        Else


            Try
                Cursor.Current = Cursors.WaitCursor
                ProgressBar1.Visible = True
                ' The bar runs from 0 to the validator's wait time plus two. For example, a wait
                ' of 3 seconds gives a maximum of 5, and the first manual step below moves the
                ' value to 1 before any Tick arrives.
                Dim ProgressMax As Integer = Validator.SecondsBeforeNextValidationAllowed + 2
                ProgressBar1.Maximum = ProgressMax
                ProgressBar1.Minimum = 0
                ProgressBar1.Value = 0
                ProgressBar1.Step = 1

                OnValidatorTick(1, ProgressBar1.Maximum)

                ' The existing-licence panel is hidden during validation, and DisplayLicense shows
                ' it again afterwards only if the validator now reports IsValid.
                GBExisting.Visible = False
                Me.Refresh()
                ' The company name typed by the user becomes the expected licensee before the key
                ' is checked.
                Validator.ExpectedLicensedTo = TxtActualCompanyName.Text
                Valid = Validator.Validate(TxtKey.Text, 0)


            Catch ex As Exception
                MsgBox("Sorry, that key is invalid. Please ensure you have copied the entire key into this form. If you have received this key in an email or from our website, we recommend copy/pasting the key rather than trying to type the key in manually. " & vbCrLf & vbCrLf & "Please contact SydaRa Software if you believe this to be an error", MsgBoxStyle.OkOnly, "Licence Manager")

                ' The Finally block still runs after this Exit Sub, so the progress bar is hidden
                ' and the cursor is reset on failure too.
                Exit Sub
            Finally
                ProgressBar1.Visible = False
                Cursor.Current = Cursors.Default

            End Try
        End If

        Try


            DisplayLicense()

            'If the licence is a trial and the key is valid (ie blank)
            If Valid Then
                Reg.SetKey(Validator.RegistryKey, TxtKey.Text)
                RaiseEvent RegistrationSuccessful()

                Me.Close()
            Else
                ' A message from the validator is shown in preference to the generic text.
                If Not Validator.ValidationMessage = "" Then
                    MsgBox(Validator.ValidationMessage, MsgBoxStyle.OkOnly, "Licence Manager")
                Else

                    MsgBox("The given key is invalid", MsgBoxStyle.OkOnly, "Licence Manager")
                End If


            End If

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)

        End Try

    End Sub

    Private Sub DisplayLicense()
        Try

            If Validator.IsValid Then
                GBExisting.Visible = True
                LblLicenses.Text = CStr(Validator.NumberOfLicensesAllowed)
                If Not Validator.LicensedTo = "" Then
                    LblLicensedTo.Text = Validator.LicensedTo
                Else
                    LblLicensedTo.Text = "NA"
                End If


                ' Comparing with Nothing tests against the default value of ExpiryDate's type, so
                ' an unset date is shown as NA.
                If Not Validator.ExpiryDate = Nothing Then
                    LblExpiry.Text = Validator.ExpiryDate.ToString("d MMM yyyy")
                Else
                    LblExpiry.Text = "NA"
                End If

            Else
                GBExisting.Visible = False

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnViewAccount_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BtnViewAccount.LinkClicked
        Process.Start("http://www.sydarasoftware.example/myaccount/myaccount.aspx")
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTrial.Click
        TxtKey.Text = ""
        ' Going through the OK handler with an empty key brings up the prompt about continuing
        ' without a licence key.
        BtnOK_Click(Nothing, e)
    End Sub

    Private Sub EnterKeyForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim gProgressBrush As System.Drawing.Drawing2D.LinearGradientBrush = Nothing

        Try

            ' LinearGradientBrush rejects a rectangle with zero width or height, which can happen
            ' when the form is minimised, so painting is skipped then.
            If Me.ClientRectangle.Height > 0 And Me.ClientRectangle.Width > 0 Then
                gProgressBrush = New System.Drawing.Drawing2D.LinearGradientBrush( _
                   Me.ClientRectangle, _
                   Color.White, _
                   Color.Gainsboro, _
                   System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

                'this is needed if the user resizes the main form
                e.Graphics.FillRectangle(gProgressBrush, Me.ClientRectangle)
            End If

        Catch ex As Exception
            'painting a missed frame is no big deal, you'll get it the next time around
        Finally
            If Not gProgressBrush Is Nothing Then
                ' The brush wraps a GDI+ resource and is disposed after every paint, including
                ' when FillRectangle throws.
                gProgressBrush.Dispose()
            End If
        End Try

    End Sub

    Private Sub OnValidatorTick(ByVal CurrentElapsed As Integer, ByVal TotalCount As Integer)

        ' Both arguments are ignored; each call advances the bar by exactly one step.
        ProgressBar1.PerformStep()

    End Sub
End Class
