' Stands in for SQL Server: the T-SQL functions of the library's SQL, registered as SQLite
' functions (DATEADD, GETDATE, CONVERT with varbinary(n)), and the date text they use.
Friend Module SqlFunctions

    Private _registered As Boolean

    Public Sub Register()
        If _registered Then Return
        SqliteFunction.RegisterFunction(GetType(DateAddFunction))
        SqliteFunction.RegisterFunction(GetType(GetDateFunction))
        SqliteFunction.RegisterFunction(GetType(ConvertFunction))
        SqliteFunction.RegisterFunction(GetType(VarBinaryFunction))
        _registered = True
    End Sub

    ' Dates are text that sorts and compares like the library's literals 'yyyy-MM-ddTHH:mm:ss'.
    Public Function IsoText(d As Date) As String
        Return d.ToString(If(d.Millisecond = 0, "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff"), CultureInfo.InvariantCulture)
    End Function

    Public Function IsIsoDate(v As Object) As Boolean
        Return TypeOf v Is String AndAlso Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d([T ]\d\d:\d\d:\d\d(\.\d+)?)?$")
    End Function

    Public Function ToDate(v As Object) As Date
        If TypeOf v Is Date Then Return CDate(v)
        Return Date.Parse(Convert.ToString(v, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
    End Function

End Module

' DATEADD(part, n, date), the part quoted by the stand-in's rewrite: d/dd/day, m/mm/month, yy/yyyy/year.
<SqliteFunction(Name:="DATEADD", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class DateAddFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(1)) OrElse IsDBNull(args(2)) Then Return DBNull.Value
        Dim d = ToDate(args(2))
        Dim n = Convert.ToInt32(args(1), CultureInfo.InvariantCulture)
        Select Case CStr(args(0)).ToLowerInvariant()
            Case "d", "dd", "day" : Return IsoText(d.AddDays(n))
            Case "m", "mm", "month" : Return IsoText(d.AddMonths(n))
            Case "yy", "yyyy", "year" : Return IsoText(d.AddYears(n))
        End Select
        Throw New NotSupportedException("DATEADD part " & CStr(args(0)))
    End Function
End Class

<SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
Friend Class GetDateFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return IsoText(Now)
    End Function
End Class

' CONVERT(varbinary(n), x) gives x: the schema keeps cb* key columns as the same text, so the
' comparison is the same byte-for-byte equality.
<SqliteFunction(Name:="CONVERT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class ConvertFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return args(1)
    End Function
End Class

' The type argument varbinary(n) of CONVERT, parsed by SQLite as a call.
<SqliteFunction(Name:="VARBINARY", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class VarBinaryFunction
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return DBNull.Value
    End Function
End Class
