' Pulls aircraft specifications out of a performance notes text and stores them as strings in the
' shared DraroFen_AircraftProps record. PopAircraftProps normalizes the text once into an array of
' lines and hands that same array to a series of private getters. Most getters look for the first
' line that contains their keyword, split it on colons, and sort the pieces into unit-specific
' fields by their trailing letters. Each getter sets every field it owns to "No Data" when it
' finds nothing for it. The service ceiling and useful load getters always set their fields to "No
' Data". The class keeps no state of its own, so callers read the shared record once the call
' returns.
Imports DraroFenUtil
Public Class FS_PMDG744

    ''' <summary>
    ''' Fills the shared DraroFen_AircraftProps record from one performance notes file. Each call
    ''' overwrites the fields it touches, so the record always reflects the last file read. Engines
    ''' are read first so that the engine-only path can stop straight after them.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)

        ' Every getter receives this one array and searches it from the first entry. Each getter
        ' writes its own fields, so the order of the getter calls does not change any result.
        Dim perfData() As String = ReturnDataArray(tmpPerfData)

        GetEngines(perfData)

        ' When only engines are wanted, every other field keeps whatever an earlier call stored
        ' there. A caller that needs the full set must make a call with engineOnly set to False.
        If engineOnly = True Then Exit Sub

        ' The service ceiling and useful load calls do not read perfData; they only reset their
        ' fields.
        GetServiceCeiling(perfData)
        GetMaximumRange(perfData)
        GetFuelCapacity(perfData)
        GetLength(perfData)
        GetHeight(perfData)
        GetWingspan(perfData)
        GetMaximumSeating(perfData)
        GetUsefullLoad(perfData)

    End Sub

    ' Perform common file preprocessing and return an array using vbLf as delimiters.
    Private Shared Function ReturnDataArray(ByVal value As String) As String()

        Dim ValueArray() As String
        ' Splitting on vbLf has to come after these helper calls, so that any line feeds the
        ' helpers add end up as separate array entries.
        value = DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFen_String_Methods.insertTabChar(value)
        ' Only vbLf separates entries, so a carriage return before it stays at the end of an
        ' entry. The getters trim before matching keywords.
        ValueArray = value.Split(vbLf)
        Return ValueArray

    End Function

    ''' <summary>
    ''' Takes the engine description from the first line that has both the keyword and a colon. If
    ''' no line qualifies, it stores "No Data".
    ''' </summary>
    Private Shared Sub GetEngines(ByVal perfData() As String)

        ' Set only when a line is matched, and decides whether the "No Data" default applies
        ' below.
        Dim gtFlag As Boolean = False

        If Not perfData Is Nothing Then

            For i = 0 To perfData.Length - 1
                ' The first line that mentions "engine" anywhere and has a colon is taken, and the
                ' match ignores case.
                If InStr(perfData(i).Trim().ToLower(), "engine", CompareMethod.Text) > 0 And InStr(perfData(i), ":") > 0 Then

                    ' Split the string in two
                    Dim strSplitter() As String = perfData(i).Split(":")

                    ' Now, separate engine values with commas for the textbox control
                    strSplitter(1) = DraroFen_String_Methods.InsertColonDelim(strSplitter(1), "or")
                    ' strSplitter(1) holds only the text between the first and second colons,
                    ' together with its leading space. For example, "Engines: 4 x turbofan" gives
                    ' " 4 x turbofan", and any text after a second colon is dropped.
                    strSplitter(1) = DraroFen_String_Methods.InsertColonDelim(strSplitter(1), ",")
                    DraroFen_AircraftProps.Engines = strSplitter(1)
                    gtFlag = True
                    Exit For
                End If
            Next
        End If

        If gtFlag = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Ignores its input and always stores "No Data" for both units.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumRange(ByVal perfData() As String)

        ' One flag per unit field. A field whose flag is still False after the scan is reset to
        ' "No Data".
        Dim nmFlag As Boolean = False
        Dim kmFlag As Boolean = False
        Dim mtFlag As Boolean = False

        If Not perfData Is Nothing Then

            ' Search for the maximum range.
            For i = 0 To perfData.Length - 1
                ' Only the first line that contains "maximum range" anywhere is used. The Exit For
                ' below means no later line is examined, even when this one yields no recognized
                ' unit.
                If InStr(perfData(i).Trim().ToLower(), "maximum range", CompareMethod.Text) > 0 Then

                    ' Ensure that the string is properly split.
                    Dim tmpLocString As String = DraroFen_String_Methods.InsertColonDelim(perfData(i), "[")
                    tmpLocString = DraroFen_String_Methods.removeCharactor(tmpLocString, "]")

                    ' Now its split, I just need to determine whether I have miles and/or kilometers.
                    Dim strDelim() As String = tmpLocString.Split(":")
                    If strDelim Is Nothing Then Exit For

                    For y = 0 To strDelim.Length - 1
                        ' Each piece is sorted by the last two characters of its trimmed,
                        ' lowercased text. For example, " 7,670 nm " trims to "7,670 nm", whose
                        ' ending "nm" selects the nautical-mile field.
                        Select Case Right(strDelim(y).Trim(), 2).ToLower
                            Case "nm"
                                ' The first-character test runs on the untrimmed piece. For "
                                ' 7,670 nm", the leading space is not numeric, so that one
                                ' character is removed and the rest trimmed, giving "7,670 nm".
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Maximum_Range_Nm = strDelim(y).Remove(0, 1).Trim()
                                    nmFlag = True
                                Else
                                    ' A piece that starts with a digit is stored exactly as it is,
                                    ' including any trailing spaces.
                                    DraroFen_AircraftProps.Maximum_Range_Nm = strDelim(y)
                                    nmFlag = True
                                End If

                            Case "km"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Maximum_Range_Km = strDelim(y).Remove(0, 1).Trim()
                                    kmFlag = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Km = strDelim(y)
                                    kmFlag = True
                                End If

                            Case "mi"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Maximum_Range_Mi = strDelim(y).Remove(0, 1).Trim()
                                    mtFlag = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Mi = strDelim(y)
                                    mtFlag = True
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If      ' perfData Is Nothing

        ' If the line has several pieces with the same unit, the last one wins. Any unit with no
        ' piece gets "No Data", so no value from an earlier file is left behind.
        If nmFlag = False Then DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        If kmFlag = False Then DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        If mtFlag = False Then DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"

    End Sub

    ''' <summary>
    ''' Takes fuel figures from the first line that mentions "fuel" anywhere, in gallons, pounds,
    ''' kilograms or litres.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim galFlag As Boolean = False
        Dim ltFlag As Boolean = False
        Dim lbFlag As Boolean = False
        Dim kgFlag As Boolean = False

        If Not perfData Is Nothing Then
            ' Search for the maximum fuel.
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim().ToLower(), "fuel", CompareMethod.Text) > 0 Then

                    ' Ensure that the string is properly split.
                    Dim tmpLocString As String = DraroFen_String_Methods.InsertColonDelim(perfData(i), "[")
                    tmpLocString = DraroFen_String_Methods.removeCharactor(tmpLocString, "]")

                    Dim strDelim() As String = tmpLocString.Split(":")
                    If strDelim Is Nothing Then Exit For

                    For y = 0 To strDelim.Length - 1
                        ' Two-letter endings cover both short and plural unit forms: "al" matches
                        ' gal, "lb" or "bs" matches lb or lbs, and "kg" or "gs" matches kg or kgs.
                        ' For example, "57,285 gal" ends in "al" and goes to Fuel_Capacity_Gal.
                        Select Case Right(strDelim(y).Trim(), 2).ToLower
                            Case "al"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = strDelim(y).Remove(0, 1).Trim()
                                    galFlag = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = strDelim(y)
                                    galFlag = True
                                End If

                            Case "lb", "bs"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = strDelim(y).Remove(0, 1).Trim()
                                    lbFlag = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = strDelim(y)
                                    lbFlag = True
                                End If

                            Case "kg", "gs"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = strDelim(y).Remove(0, 1).Trim()
                                    kgFlag = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = strDelim(y)
                                    kgFlag = True
                                End If

                            Case Else
                                ' Litres are only tried when no other case matched, and the test
                                ' uses the last character of the untrimmed piece. So "216,840 l"
                                ' is stored, but "216,840 l " with a trailing space is not.
                                If Right(strDelim(y), 1).ToLower = "l" Then
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lts = strDelim(y).Remove(0, 1).Trim()
                                        ltFlag = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lts = strDelim(y)
                                        ltFlag = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If

        ' Units missing from the matched line, or all four units when no line mentions fuel, are
        ' reset to "No Data".
        If galFlag = False Then DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        If ltFlag = False Then DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        If lbFlag = False Then DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        If kgFlag = False Then DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"

    End Sub

    ''' <summary>
    ''' Reads feet and metre lengths from the first line containing "length". GetHeight and
    ''' GetWingspan apply the same piece rules to their own keywords.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim ftFlag As Boolean = False
        Dim mtFlag As Boolean = False

        If Not perfData Is Nothing Then
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim().ToLower(), "length", CompareMethod.Text) > 0 Then
                    ' Ensure that the string is properly split.
                    Dim tmpLocString As String = DraroFen_String_Methods.InsertColonDelim(perfData(i), "[")
                    tmpLocString = DraroFen_String_Methods.removeCharactor(tmpLocString, "]")

                    Dim strDelim() As String = tmpLocString.Split(":")
                    If strDelim Is Nothing Then Exit For

                    For y = 0 To strDelim.Length - 1
                        ' Unlike the range and fuel getters, this test uses the last character of
                        ' the untrimmed piece. "t" selects feet (as in "ft") and "m" selects
                        ' metres. For example, "70.6 m" goes to Length_Mt.
                        Select Case Right(strDelim(y), 1).ToLower
                            Case "t"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Length_Ft = strDelim(y).Remove(0, 1).Trim()
                                    ftFlag = True
                                Else
                                    DraroFen_AircraftProps.Length_Ft = strDelim(y)
                                    ftFlag = True
                                End If

                            Case "m"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Length_Mt = strDelim(y).Remove(0, 1).Trim()
                                    mtFlag = True
                                Else
                                    DraroFen_AircraftProps.Length_Mt = strDelim(y)
                                    mtFlag = True
                                End If

                            Case Else
                                ' Catches feet values that do not end in "t". For example, "231 ft
                                ' 10 in" ends in "n" but contains "ft", so it is stored in
                                ' Length_Ft.
                                If InStr(strDelim(y), "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                        DraroFen_AircraftProps.Length_Ft = strDelim(y).Remove(0, 1).Trim()
                                        ftFlag = True
                                    Else
                                        DraroFen_AircraftProps.Length_Ft = strDelim(y)
                                        ftFlag = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If

        ' A unit not found on the matched line becomes "No Data".
        If ftFlag = False Then DraroFen_AircraftProps.Length_Ft = "No Data"
        If mtFlag = False Then DraroFen_AircraftProps.Length_Mt = "No Data"

    End Sub

    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim ftFlag As Boolean = False
        Dim mtFlag As Boolean = False

        If Not perfData Is Nothing Then
            For i = 0 To perfData.Length - 1
                ' Any line containing "height" matches, whatever its position in the line.
                If InStr(perfData(i).Trim().ToLower(), "height", CompareMethod.Text) > 0 Then

                    ' Ensure that the string is properly split.
                    Dim tmpLocString As String = DraroFen_String_Methods.InsertColonDelim(perfData(i), "[")
                    tmpLocString = DraroFen_String_Methods.removeCharactor(tmpLocString, "]")

                    Dim strDelim() As String = tmpLocString.Split(":")

                    If strDelim Is Nothing Then Exit For

                    For y = 0 To strDelim.Length - 1
                        ' Same suffix rules as in GetLength: a final "t" means feet and a final
                        ' "m" means metres. Any other piece that contains "ft" falls back to feet.
                        Select Case Right(strDelim(y), 1).ToLower
                            Case "t"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Height_Ft = strDelim(y).Remove(0, 1).Trim()
                                    ftFlag = True
                                Else
                                    DraroFen_AircraftProps.Height_Ft = strDelim(y)
                                    ftFlag = True
                                End If

                            Case "m"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Height_Mt = strDelim(y).Remove(0, 1).Trim()
                                    mtFlag = True
                                Else
                                    DraroFen_AircraftProps.Height_Mt = strDelim(y)
                                    mtFlag = True
                                End If

                            Case Else
                                If InStr(strDelim(y), "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                        DraroFen_AircraftProps.Height_Ft = strDelim(y).Remove(0, 1).Trim()
                                        ftFlag = True
                                    Else
                                        DraroFen_AircraftProps.Height_Ft = strDelim(y)
                                        ftFlag = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If

        ' A height unit not found on the matched line becomes "No Data".
        If ftFlag = False Then DraroFen_AircraftProps.Height_Ft = "No Data"
        If mtFlag = False Then DraroFen_AircraftProps.Height_Mt = "No Data"

    End Sub

    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim ftFlag As Boolean = False
        Dim mtFlag As Boolean = False

        If Not perfData Is Nothing Then
            For i = 0 To perfData.Length - 1
                ' Both spellings are accepted, and the first line containing either one is used.
                If InStr(perfData(i).Trim().ToLower(), "wingspan", CompareMethod.Text) > 0 Or InStr(perfData(i).Trim().ToLower(), "wing span", CompareMethod.Text) > 0 Then

                    ' Ensure that the string is properly split.
                    Dim tmpLocString As String = DraroFen_String_Methods.InsertColonDelim(perfData(i), "[")
                    tmpLocString = DraroFen_String_Methods.removeCharactor(tmpLocString, "]")

                    Dim strDelim() As String = tmpLocString.Split(":")
                    If strDelim Is Nothing Then Exit For

                    For y = 0 To strDelim.Length - 1
                        ' Same suffix rules as in GetLength, applied to the wingspan fields.
                        Select Case Right(strDelim(y), 1).ToLower
                            Case "t"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Wingspan_Ft = strDelim(y).Remove(0, 1).Trim()
                                    ftFlag = True
                                Else
                                    DraroFen_AircraftProps.Wingspan_Ft = strDelim(y)
                                    ftFlag = True
                                End If

                            Case "m"
                                If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                    DraroFen_AircraftProps.Wingspan_Mt = strDelim(y).Remove(0, 1).Trim()
                                    mtFlag = True
                                Else
                                    DraroFen_AircraftProps.Wingspan_Mt = strDelim(y)
                                    mtFlag = True
                                End If

                            Case Else
                                If InStr(strDelim(y), "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(strDelim(y), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Ft = strDelim(y).Remove(0, 1).Trim()
                                        ftFlag = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Ft = strDelim(y)
                                        ftFlag = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If

        ' A wingspan unit not found on the matched line becomes "No Data".
        If ftFlag = False Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        If mtFlag = False Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"

    End Sub
    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        Dim psgFlag As Boolean = False

        If Not perfData Is Nothing Then
            For i = 0 To perfData.Length - 1
                ' The first line mentioning either seating or passengers with a colon is taken.
                ' The text after its first colon becomes the seat count.
                If (InStr(perfData(i).Trim().ToLower(), "seating", CompareMethod.Text) > 0 Or InStr(perfData(i).Trim().ToLower(), "passenger", CompareMethod.Text) > 0) And InStr(perfData(i), ":") > 0 Then

                    ' Trimming removes whitespace only at the ends of the whole line. The piece
                    ' after the colon keeps its leading space, so "Seating: 416" yields " 416".
                    Dim tmpLocString As String = perfData(i).Trim
                    Dim strDelim() As String = tmpLocString.Split(":")
                    DraroFen_AircraftProps.Maximum_Seating = strDelim(1)
                    ' The line after the match, if any, is appended with a space between. For example,
                    ' "Seating: 416" followed by "(3-class)" gives "416 (3-class)".
                    If i < perfData.Length - 1 Then DraroFen_AircraftProps.Maximum_Seating &= " " & perfData(i + 1)
                    psgFlag = True
                    Exit For
                End If
            Next
        End If

        ' Cabin_Type is given the same fixed text on every call, whether or not a seating line was
        ' found.
        If psgFlag = False Then DraroFen_AircraftProps.Maximum_Seating = "No Data"
        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"

    End Sub

    ''' <summary>
    ''' Ignores its input and always stores "No Data" for both units.
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
End Class
