' A data reader's OLE DB type name is parsed into this enum, then cast by number, so
' DBTYPE_WVARCHAR 4 becomes nvarchar; an unlisted name makes Enum.Parse throw.
Namespace DBInspector.DBEntities

    Public Enum MSAccessColumnTypes
        none = 0
        DBTYPE_VARCHAR = 1
        DBTYPE_I4 = 13
        DBTYPE_WVARCHAR = 4
        DBTYPE_CY = 9
        DBTYPE_WLONGVARCHAR = 7
        DBTYPE_DATE = 6
        DBTYPE_BOOL = 12
        DBTYPE_LONGVARBINARY = 22
        DBTYPE_I2 = 14
        DBTYPE_UI1 = 20
        DBTYPE_R4 = 5
        DBTYPE_R8 = 17
        DBTYPE_NUMERIC = 8
    End Enum

End Namespace
