Namespace Forms
    ''' <summary>
    ''' Tells the user that the Microsoft Data Access Components (MDAC) the application needs
    ''' could not be found. Read NeverShowPromptAgain after ShowDialog.
    ''' </summary>
    Public Class MDACPromptForm
        Inherits Form

        ''' <summary>
        ''' Kept as a field so NeverShowPromptAgain can read it after the dialog closes; ShowDialog
        ''' hides a modal form rather than disposing it.
        ''' </summary>
        Private ChkNeverShow As New CheckBox
        Private BtnOK As New Button

        Public Sub New(ByVal ApplicationName As String)
            Text = ApplicationName
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(400, 160)

            Dim PBIcon As New PictureBox
            PBIcon.Image = SystemIcons.Warning.ToBitmap()
            PBIcon.Bounds = New Rectangle(12, 12, 32, 32)
            Controls.Add(PBIcon)

            Dim LblMessage As New Label
            ' The message area is fixed, so a long ApplicationName pushes the text past the
            ' label's 80 pixels and it is cut off.
            LblMessage.Bounds = New Rectangle(56, 12, 324, 80)
            LblMessage.Text = ApplicationName & " could not find the Microsoft Data Access Components (MDAC) " & _
                "on this computer. It needs them to read and write its database, so some features may not work " & _
                "until they are installed. Please install them, or ask your system administrator to do so."
            Controls.Add(LblMessage)

            ChkNeverShow.Bounds = New Rectangle(56, 100, 332, 20)
            ChkNeverShow.Text = "Never show this message again"
            Controls.Add(ChkNeverShow)

            BtnOK.Text = "OK"
            BtnOK.DialogResult = DialogResult.OK
            BtnOK.Bounds = New Rectangle(313, 126, 75, 24)
            Controls.Add(BtnOK)
            ' OK is both the accept and the cancel button, so Enter and Escape both close the
            ' dialog with DialogResult.OK; the title bar's close box still gives Cancel.
            AcceptButton = BtnOK
            CancelButton = BtnOK
        End Sub

        ''' <summary>True if the user ticked "Never show this message again".</summary>
        Public ReadOnly Property NeverShowPromptAgain() As Boolean
            Get
                ' Read after ShowDialog returns, whatever button closed it.
                Return ChkNeverShow.Checked
            End Get
        End Property
    End Class
End Namespace
