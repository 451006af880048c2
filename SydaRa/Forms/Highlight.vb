Namespace Forms
    ''' <summary>
    ''' Shows one small balloon-like window at a time beside a control, pointing the user at it.
    ''' The window closes when clicked, when its time is up, or when the next one is shown.
    ''' </summary>
    Public NotInheritable Class Highlight

        Public Enum HighlightAlign
            TopLeft
            MiddleRight
            Right
            Top
            Left
            BelowLeft
            Below
            CenterLeft
            Bottom
        End Enum

        ''' <summary>Raised when the user clicks "Don't show me tips again" on a tip.</summary>
        Public Shared Event RequestHideTips()

        ''' <summary>When True, tips (AlwaysShow = False) are not shown; messages still are.</summary>
        Public Shared HideTips As Boolean = False

        Private Shared Popup As HighlightWindow

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Shows Message beside Target on the side given by Align. AlwaysShow is True for messages
        ''' the user must see (errors, answers to a menu choice) and False for tips, which HideTips
        ''' suppresses and which offer a link to hide all later tips.
        ''' </summary>
        Public Shared Sub ShowHighlight(ByVal Owner As Control, ByVal Target As Control, ByVal Align As HighlightAlign, ByVal Message As String, ByVal AlwaysShow As Boolean)
            If HideTips AndAlso Not AlwaysShow Then Exit Sub
            DisposeSharedComponents()

            Dim OwnerForm As Form = TryCast(Owner, Form)
            If OwnerForm Is Nothing AndAlso Owner IsNot Nothing Then OwnerForm = Owner.FindForm()
            If OwnerForm Is Nothing Then OwnerForm = Target.FindForm()

            Popup = New HighlightWindow(Message, Not AlwaysShow)
            Dim PopupSize As Size = Popup.Size
            Dim R As Rectangle = Target.RectangleToScreen(Target.ClientRectangle)
            Dim Location As Point
            Select Case Align
                Case HighlightAlign.TopLeft : Location = New Point(R.Left, R.Top - PopupSize.Height)
                Case HighlightAlign.Top : Location = New Point(R.Left + (R.Width - PopupSize.Width) \ 2, R.Top - PopupSize.Height)
                Case HighlightAlign.Right : Location = New Point(R.Right, R.Top)
                Case HighlightAlign.MiddleRight : Location = New Point(R.Right, R.Top + (R.Height - PopupSize.Height) \ 2)
                Case HighlightAlign.Left : Location = New Point(R.Left - PopupSize.Width, R.Top)
                Case HighlightAlign.CenterLeft : Location = New Point(R.Left - PopupSize.Width, R.Top + (R.Height - PopupSize.Height) \ 2)
                Case HighlightAlign.BelowLeft : Location = New Point(R.Left, R.Bottom)
                Case HighlightAlign.Below : Location = New Point(R.Left + (R.Width - PopupSize.Width) \ 2, R.Bottom)
                Case HighlightAlign.Bottom : Location = New Point(R.Left + (R.Width - PopupSize.Width) \ 2, R.Bottom - PopupSize.Height)
            End Select

            'Keep it on the screen
            Dim Area As Rectangle = Screen.FromControl(Target).WorkingArea
            Location.X = Math.Max(Area.Left, Math.Min(Location.X, Area.Right - PopupSize.Width))
            Location.Y = Math.Max(Area.Top, Math.Min(Location.Y, Area.Bottom - PopupSize.Height))
            Popup.Location = Location

            If OwnerForm IsNot Nothing Then
                Popup.Show(OwnerForm)
            Else
                Popup.Show()
            End If
        End Sub

        ''' <summary>Closes and releases the highlight window, if one is open.</summary>
        Public Shared Sub DisposeSharedComponents()
            If Popup Is Nothing Then Exit Sub
            If Not Popup.IsDisposed Then Popup.Dispose()
            Popup = Nothing
        End Sub

        Private Shared Sub OnHideTipsClicked()
            RaiseEvent RequestHideTips()
        End Sub

        ''' <summary>
        ''' Borderless window holding the message, and for a tip a link to hide tips. It closes
        ''' itself after a time that grows with the message's length.
        ''' </summary>
        Private Class HighlightWindow
            Inherits Form

            Private WithEvents CloseTimer As New Timer
            Private WithEvents LblMessage As New Label
            Private WithEvents LnkHideTips As LinkLabel

            Public Sub New(ByVal Message As String, ByVal IsTip As Boolean)
                FormBorderStyle = FormBorderStyle.None
                ShowInTaskbar = False
                StartPosition = FormStartPosition.Manual
                BackColor = SystemColors.Info
                ForeColor = SystemColors.InfoText
                Cursor = Cursors.Hand

                LblMessage.Text = Message
                LblMessage.Bounds = New Rectangle(New Point(8, 8), LblMessage.GetPreferredSize(New Size(260, 0)))
                Controls.Add(LblMessage)

                If IsTip Then
                    LnkHideTips = New LinkLabel
                    LnkHideTips.Text = "Don't show me tips again"
                    LnkHideTips.Bounds = New Rectangle(New Point(8, LblMessage.Bottom + 6), LnkHideTips.GetPreferredSize(New Size(260, 0)))
                    Controls.Add(LnkHideTips)
                End If
                Dim Last As Control = Controls(Controls.Count - 1)
                ClientSize = New Size(Math.Max(LblMessage.Width, Last.Width) + 16, Last.Bottom + 8)

                CloseTimer.Interval = 5000 + 60 * Len(Message)
                CloseTimer.Start()
            End Sub

            Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
                Get
                    Return True
                End Get
            End Property

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                MyBase.OnPaint(e)
                e.Graphics.DrawRectangle(SystemPens.ControlDarkDark, 0, 0, Width - 1, Height - 1)
            End Sub

            Private Sub OnCloseClicked(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click, LblMessage.Click, CloseTimer.Tick
                CloseTimer.Stop()
                Close()
            End Sub

            Private Sub LnkHideTips_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LnkHideTips.LinkClicked
                Close()
                OnHideTipsClicked()
            End Sub

            Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
                If Disposing Then CloseTimer.Dispose()
                MyBase.Dispose(Disposing)
            End Sub
        End Class
    End Class
End Namespace
