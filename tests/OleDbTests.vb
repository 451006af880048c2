Imports SydaRa.DB
Imports SydaRa.DB.DBInspector.DBEntities

' The Access (Jet) stand-in in stubs/OleDb, driven through the program's own MSAccess class on a
' temporary SQLite .bbd file, with tables declared in the SQLite types the schema script uses.
Public Class OleDbTests
    Implements IDisposable

    Private ReadOnly FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".bbd")
    Private ReadOnly Db As New MSAccess(FileName, FileName.Replace(".bbd", ".bbw"), "", "")

    Public Sub New()
        Db.OpenConnection()
        Db.RunSQL("CREATE TABLE Person (PersonID INTEGER PRIMARY KEY AUTOINCREMENT, FirstName TEXT(50) COLLATE NOCASE, " &
                  "LastName TEXT(50) COLLATE NOCASE, Notes TEXT COLLATE NOCASE, Deleted BOOLEAN NOT NULL DEFAULT 0, WhenLastEdited DATETIME)")
        Db.RunSQL("CREATE TABLE TrustItem (TrustItemID INTEGER PRIMARY KEY AUTOINCREMENT, TrustID INT, ItemDescription TEXT(255) COLLATE NOCASE, " &
                  "ItemValueForPerson1 DOUBLE, ItemValueForPerson2 DOUBLE, WhenCreated DATETIME)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Db.Dispose()
        File.Delete(FileName)
    End Sub

    Private Function Count(ByVal Where As String) As Integer
        Return CInt(Db.GetScalar("select count(*) from Person where " & Where))
    End Function

    Private Shared Function Values(ByVal DT As DataTable, ByVal Column As String, Optional ByVal Filter As String = "", Optional ByVal Sort As String = "") As Object()
        Dim Result As New List(Of Object)
        For Each R As DataRow In DT.Select(Filter, Sort)
            Result.Add(R(Column))
        Next
        Return Result.ToArray()
    End Function

    <Fact>
    Public Sub DateLiteralsCompareWithStoredDates()
        Dim Edited As New Date(2024, 3, 5, 14, 7, 9)
        Dim DU As New DBUpdater("Person", "PersonID")
        DU.AddField("LastName", "Lee #1")
        DU.AddField("WhenLastEdited", Edited)
        Assert.Equal(1, Db.RunSQL(DU))

        Assert.Equal(1, Count("WhenLastEdited <=#" & Edited.ToString("d MMM yyyy H:mm:ss") & "#"))
        Assert.Equal(0, Count("WhenLastEdited <#" & Edited.ToString("d MMM yyyy H:mm:ss") & "#"))
        Assert.Equal(1, Count("WhenLastEdited >#" & Edited.ToString("d MMM yyyy") & "#"))
        Assert.Equal(0, Count("WhenLastEdited >#" & Edited.AddDays(1).ToString("d MMM yyyy") & "#"))
        Assert.Equal(1, Count("WhenLastEdited =#" & Edited.ToString("yyyy-MM-dd h:mm:ss t") & "#"))
        Assert.Equal(Edited, Db.GetScalar("select WhenLastEdited from Person"))
        Assert.Equal("Lee #1", Db.GetScalar("select LastName from Person where LastName like '%#1'"))
    End Sub

    <Fact>
    Public Sub TopBecomesLimit()
        For Each Name As String In {"Ann", "Bob", "Cy"}
            Db.RunSQL("insert into Person (FirstName) values ('" & Name & "')")
        Next
        Dim DT As DataTable = Db.GetDT("select top 2 * from Person order by PersonID desc")
        Assert.Equal(2, DT.Rows.Count)
        Assert.Equal("Cy", DT.Rows(0)("FirstName"))
        Assert.Single(Db.GetDT("select distinct top 1 Deleted from Person where Deleted=False").Rows)
    End Sub

    <Fact>
    Public Sub PlusJoinsStringsAndAddsNumbers()
        Db.RunSQL("insert into Person (FirstName, LastName) values ('Ann', 'Lee')")
        Assert.Equal("Ann Lee", Db.GetScalar("select FirstName + ' ' + LastName as DisplayName from Person"))
        Assert.Equal("AnnLee!", Db.GetScalar("select Person.FirstName + Person.LastName + '!' from Person"))
        Assert.Equal(DBNull.Value, Db.GetScalar("select FirstName + ' ' + Notes from Person"))

        Db.RunSQL("insert into TrustItem (TrustID, ItemValueForPerson1, ItemValueForPerson2) values (1, 300, 200)")
        Db.RunSQL("update TrustItem set ItemValueForPerson1=(ItemValueForPerson1 + ItemValueForPerson2), ItemValueForPerson2=0 where TrustID=1")
        Assert.Equal(500.0, Db.GetScalar("select ItemValueForPerson1 from TrustItem"))
    End Sub

    <Fact>
    Public Sub StrIsJetStr()
        For Each Value As String In {"5", "2.5", "-3", "NULL"}
            Db.RunSQL("insert into TrustItem (TrustID, ItemValueForPerson1) values (1, " & Value & ")")
        Next
        Dim DT As DataTable = Db.GetDT("select Str(ItemValueForPerson1) as V from TrustItem order by TrustItemID")
        Assert.Equal(New Object() {" 5", " 2.5", "-3", DBNull.Value}, Values(DT, "V"))
    End Sub

    ''' <summary>The adapter that TrustDB.LoadTrustItems builds, for TrustID 1.</summary>
    Private Function ItemsAdapter(ByVal DT As DataTable) As OleDb.OleDbDataAdapter
        Dim DA As New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand("select WhenCreated, TrustID, ItemDescription, Str(ItemValueForPerson1) as ItemValueForPerson1, " &
            "Str(ItemValueForPerson2) as ItemValueForPerson2, TrustItemID from TrustItem where TrustID=1 order by WhenCreated", Db.DBConn))
        DA.UpdateCommand = New OleDb.OleDbCommand("update TrustItem set ItemDescription=?, ItemValueForPerson1=?, ItemValueForPerson2=?, WhenCreated=? where TrustItemID=?", Db.DBConn)
        DA.UpdateCommand.Parameters.Add("@ItemDescription", OleDb.OleDbType.VarChar, 255, "ItemDescription")
        DA.UpdateCommand.Parameters.Add("@ItemValueForPerson1", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson1")
        DA.UpdateCommand.Parameters.Add("@ItemValueForPerson2", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson2")
        DA.UpdateCommand.Parameters.Add("@WhenCreated", OleDb.OleDbType.Date, 8, "WhenCreated")
        DA.UpdateCommand.Parameters.Add("@TrustItemID", OleDb.OleDbType.Integer, 4, "TrustItemID")
        DA.InsertCommand = New OleDb.OleDbCommand("insert into TrustItem (TrustID,ItemDescription, WhenCreated,ItemValueForPerson1,ItemValueForPerson2) values (?,?,?,?,?)", Db.DBConn)
        DA.InsertCommand.Parameters.Add("@TrustID", OleDb.OleDbType.Integer, 4, "TrustID")
        DA.InsertCommand.Parameters.Add("@Description", OleDb.OleDbType.VarChar, 255, "ItemDescription")
        DA.InsertCommand.Parameters.Add("@WhenCreated", OleDb.OleDbType.Date, 8, "WhenCreated")
        DA.InsertCommand.Parameters.Add("@ItemValueForPerson1", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson1")
        DA.InsertCommand.Parameters.Add("@ItemValueForPerson2", OleDb.OleDbType.Decimal, 8, "ItemValueForPerson2")
        DA.DeleteCommand = New OleDb.OleDbCommand("delete from TrustItem where TrustItemID=?", Db.DBConn)
        DA.DeleteCommand.Parameters.Add("@TrustItemID", OleDb.OleDbType.Integer, 4, "TrustItemID")
        DA.Fill(DT)
        Return DA
    End Function

    <Fact>
    Public Sub ItemsAdapterRoundTrip()
        Db.RunSQL("insert into TrustItem (TrustID, ItemDescription, ItemValueForPerson1, WhenCreated) values (1, 'Car', 1000, #1 Apr 2023#)")
        Db.RunSQL("insert into TrustItem (TrustID, ItemDescription, ItemValueForPerson1, WhenCreated) values (1, 'Boat', 500, #2 Apr 2023#)")
        Dim DT As New DataTable
        Dim DA As OleDb.OleDbDataAdapter = ItemsAdapter(DT)
        Assert.Equal(GetType(Integer), DT.Columns("TrustItemID").DataType)
        Assert.IsType(Of Integer)(Db.GetScalar("select max(TrustItemID) from TrustItem"))
        Assert.Equal(" 1000", DT.Rows(0)("ItemValueForPerson1"))

        DT.Rows(0)("ItemValueForPerson1") = " 1200.5"
        DT.Rows(1).Delete()
        DT.Rows.Add(New Date(2024, 1, 2, 3, 4, 5), 1, "House", "250", DBNull.Value)
        DA.Update(DT)

        Dim Saved As DataTable = Db.GetDT("select ItemDescription, ItemValueForPerson1, ItemValueForPerson2 from TrustItem order by ItemDescription")
        Assert.Equal(New Object() {"Car", "House"}, Values(Saved, "ItemDescription"))
        Assert.Equal(New Object() {1200.5, 250.0}, Values(Saved, "ItemValueForPerson1"))
        Assert.Equal(New Object() {DBNull.Value, DBNull.Value}, Values(Saved, "ItemValueForPerson2"))
        Assert.Equal("House", Db.GetScalar("select ItemDescription from TrustItem where WhenCreated=#2 Jan 2024 3:04:05#"))

        ' A row that has gone from the table is not updated: Jet's adapter reports a concurrency error.
        Dim Stale As New DataTable
        Dim StaleDA As OleDb.OleDbDataAdapter = ItemsAdapter(Stale)
        Db.RunSQL("delete from TrustItem where ItemDescription='Car'")
        Stale.Select("ItemDescription='Car'")(0)("ItemDescription") = "Van"
        Assert.Throws(Of DBConcurrencyException)(Sub() StaleDA.Update(Stale))
    End Sub

    <Fact>
    Public Sub UpgradePathSeesJetTypesKeysAndRunsJetDdl()
        Db.RunSQL("CREATE TABLE [Added](" & vbCrLf & "[ID] INT IDENTITY NOT NULL ," & vbCrLf & "[Name] TEXT(50) NULL ," & vbCrLf & "[Active] BIT NULL ," & vbCrLf & "[Notes] MEMO NULL " & vbCrLf & ");")
        Db.RunSQL("insert into Added (Name) values ('x')")
        Db.RunSQL("ALTER TABLE [Added] ADD COLUMN [Flag] BIT NOT NULL ;")
        Db.RunSQL("ALTER TABLE [Added] ADD COLUMN [Code] TEXT(10) NOT NULL ;")
        Db.RunSQL("ALTER TABLE [Added] ALTER COLUMN [Name] TEXT(80) NULL ;")
        Db.RunSQL("ALTER TABLE [Added] ADD CONSTRAINT PK_Added PRIMARY KEY([ID]);")
        Assert.Equal(1, CInt(Db.GetScalar("select count(*) from Added where Name='X' and Active=False and Flag=False and Code=''")))

        Assert.Equal(New Object() {"Added", "Person", "TrustItem"}, Values(Db.db_GetTables(), "tablename"))
        Assert.Equal(New Object() {"Added", "Person", "TrustItem"}, Values(Db.db_GetPrimaryKeys(), "table_name", "primary_key AND index_name='PrimaryKey'", "table_name"))

        Dim Cols As New Dictionary(Of String, Column)
        For Each Table As String In {"Added", "TrustItem", "Person"}
            For Each C As Column In Db.db_GetColumns(Table)
                Cols(C.Name) = C
            Next
        Next
        Dim Expected As New Dictionary(Of String, MSAccessColumnTypes) From {
            {"ID", MSAccessColumnTypes.DBTYPE_I4}, {"Name", MSAccessColumnTypes.DBTYPE_WVARCHAR}, {"Notes", MSAccessColumnTypes.DBTYPE_WLONGVARCHAR},
            {"Flag", MSAccessColumnTypes.DBTYPE_BOOL}, {"Code", MSAccessColumnTypes.DBTYPE_WVARCHAR}, {"TrustID", MSAccessColumnTypes.DBTYPE_I4},
            {"ItemValueForPerson1", MSAccessColumnTypes.DBTYPE_R8}, {"WhenCreated", MSAccessColumnTypes.DBTYPE_DATE}, {"Deleted", MSAccessColumnTypes.DBTYPE_BOOL}}
        For Each Pair As KeyValuePair(Of String, MSAccessColumnTypes) In Expected
            Assert.True(CType(Pair.Value, ColumnTypes) = Cols(Pair.Key).SQLColumnType, Pair.Key)
        Next
        Assert.True(Cols("ID").PrimaryKey And Cols("ID").AutoIncrement And Not Cols("ID").IsNullable)
        Assert.True(Cols("PersonID").PrimaryKey And Cols("PersonID").AutoIncrement)
        Assert.False(Cols("Name").PrimaryKey Or Cols("Name").AutoIncrement)
        Assert.True(Cols("Name").IsNullable And Not Cols("Flag").IsNullable)
        Assert.Equal(50L, Cols("Name").MaxLength)
        Assert.Equal(10L, Cols("Code").MaxLength)
    End Sub

End Class
