Imports System.IO

''' <summary>
''' Reads and writes FS aircraft.cfg-style files: a "[section]" line, then key=value lines.
''' Section and key names are matched without regard to case, as FS does.
''' </summary>
Public Class DraroFen_INIFile

    ''' <summary>
    ''' Returns the value after the first "=" of the key, trimmed, or Nothing when the file, the
    ''' section or the key is missing, so the callers' loops over fltsim.N, Engine.N and
    ''' station_load.N stop at the first gap. A "//" comment after an unquoted value is dropped.
    ''' The optional arguments are taken in the form the callers pass them (False, Nothing,
    ''' Nothing) and change nothing.
    ''' </summary>
    Public Shared Function ReadIni(ByVal fileName As String, ByVal section As String, ByVal key As String,
                                   Optional ByVal flag As Boolean = False, Optional ByVal x As Object = Nothing,
                                   Optional ByVal y As Object = Nothing) As String
        Dim inSection As Boolean = False
        Dim line, value As String
        Dim pos As Integer
        If Not File.Exists(fileName) Then Return Nothing
        For Each line In File.ReadAllLines(fileName)
            line = line.Trim
            If SectionName(line) IsNot Nothing Then
                inSection = String.Equals(SectionName(line), section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection Then
                pos = line.IndexOf("=")
                If pos > 0 AndAlso String.Equals(line.Substring(0, pos).Trim, key, StringComparison.OrdinalIgnoreCase) Then
                    value = line.Substring(pos + 1).Trim
                    If Not value.StartsWith("""") And value.Contains("//") Then value = value.Substring(0, value.IndexOf("//")).Trim
                    Return value
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the lines as they are, one a line, replacing any file of that name.
    ''' </summary>
    Public Shared Sub WriteIni(ByVal fileName As String, ByVal lines() As String)
        File.WriteAllLines(fileName, lines)
    End Sub

    ''' <summary>
    ''' Returns the section's name as written in the file, or Nothing when the file or the section
    ''' is missing.
    ''' </summary>
    Public Shared Function SearchIniForSectionName(ByVal fileName As String, ByVal section As String) As String
        Dim line As String
        If Not File.Exists(fileName) Then Return Nothing
        For Each line In File.ReadAllLines(fileName)
            If String.Equals(SectionName(line.Trim), section, StringComparison.OrdinalIgnoreCase) Then Return SectionName(line.Trim)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The name inside a "[section]" line, or Nothing for any other line.
    ''' </summary>
    Private Shared Function SectionName(ByVal line As String) As String
        If Not (line.StartsWith("[") And line.Contains("]")) Then Return Nothing
        Return line.Substring(1, line.IndexOf("]") - 1).Trim
    End Function

    ''' <summary>
    ''' Checks an FS9 .air file. Returns False when it holds data, so its folder is listed for
    ''' import, and True when it is empty or cannot be read.
    ''' </summary>
    Public Shared Function ReadAirFile(ByVal fileName As String) As Boolean
        Try
            Return New FileInfo(fileName).Length = 0
        Catch ex As Exception
            Return True
        End Try
    End Function
End Class
