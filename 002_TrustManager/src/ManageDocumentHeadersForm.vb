''' <summary>Hosts ManageDocumentHeadersControl: the header images documents can carry.</summary>
Public Class ManageDocumentHeadersForm
    Inherits BaseForm
End Class
