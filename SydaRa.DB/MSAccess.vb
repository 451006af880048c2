''' <summary>
''' Builds Jet OLE DB 4.0 connection strings for Access database files and stores them in the
''' inherited ConnectionString. The path-only constructor signs in as admin with an empty password.
''' The four-argument constructor adds the workgroup file, user and password only when each one is
''' non-empty.
''' </summary>
Public Class MSAccess
    Inherits OleDbDatabase


    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal DatabasePath As String)
        MyBase.New()

        ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabasePath & ";User Id=admin;Password=;"
    End Sub
    Public Sub New(ByVal DatabasePath As String, ByVal WorkGroupPath As String, ByVal UserID As String, ByVal Password As String)
        ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DatabasePath & ";"
        If WorkGroupPath <> "" Then
            ConnectionString = ConnectionString & "Jet OLEDB:System Database=" & WorkGroupPath & ";"
        End If
        If UserID <> "" Then
            ConnectionString = ConnectionString & "User Id=" & UserID & ";"
        End If
        If Password <> "" Then
            ConnectionString = ConnectionString & "Password=" & Password & ";"
        End If
    End Sub
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Microsoft Access"
        End Get
    End Property
End Class
