' Several names share a number, such as C, CHAR and String at 4, so turning a value back into a
' name is ambiguous.
Namespace DBInspector.DBEntities

    Public Enum ODBCColumnTypes
        none = 0
        VARCHAR = 1
        C = 4
        N = 5
        D = 6 'Date
        M = 2
        L = 12
        [INTEGER] = 5
        [DOUBLE] = 5
        [CHAR] = 4
        [String] = 4
        Memo = 2
    End Enum

End Namespace
