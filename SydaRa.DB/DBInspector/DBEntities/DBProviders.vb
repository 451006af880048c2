' Members have no set numbers, so MSAccess is 0 and none is 4.
Namespace DBInspector.DBEntities

    Public Enum DBProviders
        MSAccess
        MSSQLServer
        MySql
        MSExcel
        none
    End Enum

End Namespace
