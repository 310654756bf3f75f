''' <summary>
''' Parses a block of aircraft performance text into the shared DraroFen_AircraftProps fields, with
''' one field per unit of measure. PopAircraftProps cleans the text once through ReturnDataArray,
''' then hands the same line array to each Get routine in turn. Each routine searches from the top
''' on its own, takes the first line whose lowercased text contains its label word, and reads the
''' line after it. Most routines then split that value line on tabs and sort each cell into a field
''' by its last one or two letters. Each routine keeps a found flag per field and writes "No Data"
''' to any field it did not fill, and no routine reads a field another one writes, so the order of
''' the Get calls does not change the results.
''' </summary>
Public Class FS9_PSS777
    ''' <summary>
    ''' Fills the shared DraroFen_AircraftProps fields from one block of performance text. When
    ''' engineOnly is False, each field this class owns ends up holding either a parsed value or "No
    ''' Data", so nothing from an earlier aircraft survives.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        Dim stringParse() As String

        ' The same cleaned array feeds every Get routine below. None of them alters it, so each
        ' search starts again from the first element.
        stringParse = ReturnDataArray(tmpPerfData)

        ' Engines is refreshed on every call. When engineOnly is True, every other field keeps
        ' whatever an earlier call left in it.
        GetEngines(stringParse)

        If engineOnly = False Then
            GetServiceCeiling(stringParse)
            GetMaximumRange(stringParse)
            GetFuelCapacity(stringParse)
            GetLength(stringParse)
            GetHeight(stringParse)
            GetWingspan(stringParse)
            GetMaximumSeating(stringParse)
            GetUsefullLoad(stringParse)
        End If
    End Sub

    ''' <summary>
    ''' Runs the text through three DraroFenUtil string passes in a fixed order, then cuts it at
    ''' each line feed, so the line feeds left after those passes become the line boundaries every
    ''' Get routine relies on. Split keeps empty pieces, so blank lines stay in the array as empty
    ''' strings, and the value line after a label can be blank.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        Dim tmpString() As String

        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertTabChar(value)

        tmpString = value.Split(vbLf)

        Return tmpString
    End Function

    Private Shared Sub GetEngines(ByVal perfData() As String)
        Dim success As Boolean

        success = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                ' The first line containing "engine" anywhere wins, and the whole next line (the
                ' label line itself when it is the last) is stored as it is, untrimmed.
                If InStr(perfData(i).Trim.ToLower, "engine", CompareMethod.Text) > 0 Then
                    DraroFen_AircraftProps.Engines = If(i = perfData.Length - 1, perfData(i), perfData(i + 1))

                    success = True
                    Exit For
                End If
            Next
        End If

        ' Reached when no line mentions an engine or the array is Nothing, so a stale engine
        ' string is never kept.
        If success = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Fills Service_Ceiling_Ft and Service_Ceiling_Mt from the line after the first one that
    ''' mentions "service ceiling". success1 tracks feet and success2 tracks metres.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        Dim success1, success2 As Boolean
        Dim stringParse() As String

        success1 = False
        success2 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                    Dim lineData As String

                    ' As in GetEngines, a label on the last line is parsed itself. A closing line
                    ' "Service Ceiling 43,100 ft" with no tabs becomes a single cell ending in
                    ' "t", so the whole line, label included, is stored as the feet value.
                    lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    ' Unlike the other routines, this one trims the line before splitting, so a
                    ' leading or trailing tab adds no empty edge cell. An empty cell from doubled
                    ' tabs gives Right an empty string and matches no case.
                    stringParse = lineData.Trim.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' Only the last letter of the trimmed cell is tested: "43,100 ft" ends
                            ' in "t" and "13,137 m" ends in "m". When two cells share a unit, the
                            ' later one overwrites the earlier. Values here are stored trimmed but
                            ' without the leading-character strip that the later routines apply.
                            Select Case Right(stringParse(j).Trim, 1).ToLower
                                Case "t" ' Feet
                                    DraroFen_AircraftProps.Service_Ceiling_Ft = stringParse(j).Trim
                                    success1 = True
                                Case "m" ' Meter
                                    DraroFen_AircraftProps.Service_Ceiling_Mt = stringParse(j).Trim
                                    success2 = True
                            End Select
                        Next
                    End If

                    ' Only the first matching label is used. Later lines that mention a service
                    ' ceiling are never read, even when this one yielded nothing.
                    Exit For
                End If
            Next
        End If

        ' Each unit falls back to "No Data" on its own, so a line holding only a feet value still
        ' leaves the metre field as "No Data".
        If success1 = False Then
            DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same label-then-next-line search for "maximum range" and sorts cells by their last
    ''' two letters. The flags success, success1 and success2 track Nm, Km and Mi, in that order.
    ''' </summary>
    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        Dim success, success1, success2 As Boolean
        Dim stringParse() As String

        success = False
        success1 = False
        success2 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "maximum range", CompareMethod.Text) > 0 Then
                    Dim lineData As String

                    lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    ' Splits without trimming first, so a leading tab gives an empty first cell,
                    ' which matches nothing.
                    stringParse = lineData.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' The suffix is tested on the trimmed cell, so "7,370 nm " with a
                            ' trailing space still matches "nm". The numeric-first branch,
                            ' however, stores the untrimmed cell with its trailing space.
                            Select Case Right(stringParse(j).Trim, 2).ToLower
                                Case "nm" ' Nautical Miles
                                    ' A cell whose first character is not a digit loses exactly
                                    ' that one character and is then trimmed, so " 13,650 km"
                                    ' becomes "13,650 km". Only one character goes, so "ca 7,370
                                    ' nm" becomes "a 7,370 nm".
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Nm = stringParse(j).Remove(0, 1).Trim
                                        success = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Nm = stringParse(j)
                                        success = True
                                    End If
                                Case "km" ' Kilometers
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Km = stringParse(j).Remove(0, 1).Trim
                                        success1 = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Km = stringParse(j)
                                        success1 = True
                                    End If
                                Case "mi" ' Miles
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Mi = stringParse(j).Remove(0, 1).Trim
                                        success2 = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Mi = stringParse(j)
                                        success2 = True
                                    End If
                            End Select
                        Next
                    End If

                    Exit For
                End If
            Next
        End If

        If success = False Then
            DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        End If

        If success1 = False Then
            DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Takes the first line containing "fuel" and sorts the next line's tab cells into gallons,
    ''' litres, pounds and kilograms. The flags do not follow field order: success is gallons,
    ''' success1 litres, success2 pounds and success3 kilograms.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim success, success1, success2, success3 As Boolean
        Dim stringParse() As String

        success = False
        success1 = False
        success2 = False
        success3 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                ' Any line with "fuel" anywhere triggers this search, so whichever fuel-related
                ' line comes first in the text decides which line is parsed.
                If InStr(perfData(i).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                    Dim lineData As String

                    If i = perfData.Length - 1 Then
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If

                    stringParse = lineData.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' Suffixes are read from the raw, untrimmed cell. A cell with a
                            ' trailing space ends in a space plus one letter and misses every
                            ' two-letter case.
                            Select Case Right(stringParse(j), 2).ToLower
                                Case "al" ' Gallons (Liquid)
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = stringParse(j).Remove(0, 1).Trim
                                        success = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = stringParse(j)
                                        success = True
                                    End If

                                ' Each pair accepts both endings, so "lb" and "lbs" both match
                                ' here, and "kg" and "kgs" both match in the next case.
                                Case "lb", "bs" ' lbs
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = stringParse(j).Remove(0, 1).Trim
                                        success2 = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = stringParse(j)
                                        success2 = True
                                    End If

                                Case "kg", "gs" ' kgs
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = stringParse(j).Remove(0, 1).Trim
                                        success3 = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = stringParse(j)
                                        success3 = True
                                    End If

                                ' The two-letter cases are tried first, so "57,285 gal" is taken
                                ' as gallons by "al" before its final "l" can reach the litre
                                ' test. For "216,840 L", Right 2 gives " l", which matches no
                                ' two-letter case, so it falls through to here and its final "l"
                                ' marks it as litres.
                                Case Else
                                    Select Case Right(stringParse(j), 1).ToLower
                                        Case "l" ' Liters
                                            If Not IsNumeric(Left(stringParse(j), 1)) Then
                                                DraroFen_AircraftProps.Fuel_Capacity_Lts = stringParse(j).Remove(0, 1).Trim
                                                success1 = True
                                            Else
                                                DraroFen_AircraftProps.Fuel_Capacity_Lts = stringParse(j)
                                                success1 = True
                                            End If
                                    End Select

                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If

        If success = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        End If

        If success1 = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        End If

        If success3 = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Reads the line after the first one containing "length" and files its feet and metre cells
    ''' into Length_Ft and Length_Mt. GetHeight and GetWingspan below apply the same cell rules,
    ''' each with its own label and fields.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim success1, success2 As Boolean
        Dim stringParse() As String

        success1 = False
        success2 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                ' The first line containing "length" anywhere is taken, whatever else that line
                ' says.
                If InStr(perfData(i).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                    Dim lineData As String

                    If i = perfData.Length - 1 Then
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If

                    stringParse = lineData.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' Only the last raw character is tested: "209 ft" ends in "t" and
                            ' "63.7 m" ends in "m". Because nothing is trimmed, "63.7 m " ends in
                            ' a space, falls to Case Else, and is dropped because it holds no
                            ' "ft".
                            Select Case Right(stringParse(j), 1).ToLower
                                Case "t" ' Feet
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Length_Ft = stringParse(j).Remove(0, 1).Trim
                                        success1 = True
                                    Else
                                        DraroFen_AircraftProps.Length_Ft = stringParse(j)
                                        success1 = True
                                    End If

                                Case "m" 'Meter
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Length_Mt = stringParse(j).Remove(0, 1).Trim
                                        success2 = True
                                    Else
                                        DraroFen_AircraftProps.Length_Mt = stringParse(j)
                                        success2 = True
                                    End If

                                ' Catches feet cells that do not end in "t", such as "209 ft 1
                                ' in", which ends in "n" but contains "ft". CompareMethod.Text
                                ' lets "FT" match too. Such a cell is stored whole, inches
                                ' included.
                                Case Else
                                    If InStr(stringParse(j), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(stringParse(j), 1)) Then
                                            DraroFen_AircraftProps.Length_Ft = stringParse(j).Remove(0, 1).Trim
                                            success1 = True
                                        Else
                                            DraroFen_AircraftProps.Length_Ft = stringParse(j)
                                            success1 = True
                                        End If
                                    End If

                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If

        If success1 = False Then
            DraroFen_AircraftProps.Length_Ft = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Length_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Applies the same search and cell rules as GetLength to the first line containing "height",
    ''' filling Height_Ft and Height_Mt.
    ''' </summary>
    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim success1, success2 As Boolean
        Dim stringParse() As String

        success1 = False
        success2 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                    Dim lineData As String

                    If i = perfData.Length - 1 Then
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If

                    stringParse = lineData.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' A later feet cell, whether matched by its final "t" or by the "ft"
                            ' fallback, replaces an earlier one, so the last feet cell on the line
                            ' wins.
                            Select Case Right(stringParse(j), 1).ToLower
                                Case "t" ' Feet
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Height_Ft = stringParse(j).Remove(0, 1).Trim
                                        success1 = True
                                    Else
                                        DraroFen_AircraftProps.Height_Ft = stringParse(j)
                                        success1 = True
                                    End If

                                Case "m" 'Meter
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Height_Mt = stringParse(j).Remove(0, 1).Trim
                                        success2 = True
                                    Else
                                        DraroFen_AircraftProps.Height_Mt = stringParse(j)
                                        success2 = True
                                    End If

                                Case Else
                                    If InStr(stringParse(j), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(stringParse(j), 1)) Then
                                            DraroFen_AircraftProps.Height_Ft = stringParse(j).Remove(0, 1).Trim
                                            success1 = True
                                        Else
                                            DraroFen_AircraftProps.Height_Ft = stringParse(j)
                                            success1 = True
                                        End If
                                    End If

                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If

        If success1 = False Then
            DraroFen_AircraftProps.Height_Ft = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Height_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rules to the wingspan fields, accepting the label written as one word or as
    ''' two.
    ''' </summary>
    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim success1, success2 As Boolean
        Dim stringParse() As String

        success1 = False
        success2 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "wingspan", CompareMethod.Text) > 0 Or _
                   InStr(perfData(i).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then

                    Dim lineData As String

                    If i = perfData.Length - 1 Then
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If

                    stringParse = lineData.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' A metre cell must end in "m". "64.8 metres" ends in "s" and holds no
                            ' "ft", so it is ignored and Wingspan_Mt stays "No Data".
                            Select Case Right(stringParse(j), 1).ToLower
                                Case "t" ' Feet
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Ft = stringParse(j).Remove(0, 1).Trim
                                        success1 = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Ft = stringParse(j)
                                        success1 = True
                                    End If

                                Case "m" 'Meter
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Mt = stringParse(j).Remove(0, 1).Trim
                                        success2 = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Mt = stringParse(j)
                                        success2 = True
                                    End If

                                Case Else
                                    If InStr(stringParse(j), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(stringParse(j), 1)) Then
                                            DraroFen_AircraftProps.Wingspan_Ft = stringParse(j).Remove(0, 1).Trim
                                            success1 = True
                                        Else
                                            DraroFen_AircraftProps.Wingspan_Ft = stringParse(j)
                                            success1 = True
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If

        If success1 = False Then
            DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Takes the first line that mentions seating or passengers and keeps only a leading count from
    ''' the line after it, with no tab splitting and no quote removal. It also sets Cabin_Type,
    ''' which is always written as the same fixed string whatever the text holds.
    ''' </summary>
    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        Dim success As Boolean
        Dim stringParse1(), stringParse2() As String

        success = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "seating", CompareMethod.Text) > 0 Or _
                   InStr(perfData(i).Trim.ToLower, "passenger", CompareMethod.Text) > 0 Then
                    Dim tmpString As String

                    ' The value line is trimmed, and a label on the last line is read itself. A
                    ' closing "Seating: 550" goes through the colon branch below and yields "550".
                    tmpString = If(i = perfData.Length - 1, perfData(i), perfData(i + 1)).Trim

                    If tmpString.Trim <> "" Then
                        ' Splits on every colon. When there are several, only the text between the
                        ' first and second colon is used.
                        stringParse1 = tmpString.Split(":")
                        ' With no colon, the first space-separated word is the count, so "550
                        ' passengers" gives "550", while "Up to 550" gives "Up".
                        If stringParse1.Length = 1 Then
                            DraroFen_AircraftProps.Maximum_Seating = tmpString.Split(" ")(0)
                        Else
                            ' A colon at the very end leaves an empty second part, which stores
                            ' "No Data". If only spaces follow the colon, the trimmed part splits
                            ' into one empty word and the field ends up empty instead.
                            If stringParse1(1) <> "" Then
                                stringParse2 = stringParse1(1).Trim.Split(" ")
                                DraroFen_AircraftProps.Maximum_Seating = stringParse2(0)
                            Else
                                DraroFen_AircraftProps.Maximum_Seating = "No Data"
                            End If

                        End If
                    Else
                        ' A blank value line is stored as it stands and still counts as found
                        ' below, so "No Data" is not written for it.
                        DraroFen_AircraftProps.Maximum_Seating = tmpString
                    End If

                    ' Every branch above has set Maximum_Seating, so finding the label alone ends
                    ' the search, even when the value came out as "No Data".
                    success = True
                    Exit For
                End If
            Next
        End If

        If success = False Then
            DraroFen_AircraftProps.Maximum_Seating = "No Data"
        End If
        ' This is set after the search whatever it found, so every call with engineOnly False
        ' gives the same cabin type.
        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
    End Sub

    ''' <summary>
    ''' Reads the line after the first one containing "useful load" and files its pound and kilogram
    ''' cells. It uses the same raw two-letter suffix tests and one-character prefix strip as
    ''' GetFuelCapacity.
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        Dim success1, success2 As Boolean
        Dim stringParse() As String

        success1 = False
        success2 = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "useful load", CompareMethod.Text) > 0 Then
                    Dim lineData As String

                    If i = perfData.Length - 1 Then
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        lineData = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If

                    stringParse = lineData.Split(vbTab)

                    If Not stringParse Is Nothing Then
                        For j As Integer = 0 To stringParse.Length - 1
                            ' There are no litre or gallon cases here, so any other cell is
                            ' skipped. For example, "45%" ends in "5%" and matches nothing.
                            Select Case Right(stringParse(j), 2).ToLower
                                Case "lb", "bs"
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = stringParse(j).Remove(0, 1).Trim
                                        success1 = True
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = stringParse(j)
                                        success1 = True
                                    End If

                                Case "kg", "gs"
                                    If Not IsNumeric(Left(stringParse(j), 1)) Then
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = stringParse(j).Remove(0, 1).Trim
                                        success2 = True
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = stringParse(j)
                                        success2 = True
                                    End If

                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If

        If success1 = False Then
            DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        End If

        If success2 = False Then
            DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
        End If
    End Sub


End Class
