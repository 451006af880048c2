' Describes one list column: its header text, its ColumnType for LV.ColumnTypes, and its header
' width.
Imports SydaRa.Forms.Controls.ListView

Public Class ListViewColumn

    Public Name As String
    Public ColumnType As ColumnType
    Public Width As Integer

    Public Sub New(ByVal Name As String, ByVal ColumnType As ColumnType, ByVal Width As Integer)
        Me.Name = Name
        Me.ColumnType = ColumnType
        Me.Width = Width
    End Sub

End Class
