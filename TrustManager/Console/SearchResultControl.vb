''' <summary>
''' A clickable heading with a description underneath, used as a button on the search panels.
''' A click anywhere on it, or Enter or Space while it has the focus, raises ItemClicked with
''' ItemID.
''' </summary>
Public Class SearchResultControl
    Inherits BaseControl

    Public Event ItemClicked(ByVal ItemID As Integer)

    ''' <summary>
    ''' Passed back by ItemClicked, so one handler can serve several results. The search panels'
    ''' buttons leave it at 0.
    ''' </summary>
    Public ItemID As Integer = 0

    Public Property Heading() As String
        Get
            Return LblHeading.Text
        End Get
        Set(ByVal Value As String)
            LblHeading.Text = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return LblDescription.Text
        End Get
        Set(ByVal Value As String)
            LblDescription.Text = Value
            ToolTip1.SetToolTip(LblDescription, Value)
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The whole control reacts as one button.
        SetStyle(ControlStyles.Selectable, True)
        Cursor = Cursors.Hand
    End Sub

    Private Sub Me_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, LblHeading.Click, LblDescription.Click
        Focus()
        RaiseEvent ItemClicked(ItemID)
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space Then
            e.Handled = True
            RaiseEvent ItemClicked(ItemID)
        End If
    End Sub

    ''' <summary>
    ''' The heading is underlined while the mouse is anywhere over the control, as a link is.
    ''' </summary>
    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter, LblHeading.MouseEnter, LblDescription.MouseEnter
        LblHeading.Font = New Font(LblHeading.Font, FontStyle.Bold Or FontStyle.Underline)
    End Sub

    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave, LblHeading.MouseLeave, LblDescription.MouseLeave
        ' Moving from the control onto one of its labels also raises MouseLeave, so the underline
        ' only goes when the mouse is really outside.
        If ClientRectangle.Contains(PointToClient(Control.MousePosition)) Then Exit Sub
        LblHeading.Font = New Font(LblHeading.Font, FontStyle.Bold)
    End Sub

    ''' <summary>A dotted frame shows the focus, as on a button.</summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If Focused Then
            ControlPaint.DrawFocusRectangle(e.Graphics, New Rectangle(1, 1, Width - 2, Height - 2))
        End If
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

End Class
