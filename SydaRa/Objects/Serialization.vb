' Converts objects to and from XML with XmlSerializer and stores them on disk, and converts
' bitmaps to and from Base64 PNG text. Saving wraps the serialized element in a named root
' element, passes the XML text through Encryption.ASCII.Encrypt and writes it. Loading reverses
' this: it decrypts the text unless it begins with "<", then hands the root's first child to
' Deserialize. Load with the same root name and type used to save.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports SydaRa.Encryption
Imports SydaRa.Objects.Serialization

Namespace Objects
    Public Class Serialization

#Region "Top Level"
        Public Shared Function LoadObjectFromDisk(ByVal ReturnType As System.Type, ByVal PathOnDisk As String, Optional ByVal RootNodeName As String = "data") As Object
            'Loads an Object from Disk
            Dim xmlContent As String
            Dim SR As StreamReader
            Dim DocElm As XmlElement
            Dim xdoc As New XmlDocument
            SR = File.OpenText(PathOnDisk)
            xmlContent = SR.ReadToEnd()
            SR.Close()
            ' The leading "<" test lets plain XML files load as they are; any other text goes
            ' through Decrypt before parsing.
            If Not xmlContent.StartsWith("<") Then
                'Any file that does not start as XML is presumed to be encrypted
                Dim encrypt As New Encryption.ASCII
                xmlContent = encrypt.Decrypt(xmlContent)
            End If
            xdoc.LoadXml(xmlContent)
            ' ChildNodes(0) is taken to be the serialized object, so whitespace or a comment
            ' before it would be picked instead. A root name that does not match leaves
            ' SelectSingleNode returning Nothing, and this line throws.
            DocElm = xdoc.SelectSingleNode(RootNodeName).ChildNodes(0)
            Return Deserialize(DocElm, ReturnType)
        End Function
        Public Shared Function SaveObjectToDisk(ByVal MyObject As Object, ByVal PathOnDisk As String, Optional ByVal RootNodeName As String = "data") As Boolean
            Dim SW As StreamWriter
            Dim Xdoc As XmlDocument = SerializeToXDoc(MyObject, RootNodeName)
            Dim xmlContent As String = Xdoc.OuterXml
            ' OuterXml of the built document starts with the root tag, so the saved text goes
            ' through Encrypt.
            If xmlContent.StartsWith("<") Then
                'Encrypting can be a hindrance.  Use a simple encryption method in place.
                Dim encrypt As New Encryption.ASCII
                xmlContent = encrypt.Encrypt(xmlContent)
            End If
            ' Write failures are traced and reported as False instead of thrown; errors from
            ' encryption above are not caught here.
            Try
                SW = New StreamWriter(PathOnDisk)
                SW.Write(xmlContent)
            Catch ex As Exception
                Trace.WriteLine("Your object could not be saved: " & ex.Message, "error")
                Return False
            Finally
                If Not SW Is Nothing Then SW.Close()
            End Try
            Return True
        End Function
#End Region

#Region "Conversion to and from XDoc"

        ''' <summary>
        ''' The element from Serialize belongs to another document, so it must be deep-imported
        ''' before appending. The result is shaped like
        ''' &lt;data&gt;&lt;TypeName&gt;...&lt;/TypeName&gt;&lt;/data&gt;.
        ''' </summary>
        Public Shared Function SerializeToXDoc(ByVal MyObject As Object, Optional ByVal RootNodeName As String = "data") As XmlDocument
            Dim Xdoc As New XmlDocument
            Dim NewElm As XmlElement
            Dim XRoot As XmlElement = Xdoc.CreateElement(RootNodeName)
            Xdoc.AppendChild(XRoot)
            NewElm = Serialize(MyObject)
            XRoot.AppendChild(Xdoc.ImportNode(NewElm, True))
            Return Xdoc
        End Function

        ''' <summary>
        ''' Deserializes the document element itself, so a document built by SerializeToXDoc, whose
        ''' root is the wrapper, does not fit here.
        ''' </summary>
        Public Shared Function DeserializedFromXDoc(ByVal SourceXml As XmlDocument, ByVal TargetType As System.Type) As Object
            Dim XElm As XmlElement = SourceXml.DocumentElement
            Return Deserialize(XElm, TargetType)
        End Function

        ''' <summary>
        ''' A non-empty ArrayName replaces the root element name derived from the type. MyObject
        ''' must not be Nothing, because its runtime type selects the serializer.
        ''' </summary>
        Public Shared Function Serialize(ByVal MyObject As Object, Optional ByVal ArrayName As String = "") As XmlElement
            Dim Xdoc As New XmlDocument
            Dim xSer As XmlSerializer
            If ArrayName.Length > 0 Then
                xSer = New XmlSerializer(MyObject.GetType(), New XmlRootAttribute(ArrayName))
            Else
                xSer = New XmlSerializer(MyObject.GetType)
            End If
            Dim mStream As MemoryStream = New MemoryStream()
            xSer.Serialize(mStream, MyObject)
            ' Serialize leaves the stream at its end, so it must be rewound before loading.
            mStream.Seek(0, SeekOrigin.Begin)
            Xdoc.Load(mStream)
            mStream.Close()
            mStream = Nothing
            xSer = Nothing
            Return Xdoc.DocumentElement
        End Function

        Public Shared Function Deserialize(ByVal SourceXml As XmlElement, ByVal TargetType As System.Type) As Object
            Dim obj As Object
            Dim nav As XmlNodeReader
            ' This serializer expects the type's default root name, so an element renamed through
            ' ArrayName fails to deserialize here.
            Dim xSer As New XmlSerializer(TargetType)
            nav = New XmlNodeReader(SourceXml)
            obj = xSer.Deserialize(CType(nav, XmlReader))
            xSer = Nothing
            Return obj
        End Function
#End Region

#Region "BitmapToString"
        ''' <summary>
        ''' Any image format Bitmap can read is re-encoded as PNG before Base64; on failure the
        ''' error is traced and an empty string is returned.
        ''' </summary>
        Public Function BitmapToString(ByVal sImagePath As String) As String
            Try
                Dim str As New MemoryStream
                Dim bpImage As New Bitmap(sImagePath)
                bpImage.Save(str, ImageFormat.Png)
                Dim byteData As [Byte]() = str.ToArray()
                Dim StringData As String = Convert.ToBase64String(byteData)
                str.Flush()
                str.Close()
                bpImage.Dispose()
                'Return the Base64 Encoded Image
                Return StringData
            Catch ex As Exception
                Trace.WriteLine("Error serializing image: " & ex.ToString)
                Return String.Empty
            End Try

        End Function
        Public Shared Function BitmapToString(ByVal bImage As Bitmap) As String
            If bImage Is Nothing Then Return ""
            Try
                Dim str As New MemoryStream
                bImage.Save(str, ImageFormat.Png)
                Dim byteData As [Byte]() = str.ToArray
                str.Close()
                Dim StringData As String = Convert.ToBase64String(byteData)
                byteData = Nothing
                Return StringData
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function
        ''' <summary>
        ''' Empty input, bad Base64 and unreadable image data all yield Nothing. Copying into a new
        ''' Bitmap lets the stream close, since an image loaded from a stream otherwise depends on
        ''' it.
        ''' </summary>
        Public Shared Function StringToBitmap(ByVal sImageData As String) As Bitmap
            Try
                If sImageData = "" Then
                    Return Nothing
                Else
                    Dim str As New MemoryStream(Convert.FromBase64String(sImageData))
                    Dim srcImage As Image = Bitmap.FromStream(str)
                    Dim bpImage As New Drawing.Bitmap(srcImage)
                    srcImage.Dispose()
                    str.Close()
                    Return bpImage
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region
    End Class
End Namespace
