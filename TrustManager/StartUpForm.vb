''' <summary>
''' The splash shown while the program starts: its name and version, and a line saying what the
''' start is doing. It closes itself once faded out.
''' </summary>
Public Class StartUpForm
    Inherits BaseForm

    Private ReadOnly LblTitle As New BaseLabel
    Private ReadOnly LblVersion As New BaseLabel
    Private ReadOnly LblMessage As New BaseLabel

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        TopMost = True
        ClientSize = New Size(400, 160)
        LblTitle.LabelStyle = Skin.LabelStyle.Styles.H1
        LblTitle.SetBounds(20, 30, 360, 32)
        LblVersion.LabelStyle = Skin.LabelStyle.Styles.H3
        LblVersion.SetBounds(20, 66, 360, 20)
        LblMessage.SetBounds(20, 120, 360, 20)
        Controls.AddRange(New Control() {LblTitle, LblVersion, LblMessage})
    End Sub

    ''' <summary>Repaints at once, because the start runs on the window's own thread.</summary>
    Public Property Message() As String
        Get
            Return LblMessage.Text
        End Get
        Set(ByVal Value As String)
            LblMessage.Text = Value
            LblMessage.Refresh()
        End Set
    End Property

    Public Sub BindData()
        LblTitle.Text = "Trust Manager"
        LblVersion.Text = "Version " & Application.ProductVersion
    End Sub

    Public Shadows Sub FadeOut()
        MyBase.FadeOut(True)
    End Sub
End Class
