Imports OleDb

Public Class MSExcel
    Inherits OleDbDatabase

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal PathToExcelFile As String)
        MyBase.New()
        ' HDR=YES treats the first sheet row as column names, and IMEX=1 makes Jet read mixed-type
        ' columns as text.
        ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & PathToExcelFile & ";Extended Properties=""Excel 8.0;HDR=YES;IMEX=1"""
    End Sub
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Microsoft Excel"
        End Get
    End Property

    Public Overrides Function db_GetTables() As DataTable
        ' The restriction array keeps only rows whose TABLE_TYPE is "Table", and column 2 holds
        ' TABLE_NAME.
        Dim dt As DataTable = CType(DBConn(), OleDbConnection).GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "Table"})
        Dim ret As New DataTable
        ret.Columns.Add("ownername")
        ret.Columns.Add("tablename")
        Dim newRow As DataRow
        For Each row As DataRow In dt.Rows
            newRow = ret.NewRow
            newRow("ownername") = ""
            ' Sheet names can come back wrapped in single quotes, and these trims remove them.
            ' Owner is left blank.
            newRow("tablename") = CStr(row(2)).TrimStart("'"c).TrimEnd("'"c)
            ret.Rows.Add(newRow)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Returns an empty table that has name, text and length columns, so callers get no rows.
    ''' </summary>
    Public Overrides Function db_GetViews() As DataTable
        Dim ret As New DataTable
        ret.Columns.Add("name")
        ret.Columns.Add("text")
        ret.Columns.Add("length")
        Return ret
    End Function
End Class
