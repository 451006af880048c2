Namespace Forms
    ''' <summary>
    ''' Shows a notification window at the bottom right of the screen, above the system tray. It
    ''' closes after its timeout or when its close box is clicked; clicking anywhere else on it
    ''' raises BalloonClick and closes it.
    ''' </summary>
    Public Class SystemTrayBalloon

        Public Enum EBalloonIcon
            None
            Info
            Warning
            [Error]
        End Enum

        ''' <summary>Raised with this balloon when the user clicks the message.</summary>
        Public Event BalloonClick(ByVal Obj As Object)

        ''' <summary>
        ''' Window and CloseTimer are both set while a balloon shows, and both are cleared by
        ''' CloseBalloon.
        ''' </summary>
        Private Window As Form
        Private CloseTimer As Timer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Shows the message for TimeoutMs milliseconds. A balloon already showing from this
        ''' object is replaced.
        ''' </summary>
        Public Sub ShowBalloon(ByVal Icon As EBalloonIcon, ByVal Text As String, ByVal Title As String, ByVal TimeoutMs As Integer)
            ' Closing first means this object never has two windows or timers at once.
            CloseBalloon()

            Window = New Form
            Window.FormBorderStyle = FormBorderStyle.None
            Window.ShowInTaskbar = False
            Window.TopMost = True
            Window.StartPosition = FormStartPosition.Manual
            Window.BackColor = SystemColors.Info
            Window.ForeColor = SystemColors.InfoText
            Window.Cursor = Cursors.Hand

            Dim Left As Integer = 10
            If Icon <> EBalloonIcon.None Then
                Dim PBIcon As New PictureBox
                Select Case Icon
                    Case EBalloonIcon.Info : PBIcon.Image = SystemIcons.Information.ToBitmap()
                    Case EBalloonIcon.Warning : PBIcon.Image = SystemIcons.Warning.ToBitmap()
                    Case EBalloonIcon.Error : PBIcon.Image = SystemIcons.Error.ToBitmap()
                End Select
                PBIcon.SizeMode = PictureBoxSizeMode.Zoom
                PBIcon.Bounds = New Rectangle(10, 10, 32, 32)
                ' Clicks on child controls do not reach the form, so every part except the close
                ' label is wired to OnWindowClick.
                AddHandler PBIcon.Click, AddressOf OnWindowClick
                Window.Controls.Add(PBIcon)
                Left = 50
            End If

            Dim LblTitle As New Label
            LblTitle.Font = New Font(Window.Font, FontStyle.Bold)
            LblTitle.Text = Title
            ' The title's width stops it at 270, just before the close box at 272.
            LblTitle.Bounds = New Rectangle(Left, 10, 270 - Left, 18)
            AddHandler LblTitle.Click, AddressOf OnWindowClick
            Window.Controls.Add(LblTitle)

            Dim LblClose As New Label
            LblClose.Text = "x"
            LblClose.TextAlign = ContentAlignment.MiddleCenter
            LblClose.Bounds = New Rectangle(272, 6, 18, 18)
            AddHandler LblClose.Click, AddressOf OnCloseClick
            Window.Controls.Add(LblClose)

            Dim LblText As New Label
            LblText.Text = Text
            ' The text wraps to 280 - Left pixels, and the label grows downward to fit it.
            LblText.Bounds = New Rectangle(New Point(Left, 32), LblText.GetPreferredSize(New Size(280 - Left, 0)))
            AddHandler LblText.Click, AddressOf OnWindowClick
            Window.Controls.Add(LblText)

            ' At least 42 tall so the icon (10 + 32) fits, plus a 10-pixel margin: a text label
            ' ending at 60 gives 70.
            Window.ClientSize = New Size(300, Math.Max(LblText.Bottom, 42) + 10)
            Dim Area As Rectangle = Screen.PrimaryScreen.WorkingArea
            ' The border is removed above, so the window's size matches its client size here; this
            ' places it 10 pixels inside the primary screen's working area.
            Window.Location = New Point(Area.Right - Window.Width - 10, Area.Bottom - Window.Height - 10)
            AddHandler Window.Click, AddressOf OnWindowClick
            AddHandler Window.Paint, AddressOf OnWindowPaint

            CloseTimer = New Timer
            ' A zero or negative timeout becomes 1 millisecond, so the balloon closes almost at
            ' once.
            CloseTimer.Interval = Math.Max(TimeoutMs, 1)
            ' The timeout shares the close box's handler, so it closes the balloon without raising
            ' BalloonClick.
            AddHandler CloseTimer.Tick, AddressOf OnCloseClick
            CloseTimer.Start()
            Window.Show()
        End Sub

        Private Sub OnWindowPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
            e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, 0, 0, Window.Width - 1, Window.Height - 1)
        End Sub

        Private Sub OnWindowClick(ByVal sender As Object, ByVal e As EventArgs)
            ' Closing before raising lets a handler that calls ShowBalloon show a new balloon that
            ' is not closed straight afterwards.
            CloseBalloon()
            RaiseEvent BalloonClick(Me)
        End Sub

        Private Sub OnCloseClick(ByVal sender As Object, ByVal e As EventArgs)
            CloseBalloon()
        End Sub

        Private Sub CloseBalloon()
            If CloseTimer IsNot Nothing Then
                ' Disposing the timer stops it, so no Tick can reach a balloon that is already
                ' closed.
                CloseTimer.Dispose()
                CloseTimer = Nothing
            End If
            If Window IsNot Nothing Then
                ' Closing a modeless form that was shown disposes it and the controls it holds.
                Window.Close()
                Window = Nothing
            End If
        End Sub
    End Class
End Namespace
