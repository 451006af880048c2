' Members have no set numbers, so they count from 0 in order.
Namespace DBInspector.Rules

    Public Enum NameMatchTypes
        matches
        startswith
        endswith
        doesnotmatch
        regex
    End Enum


End Namespace
