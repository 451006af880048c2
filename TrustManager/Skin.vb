''' <summary>
''' Holds shared text styles for large, medium and small headings, body text and info text. Each
''' style is a LabelStyle holding a colour, point size, font face and font style, and the nested
''' Styles enum numbers the same five styles from 0 to 4.
''' </summary>
Public Class Skin
    ''' <summary>
    ''' These are public mutable shared fields, so changing one affects every later reader of it.
    ''' </summary>
    Public Shared H1 As New LabelStyle(Color.DimGray, 16, "Arial", FontStyle.Regular)
    Public Shared H2 As New LabelStyle(Color.DimGray, 10, "Arial", FontStyle.Bold)
    Public Shared H3 As New LabelStyle(Color.Gray, 9, "Arial", FontStyle.Bold)
    Public Shared Body As New LabelStyle(Color.Black, 8, "Arial", FontStyle.Regular)
    Public Shared Info As New LabelStyle(Color.DimGray, 8, "Arial", FontStyle.Regular)

    Public Class LabelStyle

        Public Enum Styles
            H1 = 0
            H2 = 1
            H3 = 2
            BODY = 3
            INFO = 4
        End Enum

        Public ForeColor As Color
        Public FontSize As Integer
        Public Face As String
        Public FontStyle As FontStyle = System.Drawing.FontStyle.Regular

        Public Sub New(ByVal ForeColor As Color, ByVal FontSize As Integer, ByVal Face As String, ByVal FontStyle As FontStyle)
            Me.ForeColor = ForeColor
            Me.FontSize = FontSize
            Me.Face = Face
            Me.FontStyle = FontStyle
        End Sub

    End Class
End Class
