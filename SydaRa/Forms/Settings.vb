Imports System.Xml

Namespace Forms
    ''' <summary>
    ''' Named settings kept in an XML file at PathToSettingsFile, which is made when first read if it
    ''' is not there. Keys are enum members, stored by name. A missing key or path gives the default.
    ''' </summary>
    Public Class Settings
        Private _PathToSettingsFile As String = ""
        Private Values As Hashtable

        Public Property PathToSettingsFile() As String
            Get
                Return _PathToSettingsFile
            End Get
            Set(ByVal Value As String)
                ' Nothing becomes "" through ToText; clearing the cache makes the next read load
                ' from the new path.
                _PathToSettingsFile = Conversion.ToText(Value)
                Values = Nothing
            End Set
        End Property

        Public Function GetSetting(ByVal Key As [Enum], Optional ByVal DefaultValue As String = "") As String
            ' Load reads the file once and caches it. Keys are enum member names only, so members
            ' with the same name in two enums share one value.
            If Load().Contains(Key.ToString()) Then Return CStr(Values(Key.ToString()))
            Return DefaultValue
        End Function

        Public Sub SetSetting(ByVal Key As [Enum], ByVal Value As String)
            ' Each change rewrites the whole file at once.
            Load()(Key.ToString()) = Conversion.ToText(Value)
            Save()
        End Sub

        Private Function Load() As Hashtable
            If Values IsNot Nothing Then Return Values
            Values = New Hashtable
            ' With no path, settings live only in memory; Save skips writing too.
            If _PathToSettingsFile = "" Then Return Values
            If Not System.IO.File.Exists(_PathToSettingsFile) Then
                ' Writes a settings root with one entry for each cached value (none yet), so the
                ' file exists from then on.
                Save()
                Return Values
            End If
            Dim Doc As New XmlDocument
            Doc.Load(_PathToSettingsFile)
            ' Only direct "setting" children of the root are read; a repeated name keeps the last
            ' one, and a missing name attribute is stored under "".
            For Each Setting As XmlElement In Doc.DocumentElement.SelectNodes("setting")
                Values(Setting.GetAttribute("name")) = Setting.InnerText
            Next
            Return Values
        End Function

        Private Sub Save()
            If _PathToSettingsFile = "" Then Exit Sub
            Dim Doc As New XmlDocument
            Dim Root As XmlElement = Doc.AppendChild(Doc.CreateElement("settings"))
            ' Hashtable order, so the order of entries in the file is not fixed.
            For Each Pair As DictionaryEntry In Values
                Dim Setting As XmlElement = Root.AppendChild(Doc.CreateElement("setting"))
                Setting.SetAttribute("name", CStr(Pair.Key))
                Setting.InnerText = CStr(Pair.Value)
            Next
            Doc.Save(_PathToSettingsFile)
        End Sub
    End Class
End Namespace
