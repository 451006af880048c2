Imports Microsoft.Office.Interop.Word
Imports Microsoft.Win32
Imports TrustsDB

Public Module [Global]
    ''' <summary>
    ''' Simple function that returns true / false depending on whether word is installed
    ''' </summary>
    Public Function MicrosoftWordIsInstalled() As Boolean
        Dim RKey As Microsoft.Win32.RegistryKey
        Dim WordKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot

        'Default to false
        MicrosoftWordIsInstalled = False

        Try
            'Use the registry hash entry to resolve the path
            RKey = WordKey.OpenSubKey("Word.Application")
            MicrosoftWordIsInstalled = Not (RKey Is Nothing)
        Catch ex As Exception
            Trace.WriteLine("Could not check registry key: " & ex.ToString)
            MicrosoftWordIsInstalled = False
        Finally
            '---close the Key---
            If Not RKey Is Nothing Then
                ' RKey stays Nothing when OpenSubKey threw or found nothing, so Close runs only on
                ' a key that was opened.
                RKey.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' A convenience function that creates the address label, the introduction etc for the current client(s).
    ''' This process is also generic, so should probably be taken out of Word Documents, but who cares...
    ''' </summary>
    Function CreateAddress(ByVal Client1 As Data.DataRow, ByVal Client2 As Data.DataRow, ByRef Address1 As String, ByRef Intro1 As String, ByRef Address2 As String, ByRef Intro2 As String) As Integer
        'Sets the addresses for the given client(s) which could be one or two people
        If Client2 Is Nothing Then
            'Only Client 1
            Intro1 = "Dear " & SydaRa.Conversion.ToText(Client1("FirstName"))
            ' With a single client, Intro2 and Address2 are never assigned.
            Address1 = PersonDB.ParsePersonInitials(Client1, True)
            Address1 = Address1 & vbCrLf & PersonDB.ParseAddress(Client1)
            Return 1
        Else
            ' Addresses are compared case-insensitively. A match gives one combined letter, e.g.
            ' "Dear Ann and Bob", and a return of 1 with Intro2 and Address2 left untouched.
            If PersonDB.ParseAddress(Client2).ToLower = PersonDB.ParseAddress(Client1).ToLower Then
                'Both clients
                Intro1 = "Dear " & SydaRa.Conversion.ToText(Client1("FirstName"))
                Intro1 &= " and " & SydaRa.Conversion.ToText(Client2("FirstName"))

                ' Last names are compared exactly, case included. Only when they match is
                ' Client1's name parsed with False.
                If SydaRa.Conversion.ToText(Client1("LastName")) = SydaRa.Conversion.ToText(Client2("LastName")) Then
                    'Client 1 & 2
                    Address1 = PersonDB.ParsePersonInitials(Client1, False) & " & " & PersonDB.ParsePersonInitials(Client2, True)
                Else
                    'Client 1 & 2
                    Address1 = PersonDB.ParsePersonInitials(Client1, True) & " & " & PersonDB.ParsePersonInitials(Client2, True)
                End If
                Address1 = Address1 & vbCrLf & PersonDB.ParseAddress(Client1)

                Return 1
            Else
                'Single Client + Another single client
                'Only Client 1
                Intro1 = "Dear " & SydaRa.Conversion.ToText(Client1("FirstName"))
                Address1 = PersonDB.ParsePersonInitials(Client1, True)
                Address1 = Address1 & vbCrLf & PersonDB.ParseAddress(Client1)

                'Only Client 2
                Intro2 = "Dear " & SydaRa.Conversion.ToText(Client2("FirstName"))
                Address2 = PersonDB.ParsePersonInitials(Client2, True)
                Address2 = Address2 & vbCrLf & PersonDB.ParseAddress(Client2)
                ' 2 is returned only here, when both clients exist and their addresses differ.
                ' Each client then gets an address block of their own.
                Return 2
            End If
        End If

    End Function

End Module
