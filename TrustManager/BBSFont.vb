''' <summary>
''' A font in a form XmlSerializer can save: the settings keep the document font this way.
''' </summary>
Public Class BBSFont
    Public Name As String = "Times New Roman"
    Public Size As Single = 10
    Public Style As FontStyle = FontStyle.Regular
    Public Unit As GraphicsUnit = GraphicsUnit.Point

    Public Sub New()
    End Sub

    Public Sub New(ByVal Font As Font)
        Name = Font.Name
        Size = Font.Size
        Style = Font.Style
        Unit = Font.Unit
    End Sub

    Public Function GetFont() As Font
        Return New Font(Name, Size, Style, Unit)
    End Function
End Class
