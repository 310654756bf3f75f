''' <summary>
''' Fills the shared DraroFen_AircraftProps members from a block of performance text in which a
''' label line is followed by its value line. PopAircraftProps normalizes the text once through
''' ReturnDataArray into an array of lines, then hands that same array to each getter in turn. The
''' getters share no state other than the members they write. Each getter scans from the top for the
''' first line containing its label, reads the next line, splits it on tabs, and files each token
''' under a unit chosen from how the token ends. A unit that is not found is set to "No Data", so
''' each run of a getter overwrites every member it handles.
''' </summary>
Public Class FS9_PMDG1900
    ''' <summary>
    ''' With engineOnly True, only Engines is written. Every other member keeps whatever value an
    ''' earlier call left in it.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        ' The text is normalized and split once here, and every getter below reads the same array.
        Dim perfData() As String = ReturnDataArray(tmpPerfData)
        ' Engines is filled before the engineOnly check, so it is refreshed on every call.
        GetEngines(perfData)
        If engineOnly = False Then
            GetServiceCeiling(perfData)
            GetMaximumRange(perfData)
            GetFuelCapacity(perfData)
            GetLength(perfData)
            GetHeight(perfData)
            GetWingspan(perfData)
            GetMaximumSeating(perfData)
            GetUsefullLoad(perfData)
        End If
    End Sub
    ''' <summary>
    ''' Runs the text through the three DraroFenUtil string helpers in the order shown, then cuts it
    ''' into lines. The getters rely on value lines holding tab-separated tokens and on each label
    ''' sitting on its own line.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertTabChar(value)
        ' The split is on line feed only, so a carriage return before a line feed would stay at
        ' the end of its line. Label matching trims lines, but the value parsers see the raw line.
        Return value.Split(ControlChars.Lf)
    End Function
    Private Shared Sub GetEngines(ByVal perfData() As String)
        ' Stays False when the array is Nothing or no line contains the label, which leads to the
        ' "No Data" fallback below.
        Dim processed As Boolean = False
        If perfData Is Nothing = False Then
            ' The first line that contains "engine" anywhere wins, and later matches are ignored.
            ' The value is the whole following line, untrimmed and not passed through
            ' removeQuotes. A label on the last line is its own value.
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "engine", CompareMethod.Text) > 0 Then
                    DraroFen_AircraftProps.Engines = If(i = perfData.Length - 1, perfData(i), perfData(i + 1))
                    processed = True
                    Exit For
                End If
            Next
        End If
        If processed = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If
    End Sub
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        ' Feet and metres are tracked separately, so a value line that holds only one unit still
        ' gets "No Data" for the other.
        Dim processedFt As Boolean = False
        Dim processedMt As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' The label is matched anywhere in the lowered, trimmed line. Because
                ' CompareMethod.Text also ignores case, "Service Ceiling:" matches as well.
                If InStr(perfData(i).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                    ' The value is read from the next line. As with height and useful load, a
                    ' label on the last line is parsed from the label line itself.
                    Dim data As String = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    ' The line is trimmed before splitting, but each token is not. The unit test
                    ' below looks at the token's raw last character, and the token is stored as
                    ' is.
                    Dim dataSpl() As String = data.Trim.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' For example, "25,000 ft" + tab + "7,620 m" gives Service_Ceiling_Ft
                            ' = "25,000 ft" and Service_Ceiling_Mt = "7,620 m". If several tokens
                            ' end in the same letter, the last one wins.
                            Select Case Right(dataSpl(j), 1).ToLower
                                Case "t"
                                    DraroFen_AircraftProps.Service_Ceiling_Ft = dataSpl(j)
                                    processedFt = True
                                Case "m"
                                    DraroFen_AircraftProps.Service_Ceiling_Mt = dataSpl(j)
                                    processedMt = True
                            End Select
                        Next
                    End If
                    ' Only the first matching label is used. If its value line yields no unit, the
                    ' search does not go on to later lines.
                    Exit For
                End If
            Next
        End If
        ' Reached with the flag False when no label was found, or when the value line had no token
        ' ending in "t" or "m".
        If processedFt = False Then
            DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        End If
        If processedMt = False Then
            DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End If
    End Sub
    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        Dim processedFt As Boolean = False
        Dim processedKm As Boolean = False
        Dim processedMi As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' Either phrase counts as the range label, and whichever appears first in the text
                ' is the one used.
                If InStr(perfData(i).Trim.ToLower, "maximum range", CompareMethod.Text) > 0 Or _
                InStr(perfData(i).Trim.ToLower, "range with maximum cargo payload", CompareMethod.Text) > 0 Then
                    Dim data As String = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    ' Unlike the ceiling parser, the line is split without trimming. Each token is
                    ' trimmed only where the unit is tested or the value is stored.
                    Dim dataSpl() As String = data.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' The unit is taken from the last two characters of the trimmed token.
                            ' A token such as "1,200 nm" + space still matches "nm".
                            Select Case Right(dataSpl(j).Trim, 2).ToLower
                                Case "nm"
                                    ' If the token's first raw character is not a digit, exactly
                                    ' one character is dropped and the rest is trimmed. For
                                    ' example, "~1,200 nm" becomes "1,200 nm", and " 1,200 nm"
                                    ' becomes "1,200 nm" because a lone space is not numeric.
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Maximum_Range_Nm = dataSpl(j).Remove(0, 1).Trim
                                        ' In this method, processedFt is the flag for the
                                        ' nautical-mile value.
                                        processedFt = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Nm = dataSpl(j).Trim
                                        processedFt = True
                                    End If
                                Case "km"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Maximum_Range_Km = dataSpl(j).Remove(0, 1).Trim
                                        processedKm = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Km = dataSpl(j).Trim
                                        processedKm = True
                                    End If
                                Case "mi"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Maximum_Range_Mi = dataSpl(j).Remove(0, 1).Trim
                                        processedMi = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Mi = dataSpl(j).Trim
                                        processedMi = True
                                    End If
                            End Select
                        Next
                    End If
                    ' Stops at the first matching label line, whether or not any of its tokens
                    ' carried a recognized unit.
                    Exit For
                End If
            Next
        End If
        ' Each of the three range units falls back to "No Data" on its own.
        If processedFt = False Then
            DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        End If
        If processedKm = False Then
            DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        End If
        If processedMi = False Then
            DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End If
    End Sub
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim processedFt As Boolean = False
        Dim processedLbs As Boolean = False
        Dim processedKgs As Boolean = False
        Dim processedLts As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' Any line containing "fuel" counts as the label, so the first such line in the
                ' text decides which line is parsed.
                If InStr(perfData(i).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                    Dim data As String = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    Dim dataSpl() As String = data.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' "al" catches "gal", and "bs" and "gs" catch "lbs" and "kgs" beside "lb"
                            ' and "kg".
                            Select Case Right(dataSpl(j).Trim, 2).ToLower
                                ' In this method, processedFt is the flag for gallons. Because
                                ' "gal" is claimed here, a gallon token never reaches the litre
                                ' test below.
                                Case "al"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = dataSpl(j).Remove(0, 1).Trim
                                        processedFt = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = dataSpl(j).Trim
                                        processedFt = True
                                    End If
                                ' Both "1,200 lb" and "1,200 lbs" land here, and the
                                ' leading-character rule is the same as in the range parser.
                                Case "lb", "bs"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = dataSpl(j).Remove(0, 1).Trim
                                        processedLbs = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = dataSpl(j).Trim
                                        processedLbs = True
                                    End If
                                Case "kg", "gs"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = dataSpl(j).Remove(0, 1).Trim
                                        processedKgs = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = dataSpl(j).Trim
                                        processedKgs = True
                                    End If
                                ' Only tokens whose trimmed two-letter ending matched nothing
                                ' above reach this branch. For example, "7,500 l" trims to an
                                ' ending of space plus "l", so it falls through here and is stored
                                ' as litres.
                                Case Else
                                    ' This test uses the untrimmed token, so a litre token with
                                    ' trailing whitespace is not recognized.
                                    Select Case Right(dataSpl(j), 1).ToLower
                                        Case "l"
                                            If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                                DraroFen_AircraftProps.Fuel_Capacity_Lts = dataSpl(j).Remove(0, 1).Trim
                                                processedLts = True
                                            Else
                                                DraroFen_AircraftProps.Fuel_Capacity_Lts = dataSpl(j).Trim
                                                processedLts = True
                                            End If
                                    End Select
                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If
        ' Each of the four fuel units falls back to "No Data" separately.
        If processedFt = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        End If
        If processedLts = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        End If
        If processedLbs = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        End If
        If processedKgs = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        End If
    End Sub
    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim processedFt As Boolean = False
        Dim processedMt As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' Any line containing "length" is taken as the label, and the first one wins.
                If InStr(perfData(i).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                    Dim data As String = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    Dim dataSpl() As String = data.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' The unit is the last character of the trimmed token: "t" means feet
                            ' and "m" means metres.
                            Select Case Right(dataSpl(j).Trim, 1).ToLower
                                Case "t"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Length_Ft = dataSpl(j).Remove(0, 1).Trim
                                        processedFt = True
                                    Else
                                        DraroFen_AircraftProps.Length_Ft = dataSpl(j).Trim
                                        processedFt = True
                                    End If
                                Case "m"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Length_Mt = dataSpl(j).Remove(0, 1).Trim
                                        processedMt = True
                                    Else
                                        DraroFen_AircraftProps.Length_Mt = dataSpl(j).Trim
                                        processedMt = True
                                    End If
                                ' This catches feet-and-inches values. For example, "65 ft 11 in"
                                ' ends in "n", but it contains "ft", so the whole token becomes
                                ' Length_Ft.
                                Case Else
                                    If InStr(dataSpl(j), "ft", CompareMethod.Text) > 0 Then
                                        If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                            DraroFen_AircraftProps.Length_Ft = dataSpl(j).Remove(0, 1).Trim
                                            processedFt = True
                                        Else
                                            DraroFen_AircraftProps.Length_Ft = dataSpl(j).Trim
                                            processedFt = True
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If
        ' A length line holding only a feet-and-inches token leaves Length_Mt as "No Data".
        If processedFt = False Then
            DraroFen_AircraftProps.Length_Ft = "No Data"
        End If
        If processedMt = False Then
            DraroFen_AircraftProps.Length_Mt = "No Data"
        End If
    End Sub
    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim processedFt As Boolean = False
        Dim processedMt As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' The value line is chosen the same way as in the other getters, written out as an
                ' If block.
                If InStr(perfData(i).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                    Dim data As String
                    If i = perfData.Length - 1 Then
                        data = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        data = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If
                    Dim dataSpl() As String = data.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' Here the unit is the last character of the untrimmed token, so a
                            ' token with trailing whitespace matches neither "t" nor "m" and goes
                            ' to the "ft" search below.
                            Select Case Right(dataSpl(j), 1).ToLower
                                Case "t"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Height_Ft = dataSpl(j).Remove(0, 1).Trim
                                        processedFt = True
                                    Else
                                        ' When the first character is a digit, the token is stored
                                        ' without trimming, so any trailing whitespace is kept in
                                        ' Height_Ft. The same holds for the other digit-first
                                        ' branches in this method.
                                        DraroFen_AircraftProps.Height_Ft = dataSpl(j)
                                        processedFt = True
                                    End If
                                Case "m"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Height_Mt = dataSpl(j).Remove(0, 1).Trim
                                        processedMt = True
                                    Else
                                        DraroFen_AircraftProps.Height_Mt = dataSpl(j)
                                        processedMt = True
                                    End If
                                Case Else
                                    ' As in GetLength, "14 ft 10 in" is caught here as a feet
                                    ' value.
                                    If InStr(dataSpl(j), "ft", CompareMethod.Text) > 0 Then
                                        If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                            DraroFen_AircraftProps.Height_Ft = dataSpl(j).Remove(0, 1).Trim
                                            processedFt = True
                                        Else
                                            DraroFen_AircraftProps.Height_Ft = dataSpl(j)
                                            processedFt = True
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If
        ' Height_Ft and Height_Mt fall back independently.
        If processedFt = False Then
            DraroFen_AircraftProps.Height_Ft = "No Data"
        End If
        If processedMt = False Then
            DraroFen_AircraftProps.Height_Mt = "No Data"
        End If
    End Sub
    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim processedFt As Boolean = False
        Dim processedMt As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' Both spellings are accepted, and the first line containing either one is used.
                If InStr(perfData(i).Trim.ToLower, "wingspan", CompareMethod.Text) > 0 Or _
                InStr(perfData(i).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                    Dim data As String = DraroFenUtil.DraroFen_String_Methods.removeQuotes(If(i = perfData.Length - 1, perfData(i), perfData(i + 1)))
                    Dim dataSpl() As String = data.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' The unit comes from the last raw character of the token, as in
                            ' GetHeight, not from the trimmed token as in GetLength.
                            Select Case Right(dataSpl(j), 1).ToLower
                                Case "t"
                                    ' Only this branch tests the first character of the trimmed
                                    ' token. For example, " 54 ft" passes as numeric and is stored
                                    ' as "54 ft", while "~54 ft" loses its "~".
                                    If (IsNumeric(Left(dataSpl(j).Trim, 1))) = False Then
                                        DraroFen_AircraftProps.Wingspan_Ft = dataSpl(j).Remove(0, 1).Trim
                                        processedFt = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Ft = dataSpl(j).Trim
                                        processedFt = True
                                    End If
                                Case "m"
                                    ' Here the digit test uses the raw first character, so " 17.6
                                    ' m" has its leading space dropped by Remove before it is
                                    ' trimmed.
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Wingspan_Mt = dataSpl(j).Remove(0, 1).Trim
                                        processedMt = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Mt = dataSpl(j).Trim
                                        processedMt = True
                                    End If
                                Case Else
                                    ' Feet-and-inches tokens such as "54 ft 6 in" are recognized
                                    ' by the embedded "ft".
                                    If InStr(dataSpl(j), "ft", CompareMethod.Text) > 0 Then
                                        If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                            DraroFen_AircraftProps.Wingspan_Ft = dataSpl(j).Remove(0, 1).Trim
                                            processedFt = True
                                        Else
                                            DraroFen_AircraftProps.Wingspan_Ft = dataSpl(j).Trim
                                            processedFt = True
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If
        ' Wingspan_Ft and Wingspan_Mt fall back separately.
        If processedFt = False Then
            DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        End If
        If processedMt = False Then
            DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End If
    End Sub
    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        ' Seating is a single value with no unit, so one flag is enough.
        Dim processed As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' The seating value is the whole next line, trimmed, with no quote removal and no
                ' unit split, or the label line itself when it is the last.
                If InStr(perfData(i).Trim.ToLower, "seating", CompareMethod.Text) > 0 Then
                    Dim data As String = If(i = perfData.Length - 1, perfData(i), perfData(i + 1)).Trim
                    DraroFen_AircraftProps.Maximum_Seating = data
                    processed = True
                    Exit For
                End If
            Next
        End If
        If processed = False Then
            DraroFen_AircraftProps.Maximum_Seating = "No Data"
        End If
        ' Cabin_Type is set unconditionally, including when no seating line is found.
        DraroFen_AircraftProps.Cabin_Type = "Other"
    End Sub
    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        Dim processedLb As Boolean = False
        Dim processedKg As Boolean = False
        If perfData Is Nothing = False Then
            For i As Integer = 0 To perfData.Length - 1
                ' Any line containing "useful load" is the label. For example, "3,500 lbs" on the
                ' next line sets Usefull_Load_Lbs to "3,500 lbs".
                If InStr(perfData(i).Trim.ToLower, "useful load", CompareMethod.Text) > 0 Then
                    Dim data As String
                    If i = perfData.Length - 1 Then
                        data = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        data = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If
                    Dim dataSpl() As String = data.Split(vbTab)
                    If dataSpl Is Nothing = False Then
                        For j As Integer = 0 To dataSpl.Length - 1
                            ' Units come from the last two characters of the untrimmed token, so
                            ' "lb" or "kg" (or "bs" and "gs" of "lbs" and "kgs") must end the token.
                            Select Case Right(dataSpl(j), 2).ToLower
                                Case "lb", "bs"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = dataSpl(j).Remove(0, 1).Trim
                                        processedLb = True
                                    Else
                                        ' A token that starts with a digit is stored untrimmed,
                                        ' while one with a leading non-digit loses that character
                                        ' and is trimmed.
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = dataSpl(j)
                                        processedLb = True
                                    End If
                                Case "kg", "gs"
                                    If (IsNumeric(Left(dataSpl(j), 1))) = False Then
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = dataSpl(j).Remove(0, 1).Trim
                                        processedKg = True
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = dataSpl(j)
                                        processedKg = True
                                    End If
                            End Select
                        Next
                    End If
                    Exit For
                End If
            Next
        End If
        ' Each of the two load units falls back to "No Data" on its own.
        If processedLb = False Then
            DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        End If
        If processedKg = False Then
            DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
        End If
    End Sub
End Class
