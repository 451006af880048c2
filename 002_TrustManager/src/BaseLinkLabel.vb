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

End Class
