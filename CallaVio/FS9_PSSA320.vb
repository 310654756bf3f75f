''' <summary>
''' Parses a block of aircraft performance text into the shared DraroFen_AircraftProps fields.
''' PopAircraftProps cleans the text and splits it into lines once, through ReturnDataArray, then
''' hands that same line array to each extractor. The engine string is always filled; the other
''' fields are filled only when engineOnly is False. Each extractor takes the first line holding its
''' keyword, splits it into pieces, sorts the pieces by their unit ending and writes each unit
''' variant, setting any unit it did not find to "No Data". Seating, cabin type and useful load are
''' not parsed but written as fixed values.
''' </summary>
Public Class FS9_PSSA320
    ''' <summary>
    ''' Each extractor writes only its own fields, so their order here carries no dependency. With
    ''' engineOnly True, every field except Engines keeps whatever value it held before the call.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        'remove quotes from data
        Dim tmpArray() As String = ReturnDataArray(tmpPerfData)

        'extract specifications

        'engines
        GetEngines(tmpArray)

        If Not engineOnly Then
            'service ceiling
            GetServiceCeiling(tmpArray)
            'maximum range
            GetMaximumRange(tmpArray)
            'fuel capacity
            GetFuelCapacity(tmpArray)
            'length
            GetLength(tmpArray)
            'height
            GetHeight(tmpArray)
            'wingspan
            GetWingspan(tmpArray)
            'maximum seating
            GetMaximumSeating(tmpArray)
            'usefull load
            GetUsefullLoad(tmpArray)
        End If

    End Sub

#Region "Aircraft Properties"

    ''' <summary>
    ''' The three DraroFenUtil helpers run in this fixed order before the split, and every extractor
    ''' then reads the resulting array. The split is on line feed alone. Split never returns
    ''' Nothing, so empty text yields a single empty line rather than a null array.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertTabChar(value)
        Dim tmpArray() As String = value.Split(ControlChars.Lf)
        Return tmpArray
    End Function

    ''' <summary>
    ''' If no line qualifies, or the array is Nothing, gotit stays False and Engines becomes "No
    ''' Data".
    ''' </summary>
    Private Shared Sub GetEngines(ByVal perfData() As String)
        Dim gotit As Boolean = False

        If Not perfData Is Nothing Then
            For f As Integer = 0 To perfData.Length - 1
                ' Only the first line mentioning "power" with at least one ':' is read, since
                ' the value is taken from the second piece.
                If InStr(perfData(f).Trim.ToLower, "power", CompareMethod.Text) > 0 And InStr(perfData(f), ":") > 0 Then
                    ' The line is known to hold a colon, so the split gives at least two pieces
                    ' and index 1 always exists. Piece 0 is the label and is dropped.
                    Dim tmpArray() As String = perfData(f).Trim.Split(":"c)
                    If Not tmpArray Is Nothing Then
                        ' Only the last piece passes through InsertColonDelim with "or". With two
                        ' pieces that altered piece is the value stored, with three it is piece 2,
                        ' and with four or more it is not among the pieces used.
                        tmpArray(tmpArray.Length - 1) = DraroFenUtil.DraroFen_String_Methods.InsertColonDelim(tmpArray(tmpArray.Length - 1), "or")
                        ' With three or more pieces, pieces 1 and 2 are trimmed and joined by one
                        ' space, and anything after piece 2 is discarded.
                        If tmpArray.Length > 2 Then
                            DraroFen_AircraftProps.Engines = tmpArray(1).Trim & " " & tmpArray(2).Trim
                        Else
                            DraroFen_AircraftProps.Engines = tmpArray(1).Trim
                        End If
                        gotit = True
                        Exit For
                    Else
                        gotit = False
                        Exit For
                    End If
                End If
            Next
        End If

        ' The fallback means Engines never carries over a value from an earlier call when this
        ' text has none.
        If gotit = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' The line chosen is the first one containing "altitude", not "ceiling". Each colon-separated
    ''' piece counts as feet if it ends in 't' and as metres if it ends in 'm', trailing spaces
    ''' aside.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        Dim gotitFt As Boolean = False
        Dim gotitMt As Boolean = False


        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "altitude", CompareMethod.Text) > 0 Then

                    Dim tmpString As String = DraroFenUtil.DraroFen_String_Methods.ChangeChar(perfData(i), "(", ":")
                    tmpString = DraroFenUtil.DraroFen_String_Methods.removeCharactor(tmpString, ")")
                    Dim tmpArray() As String = tmpString.Trim.Split(":"c)

                    If tmpArray Is Nothing Then Exit For
                    For f As Integer = 0 To tmpArray.Length - 1
                        ' Every piece is tested, the label included, and a later match overwrites
                        ' an earlier one. Example: pieces "Altitude", " 39000 ft" and " 11900 m"
                        ' skip the first (it ends in 'e'), then store " 39000 ft" and " 11900 m"
                        ' with their leading spaces, since this method stores the piece untrimmed.
                        Select Case Right(tmpArray(f).Trim, 1).ToLower
                            Case "t"
                                DraroFen_AircraftProps.Service_Ceiling_Ft = tmpArray(f)
                                gotitFt = True
                            Case "m"
                                DraroFen_AircraftProps.Service_Ceiling_Mt = tmpArray(f)
                                gotitMt = True
                        End Select
                    Next
                    ' Only the first line with the keyword is read, even if it yields neither
                    ' unit.
                    Exit For
                End If
            Next
        End If

        ' Each unit falls back on its own, so a line with only a feet value still leaves the metre
        ' field as "No Data".
        If gotitFt = False Then
            DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        End If
        If gotitMt = False Then
            DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Reads nautical miles, kilometres and statute miles from the first line containing "maximum
    ''' range". Each colon-separated piece is classified by its last two letters after trimming.
    ''' </summary>
    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        Dim gotitNm As Boolean = False
        Dim gotitKm As Boolean = False
        Dim gotitMi As Boolean = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "maximum range", CompareMethod.Text) > 0 Then

                    Dim tmpString As String = DraroFenUtil.DraroFen_String_Methods.ChangeChar(perfData(i), "(", ":")
                    tmpString = DraroFenUtil.DraroFen_String_Methods.removeCharactor(tmpString, ")")
                    Dim tmpArray() As String = tmpString.Trim.Split(":"c)

                    If tmpArray Is Nothing Then Exit For
                    For f As Integer = 0 To tmpArray.Length - 1
                        ' Example: pieces "Maximum range", " 3000 nm" and " 5556 km" give Nm "3000
                        ' nm" and Km "5556 km". The label ends in "ge" and holds no "miles", so it
                        ' is ignored.
                        Select Case Right(tmpArray(f).Trim, 2).ToLower
                            Case "nm"
                                ' Left reads the untrimmed piece, so a leading space or any other
                                ' non-digit counts as not numeric and exactly one character is
                                ' dropped before trimming. A piece only gets here if it ends in a
                                ' two-letter unit, so Remove(0, 1) always has a character to drop.
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Maximum_Range_Nm = tmpArray(f).Remove(0, 1).Trim
                                    gotitNm = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Nm = tmpArray(f).Trim
                                    gotitNm = True
                                End If
                            Case "km"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Maximum_Range_Km = tmpArray(f).Remove(0, 1).Trim
                                    gotitKm = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Km = tmpArray(f).Trim
                                    gotitKm = True
                                End If

                            Case "mi"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray(f).Remove(0, 1).Trim
                                    gotitMi = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray(f).Trim
                                    gotitMi = True
                                End If
                            Case Else
                                ' A spelled-out "miles" ends in "es", so it misses the "mi" case
                                ' and is caught here instead. This branch stores the trimmed piece
                                ' without dropping a first character.
                                If InStr(tmpArray(f).Trim.ToLower, "miles", CompareMethod.Text) <> 0 Then
                                    DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray(f).Trim
                                    gotitMi = True
                                End If
                        End Select
                    Next
                    ' Only the first "maximum range" line is read, so a later one cannot change
                    ' these fields.
                    Exit For
                End If
            Next
        End If
        If gotitNm = False Then
            DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        End If
        If gotitKm = False Then
            DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        End If
        If gotitMi = False Then
            DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End If

    End Sub

    ''' <summary>
    ''' Unlike the other extractors, the values come from the line after the first line mentioning
    ''' fuel, and that line is split on tabs rather than colons. When the keyword line is the last
    ''' line, the keyword line itself is read.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim gotitGal As Boolean = False
        Dim gotitLts As Boolean = False
        Dim gotitLbs As Boolean = False
        Dim gotitKgs As Boolean = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then

                    Dim tmpString As String
                    ' This guards the i + 1 index, since after the last line there is no next line
                    ' to read.
                    If i = perfData.Length - 1 Then
                        tmpString = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        tmpString = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If
                    ' Tab is the only separator here, so values on this line must be tab-separated
                    ' to be told apart.
                    Dim tmpArray() As String = tmpString.Split(ControlChars.Tab)

                    If tmpArray Is Nothing Then Exit For
                    For f As Integer = 0 To tmpArray.Length - 1
                        ' "lbs" and "kgs" end in "bs" and "gs", so those endings are taken too.
                        ' Testing "al" before the one-letter "l" keeps gallons from being
                        ' stored as litres.
                        Select Case Right(tmpArray(f), 2).ToLower
                            ' The ending is read from the untrimmed piece, so a trailing space
                            ' makes it miss every case. Example: "5000 gal" matches "al", while
                            ' "18900 L" ends in " l", falls to Case Else and, ending in 'l', is
                            ' stored as litres.
                            Case "al"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = tmpArray(f).Remove(0, 1).Trim
                                    gotitGal = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = tmpArray(f)
                                    gotitGal = True
                                End If
                            Case "lb", "bs"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = tmpArray(f).Remove(0, 1).Trim
                                    gotitLbs = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = tmpArray(f)
                                    gotitLbs = True
                                End If
                            Case "kg", "gs"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = tmpArray(f).Remove(0, 1).Trim
                                    gotitKgs = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = tmpArray(f)
                                    gotitKgs = True
                                End If
                            Case Else
                                ' Any piece whose last character is 'l' or 'L' counts as litres,
                                ' whatever word it is. As elsewhere, a later match overwrites an
                                ' earlier one.
                                If Right(tmpArray(f), 1).ToLower = "l" Then
                                    If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lts = tmpArray(f).Remove(0, 1).Trim
                                        gotitLts = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lts = tmpArray(f)
                                        gotitLts = True
                                    End If
                                End If
                        End Select
                    Next
                    ' Stops after the first fuel line, so no later line can change these fields.
                    Exit For
                End If
            Next
        End If
        If gotitGal = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        End If
        If gotitLts = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        End If
        If gotitLbs = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        End If
        If gotitKgs = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Fills the feet and metre lengths from the first line containing "length". Colon-separated
    ''' pieces are sorted by their last non-space letter, and any remaining piece that contains "ft"
    ''' is used as a fallback.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim gotitInFt As Boolean = False
        Dim gotitInMt As Boolean = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "length", CompareMethod.Text) > 0 Then

                    Dim tmpString As String = DraroFenUtil.DraroFen_String_Methods.ChangeChar(perfData(i), "(", ":")
                    tmpString = DraroFenUtil.DraroFen_String_Methods.removeCharactor(tmpString, ")")
                    Dim tmpArray() As String = tmpString.Trim.Split(":"c)

                    If tmpArray Is Nothing Then Exit For
                    For f As Integer = 0 To tmpArray.Length - 1
                        ' An ending of 't' or 'm', trailing spaces aside, sets feet or metres.
                        ' Mixed forms such as "123 ft 3 in" end in 'n' and are caught by the "ft"
                        ' test in Case Else.
                        Select Case Right(tmpArray(f).Trim, 1).ToLower

                            Case "t"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Length_Ft = tmpArray(f).Remove(0, 1).Trim
                                    gotitInFt = True
                                Else
                                    DraroFen_AircraftProps.Length_Ft = tmpArray(f)
                                    gotitInFt = True
                                End If
                            ' Example: " 37.6 m" ends in 'm' and starts with a space, so one
                            ' character is dropped and "37.6 m" is stored. A piece that already
                            ' starts with a digit is stored as it is, untrimmed.
                            Case "m"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Length_Mt = tmpArray(f).Remove(0, 1).Trim
                                    gotitInMt = True
                                Else
                                    DraroFen_AircraftProps.Length_Mt = tmpArray(f)
                                    gotitInMt = True
                                End If
                            Case Else
                                ' CompareMethod.Text makes this test case-insensitive, and it also
                                ' matches "ft" inside an ordinary word. Whichever qualifying piece
                                ' comes last sets Length_Ft.
                                If InStr(tmpArray(f), "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                        DraroFen_AircraftProps.Length_Ft = tmpArray(f).Remove(0, 1).Trim
                                        gotitInFt = True
                                    Else
                                        DraroFen_AircraftProps.Length_Ft = tmpArray(f)
                                        gotitInFt = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        If gotitInFt = False Then
            DraroFen_AircraftProps.Length_Ft = "No Data"
        End If
        If gotitInMt = False Then
            DraroFen_AircraftProps.Length_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Works like GetLength on the first line containing "height", except the ending is read from
    ''' the untrimmed piece. A piece with trailing spaces therefore misses the 't' and 'm' cases and
    ''' can only be caught by the "ft" test.
    ''' </summary>
    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim gotitInFt As Boolean = False
        Dim gotitInMt As Boolean = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "height", CompareMethod.Text) > 0 Then

                    Dim tmpString As String = DraroFenUtil.DraroFen_String_Methods.ChangeChar(perfData(i), "(", ":")
                    tmpString = DraroFenUtil.DraroFen_String_Methods.removeCharactor(tmpString, ")")
                    Dim tmpArray() As String = tmpString.Trim.Split(":"c)

                    If tmpArray Is Nothing Then Exit For
                    For f As Integer = 0 To tmpArray.Length - 1
                        Select Case Right(tmpArray(f), 1).ToLower
                            ' The label piece itself ends in 't' ("Height"), so without the test
                            ' below it would be stored as the feet value. Any 't' piece containing
                            ' "height" is skipped.
                            Case "t"
                                'patch for 737-300 with "Cargo Hold" specification
                                If InStr(tmpArray(f).Trim.ToLower, "height", CompareMethod.Text) <= 0 Then
                                    If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                        DraroFen_AircraftProps.Height_Ft = tmpArray(f).Remove(0, 1).Trim
                                        gotitInFt = True
                                    Else
                                        DraroFen_AircraftProps.Height_Ft = tmpArray(f)
                                        gotitInFt = True
                                    End If
                                End If
                            Case "m"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Height_Mt = tmpArray(f).Remove(0, 1).Trim
                                    gotitInMt = True
                                Else
                                    DraroFen_AircraftProps.Height_Mt = tmpArray(f)
                                    gotitInMt = True
                                End If
                            Case Else
                                If InStr(tmpArray(f), "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                        DraroFen_AircraftProps.Height_Ft = tmpArray(f).Remove(0, 1).Trim
                                        gotitInFt = True
                                    Else
                                        DraroFen_AircraftProps.Height_Ft = tmpArray(f)
                                        gotitInFt = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        If gotitInFt = False Then
            DraroFen_AircraftProps.Height_Ft = "No Data"
        End If
        If gotitInMt = False Then
            DraroFen_AircraftProps.Height_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Works like GetHeight on the first line containing "span", with the ending also read from the
    ''' untrimmed piece.
    ''' </summary>
    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim gotitInFt As Boolean = False
        Dim gotitInMt As Boolean = False

        If Not perfData Is Nothing Then
            For i As Integer = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "span", CompareMethod.Text) > 0 Or InStr(perfData(i).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then

                    Dim tmpString As String = DraroFenUtil.DraroFen_String_Methods.ChangeChar(perfData(i), "(", ":")
                    tmpString = DraroFenUtil.DraroFen_String_Methods.removeCharactor(tmpString, ")")
                    Dim tmpArray() As String = tmpString.Trim.Split(":"c)

                    If tmpArray Is Nothing Then Exit For
                    For f As Integer = 0 To tmpArray.Length - 1
                        Select Case Right(tmpArray(f), 1).ToLower
                            Case "t"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Wingspan_Ft = tmpArray(f).Remove(0, 1).Trim
                                    gotitInFt = True
                                Else
                                    DraroFen_AircraftProps.Wingspan_Ft = tmpArray(f)
                                    gotitInFt = True
                                End If
                            Case "m"
                                If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                    DraroFen_AircraftProps.Wingspan_Mt = tmpArray(f).Remove(0, 1).Trim
                                    gotitInMt = True
                                Else
                                    DraroFen_AircraftProps.Wingspan_Mt = tmpArray(f)
                                    gotitInMt = True
                                End If
                            Case Else
                                If InStr(tmpArray(f), "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Left(tmpArray(f), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Ft = tmpArray(f).Remove(0, 1).Trim
                                        gotitInFt = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Ft = tmpArray(f)
                                        gotitInFt = True
                                    End If
                                End If
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        If gotitInFt = False Then
            DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        End If
        If gotitInMt = False Then
            DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End If
    End Sub

    ''' <summary>
    ''' Both fields are written as fixed text whatever the input holds, so they never come from the
    ''' parsed lines.
    ''' </summary>
    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        'Data not found in PSS A320 Specs
        DraroFen_AircraftProps.Maximum_Seating = "No Data"

        'hardcoded cabin type
        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
    End Sub

    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        'Data not found in PSS A320 Specs
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
#End Region

End Class
