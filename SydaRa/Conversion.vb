Imports System.Globalization

''' <summary>
''' Forgiving conversions for values read from the database, settings and forms. None of them
''' throws: Nothing, DBNull, empty or unreadable input gives "", 0, 0.0, Date.MinValue or False.
''' </summary>
Public Module Conversion

    Private Function IsEmpty(ByVal Value As Object) As Boolean
        Return Value Is Nothing OrElse TypeOf Value Is DBNull
    End Function

    Public Function ToText(ByVal Value As Object) As String
        If IsEmpty(Value) Then Return ""
        Return Value.ToString()
    End Function

    Public Function ToDouble(ByVal Value As Object) As Double
        If IsEmpty(Value) Then Return 0
        If TypeOf Value Is Boolean Then
            If CBool(Value) Then Return 1 Else Return 0
        End If
        If TypeOf Value Is IConvertible AndAlso Not TypeOf Value Is String Then
            Try
                Return Convert.ToDouble(Value)
            Catch ex As Exception
                Return 0
            End Try
        End If
        Dim Result As Double
        If Double.TryParse(ToText(Value).Trim(), NumberStyles.Any, CultureInfo.CurrentCulture, Result) Then Return Result
        Return 0
    End Function

    ''' <summary>Whole numbers round to the nearest; anything outside Integer's range gives 0.</summary>
    Public Function ToInteger(ByVal Value As Object) As Integer
        Dim D As Double = ToDouble(Value)
        If D > Integer.MaxValue OrElse D < Integer.MinValue Then Return 0
        Return CInt(Math.Round(D))
    End Function

    Public Function ToDate(ByVal Value As Object) As Date
        If IsEmpty(Value) Then Return Date.MinValue
        If TypeOf Value Is Date Then Return CDate(Value)
        Dim Result As Date
        If Date.TryParse(ToText(Value).Trim(), CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, Result) Then Return Result
        Return Date.MinValue
    End Function

    ''' <summary>"True"/"False" in any case, or a number (non-zero is True).</summary>
    Public Function ToBoolean(ByVal Value As Object) As Boolean
        If IsEmpty(Value) Then Return False
        If TypeOf Value Is Boolean Then Return CBool(Value)
        Dim Result As Boolean
        If Boolean.TryParse(ToText(Value).Trim(), Result) Then Return Result
        Return ToDouble(Value) <> 0
    End Function

End Module
