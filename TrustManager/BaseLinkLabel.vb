Imports System.Windows.Forms

Public Class BaseLinkLabel
    Private _Font As Font

    ''' <summary>
    ''' Defaults on first read to the skin body face and size in Regular style. The constructor also
    ''' makes the back colour transparent.
    ''' </summary>
    Public Overrides Property Font() As System.Drawing.Font
        Get
            If (_Font Is Nothing) Then
                _Font = New System.Drawing.Font(Skin.Body.Face, Skin.Body.FontSize, FontStyle.Regular, GraphicsUnit.Point)
            End If

            Return _Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            _Font = Value
        End Set

    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.BackColor = System.Drawing.Color.Transparent

    End Sub

    ''' <summary>
    ''' Mono clips the end of a link label's text, and hit-tests it where its own layout would put
    ''' the text, not where it is drawn. So the text is drawn here, and any left click on the label
    ''' follows its link.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Flags As TextFormatFlags = TextFormatFlags.WordBreak
        Select Case TextAlign
            Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : Flags = Flags Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : Flags = Flags Or TextFormatFlags.Right
        End Select
        Select Case TextAlign
            Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : Flags = Flags Or TextFormatFlags.VerticalCenter
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : Flags = Flags Or TextFormatFlags.Bottom
        End Select
        OnPaintBackground(e)
        Dim TextColor As Color = LinkColor
        If Not Enabled Then TextColor = DisabledLinkColor
        Using LinkFont As New Font(Font, FontStyle.Underline)
            TextRenderer.DrawText(e.Graphics, Text, LinkFont, ClientRectangle, TextColor, Flags)
        End Using
    End Sub

    ' Set when Mono's own hit-test raised the click, so OnMouseUp does not raise it a second time.
    Private _LinkClickRaised As Boolean

    Protected Overrides Sub OnLinkClicked(ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        _LinkClickRaised = True
        MyBase.OnLinkClicked(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        _LinkClickRaised = False
        MyBase.OnMouseUp(e)
        If Not _LinkClickRaised AndAlso Enabled AndAlso e.Button = MouseButtons.Left AndAlso Links.Count > 0 Then OnLinkClicked(New LinkLabelLinkClickedEventArgs(Links(0)))
    End Sub

End Class
