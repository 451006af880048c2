Imports SydaRa

''' <summary>
''' Note is a plain type with one public text field, used as the object in the serialization and
''' undo tests.
''' </summary>
Public Class Note
    Public Text As String = ""
End Class

Public Class SydaRaTests

    <Fact>
    Public Sub EncryptionRoundTripsAndRefusesPlainText()
        Dim Crypt As New Encryption.ASCII
        Dim Plain As String = "<data>Smith Family Trust é</data>"
        ' The cipher must not look like XML (no leading "<") and must hold no NUL characters; the
        ' non-ASCII é must survive the round trip.
        Dim Cipher As String = Crypt.Encrypt(Plain)
        Assert.False(Cipher.StartsWith("<"))
        Assert.Equal(-1, Cipher.IndexOf(Chr(0)))
        Assert.NotEqual(Plain, Cipher)
        Assert.Equal(Plain, Crypt.Decrypt(Cipher))
        ' An empty string round-trips to an empty string.
        Assert.Equal("", Crypt.Decrypt(Crypt.Encrypt("")))
        ' Text that was never encrypted, letters or digits alike, makes Decrypt throw rather than
        ' return garbage.
        Assert.ThrowsAny(Of Exception)(Function() Crypt.Decrypt("Smith Family Trust"))
        Assert.ThrowsAny(Of Exception)(Function() Crypt.Decrypt("12345"))
    End Sub

    <Fact>
    Public Sub ConversionNeverThrows()
        ' Each of Nothing, DBNull, an empty string and unparsable text gives the type's empty
        ' value: 0, 0.0, Date.MinValue or False.
        For Each Empty As Object In New Object() {Nothing, DBNull.Value, "", "not a value"}
            Assert.Equal(0, Conversion.ToInteger(Empty))
            Assert.Equal(0.0, Conversion.ToDouble(Empty))
            Assert.Equal(Date.MinValue, Conversion.ToDate(Empty))
            Assert.False(Conversion.ToBoolean(Empty))
        Next
        Assert.Equal("", Conversion.ToText(Nothing))
        Assert.Equal("", Conversion.ToText(DBNull.Value))
        Assert.Equal("12", Conversion.ToText(12))
        Assert.Equal(7, Conversion.ToInteger("7"))
        Assert.Equal(7, Conversion.ToInteger(7L))
        ' 10,000,000,000 is beyond Integer's maximum of 2,147,483,647, so the conversion gives 0
        ' instead of overflowing.
        Assert.Equal(0, Conversion.ToInteger(10000000000L))
        ' A leading space and a comma group separator are accepted in the text.
        Assert.Equal(1500.5, Conversion.ToDouble(" 1,500.50"))
        Assert.True(Conversion.ToBoolean("True"))
        Assert.True(Conversion.ToBoolean("true"))
        Assert.False(Conversion.ToBoolean("False"))
        ' -1 counts as true, the value Visual Basic uses for True.
        Assert.True(Conversion.ToBoolean(-1))
        Assert.Equal(New Date(2024, 3, 5), Conversion.ToDate("5 Mar 2024"))
        Assert.Equal(New Date(2024, 3, 5), Conversion.ToDate(New Date(2024, 3, 5)))
    End Sub

    <Fact>
    Public Sub RegistryEditorRoundTrip()
        ' The editor works under HKEY_CURRENT_USER\Software\TrustManagerTests, the key the Finally
        ' block deletes; a missing value reads as an empty string.
        Dim Reg As New RegistryEditor("TrustManagerTests")
        Assert.Equal("", Reg.GetKey("missing_" & Guid.NewGuid().ToString("N")))
        Try
            Reg.SetKey("value", "1234-5678")
            ' A second editor reads the value the first one wrote, so the value is kept in the
            ' registry and not in the instance.
            Assert.Equal("1234-5678", New RegistryEditor("TrustManagerTests").GetKey("value"))
        Finally
            ' The key is removed even when an assertion fails, so no run leaves values behind.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\TrustManagerTests")
        End Try
    End Sub

    <Fact>
    Public Sub SerializationSavesEncryptedAndLoadsPlainXml()
        Dim FileName As String = Path.GetTempFileName()
        Dim Saved As New Note With {.Text = "Gift letter"}
        Assert.True(Objects.Serialization.SaveObjectToDisk(Saved, FileName, "data"))
        ' The saved file does not start with "<", so what was written is not plain XML.
        Assert.False(File.ReadAllText(FileName).StartsWith("<"))
        Assert.Equal("Gift letter", CType(Objects.Serialization.LoadObjectFromDisk(GetType(Note), FileName, "data"), Note).Text)

        ' A plain XML file under the same "data" root also loads.
        File.WriteAllText(FileName, "<data><Note><Text>Plain letter</Text></Note></data>")
        Assert.Equal("Plain letter", CType(Objects.Serialization.LoadObjectFromDisk(GetType(Note), FileName, "data"), Note).Text)
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub UndoReturnsSavedVersionsNewestFirst()
        Dim Stack As New Objects.UndoRedo
        Stack.Save(New Note With {.Text = "first"})
        Stack.Save(New Note With {.Text = "second"})
        ' Saved objects come back newest first.
        Assert.Equal("second", CType(Stack.Undo(GetType(Note)), Note).Text)
        Assert.Equal("first", CType(Stack.Undo(GetType(Note)), Note).Text)
        ' Once every saved version is taken, Undo returns Nothing.
        Assert.Null(Stack.Undo(GetType(Note)))
        Stack.Dispose()
    End Sub

    <Fact>
    Public Sub ParseReadsAttributesAndUrls()
        Assert.Equal("red", Text.Parse.GetCSSAttribute("color", "width:5px;color:red"))
        ' A property that is not in the style gives an empty string.
        Assert.Equal("", Text.Parse.GetCSSAttribute("color", "width:5px"))
        Assert.Equal("12px", Text.Parse.GetCSSAttribute("font-size", "color:red;font-size:12px"))
        Assert.Equal("main", Text.Parse.GetHTMLAttribute("id", "<div id=""main"" class=x>"))
        Assert.Equal("http://www.example.com/contact.html", Text.Parse.GetFullUrl("www.example.com/docs/index.html", "../contact.html"))
    End Sub

    ''' <summary>
    ''' Settings are keyed by enum members, so this enum supplies two keys for the settings test.
    ''' </summary>
    Private Enum Keys
        CompanyName
        DatabasePath
    End Enum

    <Fact>
    Public Sub SettingsKeepTheirValuesInTheirFile()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim Saved As New SydaRa.Forms.Settings With {.PathToSettingsFile = FileName}
        ' Asking for a missing key returns the given default and creates the settings file.
        Assert.Equal("none", Saved.GetSetting(Keys.CompanyName, "none"))
        Assert.True(File.Exists(FileName))
        Saved.SetSetting(Keys.CompanyName, "Lee & Co")
        ' A second instance pointed at the same file reads the saved value, and a key never set
        ' reads as an empty string.
        Dim Read As New SydaRa.Forms.Settings With {.PathToSettingsFile = FileName}
        Assert.Equal("Lee & Co", Read.GetSetting(Keys.CompanyName))
        Assert.Equal("", Read.GetSetting(Keys.DatabasePath))
        ' With the path cleared the instance no longer reads the file, so the saved company name
        ' comes back empty.
        Read.PathToSettingsFile = ""
        Assert.Equal("", Read.GetSetting(Keys.CompanyName))
        File.Delete(FileName)
    End Sub

End Class
