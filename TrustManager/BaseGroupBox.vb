Imports System.Windows.Forms

Public Class BaseGroupBox
    Private _Font As System.Drawing.Font

    ''' <summary>
    ''' Defaults on first read to the skin body face and size, always in Regular style. A value that
    ''' is set replaces it.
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

    End Sub

End Class
