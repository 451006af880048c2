''' <summary>Adds, edits and removes the firm's staff.</summary>
Public Class ManageStaffForm
    Inherits BaseForm
End Class
