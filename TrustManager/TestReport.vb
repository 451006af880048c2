' Provides a test form with buttons for trying out report generation. One button loads an XML
' template and hands it to MSWordGenerator to drive Word. Another applies an XSLT stylesheet to a
' fixed XML file, writes HTML and opens it with the default handler. A shared helper lists a
' type's public instance properties in a message box. Errors in the button handlers are only
' written to trace output.
Imports System.Windows.Forms
Imports System.Xml
Imports System.Text

Public Class TestReport

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Shared Sub GetProperties(ByRef theType As Type)

        Dim oProps() As Reflection.PropertyInfo
        Dim oProp As Reflection.PropertyInfo
        Dim message As String

        oProps = theType.GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

        For Each oProp In oProps
            With oProp
                ' The message starts as Nothing, which concatenates as empty, so the text begins
                ' with a line break. A type with no public instance properties shows an empty box.
                message += vbCrLf & .Name & " is of type " & .PropertyType.ToString
            End With
        Next

        MsgBox(message)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim xml As New XmlDocument()
        Try
            ' The file is parsed as XML whatever its extension; a parse failure goes to trace
            ' output and Word is not started.
            xml.Load("X:\Projects\TrustManager2003\TrustManager\Reports\Templates\testdoc.doc")

            Dim msword As New MSWordGenerator
            msword.Generate(xml)
        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub ButtonsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try


            Dim xml As New XmlDocument
            xml.Load("c:\temp\cds.xml")

            Dim xtw As XmlTextWriter

            Dim xslt As New System.Xml.Xsl.XslTransform()
            xslt.Load("c:\temp\cds.xslt")

            ' Encoding.Default is the system's ANSI code page, not UTF-8.
            xtw = New XmlTextWriter("c:\temp\cds.html", Encoding.Default)
            xslt.Transform(xml, Nothing, xtw)
            xtw.Close()

            ' The writer is closed before this line, so the HTML file is complete when the default
            ' program opens it.
            Process.Start("c:\temp\cds.html")

        Catch ex As Exception
            Trace.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The handler is empty, so Button3 has no effect.
    ''' </summary>
    Private Sub Button1_Click_old(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
    End Sub

End Class
