' A modal dialog form that shows a message with one, two or three buttons, optionally with a text
' box or a date picker, and reports the button chosen plus any text or date entered. Callers use
' the shared ShowMessage, ShowInput or ShowDate functions. Each one creates the form, calls
' Initialise to set which controls show and which buttons Enter and Escape press, shows it
' modally, reads the public result fields set by the button handlers, and disposes it. If building
' or showing the form throws, each function falls back to MsgBox or InputBox. SystemWorking1 has
' StartWorking called on load and StopWorking called on closing.
Imports System.ComponentModel

Public Class MessageBox
    Inherits TrustManager.BaseForm

    Private MessageBoxStyle As Buttons = Buttons.Yes
    Dim Message As String = "No message"
    ''' <summary>
    ''' InputResult and DateResult keep their defaults unless OK is clicked while the matching
    ''' control is visible, and No and Cancel reset them.
    ''' </summary>
    Public InputResult As String = ""
    Public DateResult As Date = Nothing
    ''' <summary>
    ''' If the form is closed without a button, this keeps its default value, which is the first
    ''' member, Yes.
    ''' </summary>
    Public MessageResult As MsgResult
    ''' <summary>
    ''' OnKeyUp reads this flag, so a space typed into the prompt does not confirm the dialog.
    ''' </summary>
    Dim ShowPrompt As Boolean
    Enum MsgResult
        Yes
        No
        Cancel
    End Enum

    Enum Buttons
        Yes
        YesNo
        YesNoCancel
    End Enum

    Private Sub MessageBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SystemWorking1.StartWorking()
        Catch ex As Exception
            Trace.WriteLine("Could not load message box image: " & ex.ToString)
        End Try
    End Sub

    Public Sub Initialise(ByVal Message As String, ByVal Style As Buttons, ByVal ShowPrompt As Boolean, ByVal ShowDate As Boolean)
        Try

            Me.Message = Message
            MessageBoxStyle = Style
            Me.ShowPrompt = ShowPrompt
            Dim buttonwidth As Integer = Me.Width \ 2
            Dim ButtonTop As Integer = 4
            ' The AcceptButton is pressed by Enter and the CancelButton by Escape. In the Yes
            ' style both point at OK, so Escape also gives Yes.
            Select Case MessageBoxStyle
                Case Buttons.Yes
                    BtnCanc.Visible = False
                    BtnNo.Visible = False
                    BtnOK.Visible = True
                    Me.AcceptButton = Me.BtnOK
                    Me.CancelButton = Me.BtnOK
                Case Buttons.YesNo
                    Me.AcceptButton = Me.BtnOK
                    Me.CancelButton = Me.BtnNo
                    BtnNo.Visible = True
                    BtnOK.Visible = True
                    BtnCanc.Visible = False
                Case Buttons.YesNoCancel
                    Me.AcceptButton = Me.BtnOK
                    Me.CancelButton = Me.BtnCanc

                    BtnOK.Visible = True
                    BtnCanc.Visible = True
                    BtnNo.Visible = True
                Case Else
                    MsgBox("Unsupported message type: " & MessageBoxStyle.ToString)
            End Select
            ' A single & in a label marks a mnemonic and is not shown, so each one is doubled. For
            ' example, "A & B" then shows as typed.
            Me.LblMessage.Text = Me.Message.Replace("&", "&&")

            TxtInput.Visible = ShowPrompt
            TxtInput.Text = ""
            DateTimePicker1.Visible = ShowDate
            TxtInput.Focus()
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Only the visible inputs are copied, so a hidden text box or date picker leaves its
        ' result field at the default.
        MessageResult = MsgResult.Yes
        If TxtInput.Visible Then InputResult = TxtInput.Text
        If DateTimePicker1.Visible Then DateResult = DateTimePicker1.Value
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCanc.Click
        MessageResult = MsgResult.Cancel
        InputResult = ""
        DateResult = Nothing
        Me.Close()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        MessageResult = MsgResult.No
        InputResult = ""
        DateResult = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Space confirms only when no prompt is shown. Enter confirms unless the text box is
    ''' multiline, where ShowInput makes Enter insert a new line. Escape always counts as Cancel,
    ''' even in the Yes and YesNo styles.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Space
                If Not ShowPrompt Then Me.BtnOK_Click(Nothing, Nothing)
            Case Keys.Enter
                If Not TxtInput.Multiline Then Me.BtnOK_Click(Nothing, Nothing)
            Case Keys.Escape
                Me.BtnCancel_Click(Nothing, Nothing)
        End Select
    End Sub

    Public Shared Function ShowMessage(ByVal Message As String, Optional ByVal Style As MessageBox.Buttons = MessageBox.Buttons.Yes, Optional ByVal Ex As Exception = Nothing) As MessageBox.MsgResult
        ' The exception message is added after a blank line for the user, while the full exception
        ' goes to the trace.
        If Ex IsNot Nothing Then
            Message &= vbNewLine & vbNewLine & Ex.Message
            Trace.WriteLine(Message & vbNewLine & Ex.ToString)
        End If
        Dim messageDialog As MessageBox
        Try
            messageDialog = New MessageBox
            messageDialog.Initialise(Message, Style, False, False)
            messageDialog.CenterToParent()
            messageDialog.ShowDialog()
            ' The Finally block still runs after this Return, so the form is disposed only after
            ' its result has been read.
            Return messageDialog.MessageResult
        Catch showEx As Exception
            Trace.WriteLine("MessageBox.ShowMessage() failed: " & showEx.ToString)
            Return ShowSimpleMsg(Message, Style)
        Finally
            Try
                ' The dialog is Nothing here if the constructor threw.
                If messageDialog IsNot Nothing AndAlso Not messageDialog.IsDisposed Then
                    messageDialog.Dispose()
                End If
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' OK is mapped to Yes, so callers get the same result from either dialog. A result not listed
    ''' falls off the end and returns the enum default, Yes.
    ''' </summary>
    Private Shared Function ShowSimpleMsg(ByVal Message As String, ByVal Style As MessageBox.Buttons) As MessageBox.MsgResult
        Dim MsgBoxStyle As MsgBoxStyle
        Select Case Style
            Case MessageBox.Buttons.Yes
                MsgBoxStyle = MsgBoxStyle.OkOnly
            Case MessageBox.Buttons.YesNo
                MsgBoxStyle = MsgBoxStyle.YesNo
            Case MessageBox.Buttons.YesNoCancel
                MsgBoxStyle = MsgBoxStyle.YesNoCancel
        End Select
        Dim Result As MsgBoxResult = MsgBox(Message, MsgBoxStyle, "Trust Manager")
        Select Case Result
            Case MsgBoxResult.Yes, MsgBoxResult.Ok
                Return MsgResult.Yes
            Case MsgBoxResult.Cancel
                Return MsgResult.Cancel
            Case MsgBoxResult.No
                Return MsgResult.No
        End Select
    End Function

    ''' <summary>
    ''' A YesNo dialog is used, and No clears InputResult, so a No click and an empty entry both
    ''' return an empty string.
    ''' </summary>
    Public Shared Function ShowInput(ByVal Message As String, Optional ByVal MultiLine As Boolean = False) As String
        Dim messageDialog As MessageBox
        Try
            messageDialog = New MessageBox
            messageDialog.Initialise(Message, Buttons.YesNo, True, False)
            messageDialog.Text = "User Input Required"
            ' A multiline input needs a taller form and text box to show several lines.
            If MultiLine Then
                messageDialog.TxtInput.Multiline = True
                messageDialog.TxtInput.AcceptsReturn = True
                messageDialog.Height = 250
                messageDialog.TxtInput.Height = 70
            End If
            messageDialog.CenterToParent()
            messageDialog.ShowDialog()
            Return messageDialog.InputResult
        Catch
            ' If the custom form fails, InputBox asks for the same text.
            Return InputBox(Message, "Trust Manager")
        Finally
            Try
                If messageDialog IsNot Nothing AndAlso Not messageDialog.IsDisposed Then
                    messageDialog.Dispose()
                End If
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' No, Escape, or closing the window leaves DateResult at Nothing, so the caller gets
    ''' Date.MinValue.
    ''' </summary>
    Public Shared Function ShowDate(ByVal Message As String, ByVal DefaultDate As Date) As Date
        Dim messageDialog As MessageBox
        Try
            messageDialog = New MessageBox
            messageDialog.Initialise(Message, Buttons.YesNo, False, True)
            messageDialog.Text = "Enter Date"
            ' The value must lie between the picker's MinDate and MaxDate, otherwise this throws
            ' and the InputBox fallback below runs.
            messageDialog.DateTimePicker1.Value = DefaultDate
            messageDialog.CenterToParent()
            messageDialog.ShowDialog()
            Return messageDialog.DateResult
        Catch ex As Exception
            Trace.WriteLine("MessageBox.ShowDate() failed: " & ex.ToString)
            Dim Attempts As Integer
            Dim DefaultValue As String = Date.Now.ToString("d MMM yyyy")
            Dim DateStr As String
            Dim Result As Date
            ' The loop allows up to six prompts, for Attempts 0 to 5, and repeats only while
            ' ToDate gives Nothing. From the second prompt on, the format hint is added, and each
            ' prompt is prefilled with the previous entry.
            While Result = Nothing And Attempts <= 5
                DateStr = Message
                If Attempts > 0 Then DateStr = "Please format your dates 'd MMM yyyy' (e.g. 1 Feb 1979)" & vbNewLine & vbNewLine & Message
                DefaultValue = InputBox(DateStr, "Trust Manager", DefaultValue)
                ' InputBox returns an empty string on Cancel as well as on a blank entry, and both
                ' end the loop with Nothing.
                If DefaultValue = "" Then
                    Return Nothing
                Else
                    Result = SydaRa.Conversion.ToDate(DefaultValue)
                End If
                Attempts += 1
            End While
            ' After six entries that could not be parsed, Result is still Nothing.
            Return Result
        Finally
            Try
                If messageDialog IsNot Nothing AndAlso Not messageDialog.IsDisposed Then
                    messageDialog.Dispose()
                End If
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' This mirrors the StartWorking call made in the Load handler.
    ''' </summary>
    Private Sub MessageBox_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            SystemWorking1.StopWorking()
        Catch ex As Exception
            Trace.WriteLine("Could not close systemworking on messagebox: " & ex.ToString)
        End Try
    End Sub
End Class
