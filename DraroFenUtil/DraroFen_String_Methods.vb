''' <summary>
''' String clean-ups for FS config values. Each returns Nothing for Nothing.
''' </summary>
Public Class DraroFen_String_Methods

    ''' <summary>
    ''' Drops the quotes around a key's value: "Boeing 737" gives Boeing 737.
    ''' </summary>
    Public Shared Function RemoveKeyValueQuotes(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Trim.Trim(""""c)
    End Function

    ''' <summary>
    ''' Drops every double quote in the text.
    ''' </summary>
    Public Shared Function removeQuotes(ByVal value As String) As String
        Return removeCharactor(value, """")
    End Function

    ''' <summary>
    ''' Turns the FS description escape \n into a line feed.
    ''' </summary>
    Public Shared Function insertLineFeedChar(ByVal value As String) As String
        Return ChangeChar(value, "\n", vbLf)
    End Function

    ''' <summary>
    ''' Turns the FS description escape \t into a tab.
    ''' </summary>
    Public Shared Function insertTabChar(ByVal value As String) As String
        Return ChangeChar(value, "\t", vbTab)
    End Function

    ''' <summary>
    ''' Drops control characters (codes below 32), which would break an INI line.
    ''' </summary>
    Public Shared Function RemoveSpecialChars(ByVal value As String) As String
        If value Is Nothing Then Return Nothing
        Dim result As New System.Text.StringBuilder
        For Each c As Char In value
            If AscW(c) >= 32 Then result.Append(c)
        Next
        Return result.ToString
    End Function

    Public Shared Function ChangeChar(ByVal value As String, ByVal oldChar As String, ByVal newChar As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace(oldChar, newChar)
    End Function

    ''' <summary>
    ''' Turns a "." decimal point into the current culture's separator, so CSng and CDbl parse it.
    ''' </summary>
    Public Shared Function FixRegionalDecimal(ByVal value As String) As String
        Return ChangeChar(value, ".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
    End Function

    ''' <summary>
    ''' Puts a colon in place of each delimiter, so a Split on ":" separates the parts.
    ''' </summary>
    Public Shared Function InsertColonDelim(ByVal value As String, ByVal delim As String) As String
        Return ChangeChar(value, delim, ":")
    End Function

    Public Shared Function removeCharactor(ByVal value As String, ByVal charactor As String) As String
        Return ChangeChar(value, charactor, "")
    End Function

    Public Shared Function removeBackslashes(ByVal value As String) As String
        Return ChangeChar(value, "\", "")
    End Function

    Public Shared Function removeForwardslashes(ByVal value As String) As String
        Return ChangeChar(value, "/", "")
    End Function
End Class
