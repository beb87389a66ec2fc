Namespace Helpers
    ''' <summary>
    ''' Reads one column of a DataRow, giving the default when the column is missing, NULL or not
    ''' convertible.
    ''' </summary>
    Public Class Data

        ''' <summary>
        ''' Any present value is turned into text with ToString, so a number comes out formatted for
        ''' the current culture.
        ''' </summary>
        Public Shared Function DataRowString(ByVal Row As DataRow, ByVal ColumnName As String, Optional ByVal Defaut As String = "") As String
            Dim Value As Object = DataRowValue(Row, ColumnName)
            If Value Is Nothing Then Return Defaut
            Return Value.ToString
        End Function

        Public Shared Function DataRowInt(ByVal Row As DataRow, ByVal ColumnName As String, Optional ByVal Defaut As Integer = 0) As Integer
            Dim Value As Object = DataRowValue(Row, ColumnName)
            ' IsNumeric keeps text like "abc" away from CInt, which then gives the default. CInt
            ' rounds 2.5 to the even 2, and a number beyond the Integer range still throws.
            If Value Is Nothing OrElse Not IsNumeric(Value) Then Return Defaut
            Return CInt(Value)
        End Function

        Public Shared Function DataRowDouble(ByVal Row As DataRow, ByVal ColumnName As String, Optional ByVal Defaut As Double = 0) As Double
            Dim Value As Object = DataRowValue(Row, ColumnName)
            If Value Is Nothing OrElse Not IsNumeric(Value) Then Return Defaut
            Return CDbl(Value)
        End Function

        ''' <summary>
        ''' Without a value the result is Nothing, that is Date.MinValue.
        ''' </summary>
        Public Shared Function DataRowDate(ByVal Row As DataRow, ByVal ColumnName As String, Optional ByVal Defaut As Date = Nothing) As Date
            Dim Value As Object = DataRowValue(Row, ColumnName)
            ' IsDate accepts Date values and text that parses as a date under the current culture.
            If Value Is Nothing OrElse Not IsDate(Value) Then Return Defaut
            Return CDate(Value)
        End Function

        Private Shared Function DataRowValue(ByVal Row As DataRow, ByVal ColumnName As String) As Object
            ' Each test yields Nothing, which the typed readers turn into their default. The
            ' column check must come before Row(ColumnName) is read, because reading a column that
            ' does not exist throws.
            If Row Is Nothing OrElse ColumnName = "" OrElse Not Row.Table.Columns.Contains(ColumnName) OrElse IsDBNull(Row(ColumnName)) Then
                Return Nothing
            End If
            Return Row(ColumnName)
        End Function

    End Class
End Namespace
