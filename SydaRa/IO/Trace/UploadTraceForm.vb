Namespace IO.Trace
    ''' <summary>
    ''' Shows the error log kept by a FileTraceListener, and lets the user save a copy of it (to
    ''' send to support), clear it, and choose never to be told again when it is full. Read
    ''' NeverNotifyErrorLog after ShowDialog.
    ''' </summary>
    Public Class UploadTraceForm
        Inherits Form

        ''' <summary>
        ''' The form reads the log through the listener's FileName and empties it through ClearLog.
        ''' The listener can keep appending while the form is open.
        ''' </summary>
        Private ReadOnly Listener As FileTraceListener
        ''' <summary>
        ''' Holds the snapshot that LoadLog read. Later writes show only after Clear Log reloads it.
        ''' </summary>
        Private TxtLog As New TextBox
        Private ChkNeverNotify As New CheckBox
        ''' <summary>
        ''' Only Save and Clear have handlers. Close needs none, because its DialogResult ends the
        ''' dialog.
        ''' </summary>
        Private WithEvents BtnSave As New Button
        Private WithEvents BtnClear As New Button
        Private BtnClose As New Button

        ''' <summary>
        ''' LogIsFull is True when shown because the log filled up. NeverNotifyErrorLog is the
        ''' check box's starting state.
        ''' </summary>
        Public Sub New(ByVal Listener As FileTraceListener, ByVal LogIsFull As Boolean, ByVal NeverNotifyErrorLog As Boolean)
            Me.Listener = Listener
            Text = "Error log"
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            MinimizeBox = False
            ClientSize = New Size(560, 400)
            MinimumSize = New Size(400, 300)

            Dim LblMessage As New Label
            LblMessage.Bounds = New Rectangle(12, 12, 536, 32)
            LblMessage.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            If LogIsFull Then
                LblMessage.Text = "The error log is full. You may save a copy to send to support, then clear the log."
            Else
                LblMessage.Text = "This is the error log. You may save a copy to send to support, or clear the log."
            End If
            Controls.Add(LblMessage)

            TxtLog.Multiline = True
            TxtLog.ReadOnly = True
            TxtLog.ScrollBars = ScrollBars.Both
            TxtLog.WordWrap = False
            TxtLog.Bounds = New Rectangle(12, 48, 536, 276)
            ' Anchored on all four sides so the log takes up any resizing. The check box and
            ' buttons below move with the bottom edge.
            TxtLog.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Controls.Add(TxtLog)

            ChkNeverNotify.Text = "Never notify me when the error log is full"
            ChkNeverNotify.Checked = NeverNotifyErrorLog
            ChkNeverNotify.Bounds = New Rectangle(12, 332, 536, 22)
            ChkNeverNotify.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Controls.Add(ChkNeverNotify)

            BtnSave.Text = "Save a copy..."
            BtnSave.Bounds = New Rectangle(12, 364, 100, 24)
            BtnSave.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Controls.Add(BtnSave)

            BtnClear.Text = "Clear Log"
            BtnClear.Bounds = New Rectangle(372, 364, 85, 24)
            BtnClear.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Controls.Add(BtnClear)

            BtnClose.Text = "Close"
            ' Setting DialogResult makes this button close the modal form. As the CancelButton,
            ' Esc does the same, so ShowDialog returns OK either way.
            BtnClose.DialogResult = DialogResult.OK
            BtnClose.Bounds = New Rectangle(463, 364, 85, 24)
            BtnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Controls.Add(BtnClose)
            CancelButton = BtnClose

            ' The log is read here once, when the form is built.
            LoadLog()
        End Sub

        ''' <summary>True if the user ticked "Never notify me when the error log is full".</summary>
        Public ReadOnly Property NeverNotifyErrorLog() As Boolean
            Get
                ' Reads the check box itself, so the value is the user's last choice when
                ' ShowDialog returns.
                Return ChkNeverNotify.Checked
            End Get
        End Property

        Private Sub LoadLog()
            Try
                ' Any exception from the read is shown in the text box instead of being raised, so
                ' the form still opens.
                TxtLog.Text = System.IO.File.ReadAllText(Listener.FileName)
            Catch ex As Exception
                TxtLog.Text = "The log could not be read: " & ex.Message
            End Try
        End Sub

        Private Sub BtnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSave.Click
            Using Dlg As New SaveFileDialog
                ' Suggests the log's own file name, without its folder.
                Dlg.FileName = System.IO.Path.GetFileName(Listener.FileName)
                Dlg.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
                ' On cancel nothing is copied.
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Try
                    ' Copies the file rather than the text box contents, so lines written since
                    ' the form opened are included. True overwrites a file the user picked.
                    System.IO.File.Copy(Listener.FileName, Dlg.FileName, True)
                Catch ex As Exception
                    ' If the listener is among Trace's listeners, this line lands in the log being
                    ' saved.
                    System.Diagnostics.Trace.WriteLine("Could not save a copy of the log: " & ex.ToString())
                    System.Windows.Forms.MessageBox.Show(Me, "The log could not be saved: " & ex.Message, Text)
                End Try
            End Using
        End Sub

        Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClear.Click
            ' ClearLog leaves only the header and resets the full flag, so LogFull can be raised
            ' again. The reload then shows just the header.
            Listener.ClearLog()
            LoadLog()
        End Sub
    End Class
End Namespace
