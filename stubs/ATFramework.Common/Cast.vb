' Stand-in for ATFramework.Common.Cast (the maker's framework cannot be had): conversions with a default.

Public NotInheritable Class Cast

    ''' <summary>Nothing, DBNull or a value that does not convert gives the default.</summary>
    Public Overloads Shared Function ToString(ByVal value As Object, ByVal defaultValue As String) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
        Return value.ToString
    End Function

    Public Shared Function ToInt(ByVal value As Object, ByVal defaultValue As Integer) As Integer
        Dim result As Integer
        If value Is Nothing OrElse IsDBNull(value) OrElse Not Integer.TryParse(value.ToString.Trim, result) Then Return defaultValue
        Return result
    End Function

End Class
