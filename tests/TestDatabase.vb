Imports SydaRa.DB

''' <summary>Copies of the database template that the build lays out in install/Data.</summary>
Friend Module TestDatabase

    Friend Function InstallFolder() As String
        Dim Dir As New DirectoryInfo(Path.GetDirectoryName(GetType(TestDatabase).Assembly.Location))
        While Not File.Exists(Path.Combine(Dir.FullName, "TrustManager.slnx"))
            Dir = Dir.Parent
        End While
        Return Path.Combine(Dir.FullName, "install")
    End Function

    ''' <summary>A new database copied from the template, its connection open.</summary>
    Friend Function NewDatabase() As MSAccess
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bbd")
        File.Copy(Path.Combine(InstallFolder(), "Data", "TrustManagerSchema.bbdschema"), FileName)
        Dim Db As New MSAccess(FileName, FileName.Replace(".bbd", ".bbw"), "", "")
        Db.OpenConnection()
        Return Db
    End Function

    Friend Sub DeleteDatabase(ByVal Db As MSAccess)
        Db.Dispose()
        File.Delete(Db.ConnectionString.Split(";"c)(1).Substring("Data Source=".Length))
    End Sub

End Module
