' Column data types used by the inspector, each with a fixed number that MSAccessColumnTypes
' members must share to convert by cast.
Namespace DBInspector.DBEntities

    Public Enum ColumnTypes
        bigint = 11
        binary = 23
        bit = 12
        [char] = 16
        datetime = 6
        [decimal] = 8
        [float] = 17
        image = 10
        [int] = 13
        money = 9
        nchar = 24
        ntext = 2
        numeric = 25
        nvarchar = 4
        real = 5
        smalldatetime = 3
        smallint = 14
        smallmoney = 18
        sql_variant = 19
        text = 7
        timestamp = 15
        tinyint = 20
        uniqueidentifier = 21
        varbinary = 22
        varchar = 1
        xml = 26
        ''' <summary>
        ''' Zero, so an unset variable of this enum reads as none.
        ''' </summary>
        [none] = 0
    End Enum

End Namespace
