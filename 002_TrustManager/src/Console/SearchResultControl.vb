''' <summary>A clickable heading with a description underneath, used as a button on the search panels.</summary>
Public Class SearchResultControl
    Inherits BaseControl

    Public Event ItemClicked(ByVal ItemID As Integer)
    Public Heading As String = ""
    Public Description As String = ""
End Class
