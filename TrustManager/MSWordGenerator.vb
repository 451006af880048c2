' Drives a Word automation object from an XML template using late-bound reflection calls. Generate
' creates the Word application and passes the root's "property" and "method" child elements to
' SetProperties. For each element, SetProperties reads its name attribute and its args/arg values
' and then calls the method or sets the property. For nested "property" children, it reads the
' member's value, recurses into it and assigns the value back.
Imports System.Xml
Imports System.Reflection

Public Class MSWordGenerator

    ''' <summary>
    ''' Starts Word and applies the template's top-level property and method elements to it.
    ''' </summary>
    Public Sub Generate(ByVal Template As XmlDocument)
        Dim Word As Object = New Microsoft.Office.Interop.Word.Application
        SetProperties(Word, Template.DocumentElement.SelectNodes("property|method"))
    End Sub

    Private Sub SetProperties(ByRef TypeInstance As Object, ByVal Properties As XmlNodeList)
        Dim t As Type, prop As XmlElement
        t = TypeInstance.GetType
        Dim args() As Object, a As Integer, itm As String, value As String, propValue As Object
        For Each prop In Properties
            itm = prop.Attributes("name").Value
            Trace.WriteLine("Loading value for member " & itm)
            ' With no args/arg children this gives an empty array: upper bound -1, length 0.
            ReDim args(prop.SelectNodes("args/arg").Count - 1)
            For a = 0 To args.Length - 1
                value = prop.SelectNodes("args/arg")(a).Attributes("value").Value
                args(a) = value
            Next
            Select Case prop.Name
                Case "method"
                    t.InvokeMember(itm, BindingFlags.InvokeMethod, Nothing, TypeInstance, Nothing)
                Case "property"
                    ' A property element without args is not assigned; only its nested property
                    ' children, if any, are applied.
                    If args.Length > 0 Then t.InvokeMember(itm, BindingFlags.SetField Or BindingFlags.SetProperty, Nothing, TypeInstance, args)
            End Select
            If prop.SelectNodes("property").Count > 0 Then
                propValue = t.InvokeMember(itm, BindingFlags.Instance Or BindingFlags.GetField Or BindingFlags.GetProperty, Nothing, TypeInstance, Nothing)
                ' The value is written back after the recursion so that changes still reach the
                ' parent if the getter returns a copy.
                SetProperties(propValue, prop.SelectNodes("property"))
                t.InvokeMember(itm, BindingFlags.SetField Or BindingFlags.SetProperty, Nothing, TypeInstance, New Object() {propValue})
            End If
        Next
    End Sub

End Class
