''' <summary>
''' Removes runs of CR and LF from both ends of a string; the second method then trims the remaining
''' whitespace. Null input throws in Regex.Replace.
''' </summary>
Public Class StringUtility

    Public Shared Function TrimEndNewLine(source As String) As String
        Dim result As String = System.Text.RegularExpressions.Regex.Replace(source, "[\r\n]+$", "")
        result = System.Text.RegularExpressions.Regex.Replace(result, "^[\r\n]+", "")
        Return result
    End Function

    Public Shared Function TrimSpaceAndEndNewLine(source As String) As String
        Return TrimEndNewLine(source).Trim()
    End Function


End Class
