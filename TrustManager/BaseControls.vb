''' <summary>
''' The skinned controls that the forms are built from, beside BaseTextBox and BaseGroupBox: each
''' starts in the skin's body face and size.
''' </summary>
Public Class BaseButton
    Inherits System.Windows.Forms.Button

    Public Sub New()
        Font = New System.Drawing.Font(Skin.Body.Face, Skin.Body.FontSize, FontStyle.Regular, GraphicsUnit.Point)
    End Sub
End Class

Public Class BaseCheckBox
    Inherits System.Windows.Forms.CheckBox

    Public Sub New()
        Font = New System.Drawing.Font(Skin.Body.Face, Skin.Body.FontSize, FontStyle.Regular, GraphicsUnit.Point)
    End Sub
End Class

Public Class BaseComboBox
    Inherits System.Windows.Forms.ComboBox

    Public Sub New()
        Font = New System.Drawing.Font(Skin.Body.Face, Skin.Body.FontSize, FontStyle.Regular, GraphicsUnit.Point)
    End Sub
End Class

Public Class BaseControl
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        Font = New System.Drawing.Font(Skin.Body.Face, Skin.Body.FontSize, FontStyle.Regular, GraphicsUnit.Point)
    End Sub
End Class

Public Class BaseDataGrid
    Inherits System.Windows.Forms.DataGrid

    Public Sub New()
        Font = New System.Drawing.Font(Skin.Body.Face, Skin.Body.FontSize, FontStyle.Regular, GraphicsUnit.Point)
    End Sub
End Class
