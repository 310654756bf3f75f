''' <summary>
''' Fills the shared DraroFen_AircraftProps fields from FS9 performance text. Every field this
''' class handles ends up with either a parsed value or "No Data".
''' </summary>
Public Class FS9_PSS757
    'This class needs to be provided with fs9 formatted performance data stored in
    'a simgle string with each line end seperated with a linefeed char
    'This class will update the variables declared in DraroFen_AircraftProps with the
    'data stored within the perfdata string
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        ' Entry point. The text is broken into lines once, and the same array goes to each reader.
        ' Every reader scans from the first line and writes only its own DraroFen_AircraftProps
        ' fields, so the order of the calls does not change the results.
        Dim perfData() As String = ReturnDataArray(tmpPerfData)
        ' Engines are always refreshed. With engineOnly set, none of the readers below run, so the
        ' other fields keep whatever values they held before this call.
        Call GetEngines(perfData)
        If Not engineOnly Then
            Call GetServiceCeiling(perfData)
            Call GetMaximumRange(perfData)
            Call GetFuelCapacity(perfData)
            Call GetLength(perfData)
            Call GetHeight(perfData)
            Call GetWingspan(perfData)
            Call GetMaximumSeating(perfData)
            Call GetUsefullLoad(perfData)
        End If
    End Sub
    ''' <summary>
    ''' Runs the raw text through three DraroFenUtil.DraroFen_String_Methods helpers, each taking
    ''' the previous one's output, then splits on the linefeed character. Split always returns at
    ''' least one element, so text with no linefeed gives a one-line array and an empty string gives
    ''' a single empty line.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertTabChar(value)
        ' The readers look at one element at a time, and sometimes at the element after a label,
        ' so the split points set here decide which text counts as a label line and which as its
        ' value line.
        Dim tmpArray() As String = value.Split(vbLf)
        Return tmpArray
    End Function
    ''' <summary>
    ''' Finds the first line that mentions engines and has a colon, and stores the text between the
    ''' first and second colon, untrimmed. For example "Engines: 2 turbofans" gives " 2 turbofans",
    ''' keeping its leading space.
    ''' </summary>
    Private Shared Sub GetEngines(ByVal perfData() As String)
        Dim engineDataFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                ' ToLower plus CompareMethod.Text makes the label match case-insensitive. It
                ' is a substring test, so any line containing the word and a colon matches.
                If InStr(perfData(i).Trim.ToLower, "engines", CompareMethod.Text) > 0 And InStr(perfData(i), ":") > 0 Then
                    ' The colon test above guarantees at least two parts, so temp(1) always
                    ' exists; any text after a second colon is dropped.
                    Dim temp() As String = perfData(i).Split(":")
                    DraroFen_AircraftProps.Engines = temp(1)

                    engineDataFound = True
                    Exit For
                End If
            Next
        End If
        ' Also reached when perfData is Nothing or no line matched, so the field never keeps a
        ' value from an earlier call.
        If engineDataFound = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' The label line only marks the spot; the value is on the next line, whose tab-separated
    ''' tokens are classed by their last character, "t" as feet and "m" as metres. For example
    ''' "35,000 ft", a tab, then "10,668 m" fills both fields with those tokens exactly as written.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        Dim tmpftCeiling As Boolean = False
        Dim tmpmtCeiling As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                    Dim targetStr As String
                    ' When the label is on the last line there is no following line, so the label
                    ' line itself is parsed instead of reading past the end of the array.
                    If i = perfData.Length - 1 Then
                        targetStr = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        targetStr = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If
                    ' Only the whole string is trimmed; inner tokens keep their spaces, so a token
                    ' with a trailing space ends in a space and matches neither unit.
                    Dim perfdataB() As String = targetStr.Trim.Split(vbTab)
                    If perfdataB Is Nothing Then
                        Exit For
                    Else
                        For x As Integer = 0 To perfdataB.Length - 1
                            ' If several tokens end in the same letter, each overwrites the one
                            ' before, so the field holds the last match on the line.
                            Dim suffix As String = Right(perfdataB(x), 1).ToLower
                            Select Case suffix
                                Case "t"
                                    DraroFen_AircraftProps.Service_Ceiling_Ft = perfdataB(x)
                                    tmpftCeiling = True
                                Case "m"
                                    DraroFen_AircraftProps.Service_Ceiling_Mt = perfdataB(x)
                                    tmpmtCeiling = True

                            End Select
                        Next
                        ' Only the first line containing the label is used, even when none of its
                        ' tokens matched a unit; later ceiling lines are never read.
                        Exit For
                    End If
                End If
            Next
        End If
        ' Each unit is checked on its own, so one can be filled while the other falls back to "No
        ' Data".
        If tmpftCeiling = False Then
            DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        End If
        If tmpmtCeiling = False Then
            DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' Unlike the ceiling reader, the value sits on the label line itself, split on colons. Each
    ''' colon segment is classed by the last two letters it has after trimming: nm, km or mi.
    ''' </summary>
    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        Dim tmpNmRangeFound As Boolean = False
        Dim tmpKmRangeFound As Boolean = False
        Dim tmpMiRangeFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "max range", CompareMethod.Text) > 0 Then
                    Dim perfDataB() As String = perfData(i).Split(":")
                    If perfDataB Is Nothing Then
                        Exit For
                    Else
                        For x As Integer = 0 To perfDataB.Length - 1
                            Dim suffix As String = Right(perfDataB(x).Trim, 2).ToLower
                            Select Case suffix
                                Case "nm"
                                    ' A segment whose first character is not a digit loses exactly
                                    ' that one character and is then trimmed; one that starts with
                                    ' a digit is stored untrimmed. For example "Max range: 3,900
                                    ' nm" splits into "Max range" and " 3,900 nm". The first ends
                                    ' in "ge" and is skipped, and the second drops its leading
                                    ' space to give "3,900 nm".
                                    If Not IsNumeric(Left(perfDataB(x), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Nm = perfDataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Nm = perfDataB(x)
                                    End If
                                    tmpNmRangeFound = True
                                Case "km"
                                    If Not IsNumeric(Left(perfDataB(x), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Km = perfDataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Km = perfDataB(x)
                                    End If
                                    tmpKmRangeFound = True
                                Case "mi"
                                    If Not IsNumeric(Left(perfDataB(x), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Mi = perfDataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Mi = perfDataB(x)
                                    End If
                                    tmpMiRangeFound = True
                            End Select
                        Next
                        ' As with the ceiling, only the first line mentioning max range is read.
                        Exit For
                    End If
                End If
            Next
        End If
        If tmpNmRangeFound = False Then
            DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        End If
        If tmpKmRangeFound = False Then
            DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        End If
        If tmpMiRangeFound = False Then
            DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' Any line containing "fuel" counts as the label, so the first such line wins, and the line
    ''' after it is parsed as tab-separated tokens.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim tmpGalFound As Boolean = False
        Dim tmpLbFound As Boolean = False
        Dim tmpKgFound As Boolean = False
        Dim tmpLtFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                    Dim targetStr As String
                    If i = perfData.Length - 1 Then
                        targetStr = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        targetStr = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If
                    ' The string is not trimmed before splitting here, so the first and last
                    ' tokens keep any surrounding spaces.
                    Dim perfdataB() As String = targetStr.Split(vbTab)
                    If perfdataB Is Nothing Then
                        Exit For
                    Else
                        For x As Integer = 0 To perfdataB.Length - 1
                            ' The order of the cases matters. A gallons token such as "11,466 gal"
                            ' ends in "al" and is taken here, so the liters branch under Case Else
                            ' only sees tokens ending in "l" without an "a" before it. For
                            ' example, "43,400 L" has " l" as its last two characters.
                            Dim suffix As String = Right(perfdataB(x), 2).ToLower
                            Select Case suffix
                                Case "al"
                                    ' Same leading-character rule as the range reader: one
                                    ' non-digit first character, such as a space left by the
                                    ' split, is removed and the rest is trimmed.
                                    If Not IsNumeric(Left(perfdataB(x), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = perfdataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = perfdataB(x)
                                    End If
                                    tmpGalFound = True
                                Case "lb", "bs"
                                    If Not IsNumeric(Left(perfdataB(x), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = perfdataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = perfdataB(x)
                                    End If
                                    tmpLbFound = True
                                Case "kg", "gs"
                                    If Not IsNumeric(Left(perfdataB(x), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = perfdataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = perfdataB(x)
                                    End If
                                    tmpKgFound = True
                                Case Else
                                    If Right(perfdataB(x), 1).ToLower = "l" Then
                                        If Not IsNumeric(Left(perfdataB(x), 1)) Then
                                            DraroFen_AircraftProps.Fuel_Capacity_Lts = perfdataB(x).Remove(0, 1).Trim
                                        Else
                                            DraroFen_AircraftProps.Fuel_Capacity_Lts = perfdataB(x)
                                        End If
                                        tmpLtFound = True
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                End If
            Next
        End If
        ' The four units are independent; a line holding only gallons and pounds leaves liters and
        ' kilograms as "No Data".
        If tmpGalFound = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        End If
        If tmpLtFound = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        End If
        If tmpLbFound = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        End If
        If tmpKgFound = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' Reads the value from the label line, assuming it begins at the eighth character, just after
    ''' a seven-character label such as "Length:". Only one unit is stored per call, chosen from the
    ''' last character of the trimmed value.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim tmpFtFound As Boolean = False
        Dim tmpMtFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                    ' Mid returns an empty string when the line is shorter than eight characters.
                    ' That empty value matches no case and contains no "ft", so both fields end up
                    ' as "No Data".
                    Dim targetStr As String = Mid(perfData(i), 8)
                    If targetStr Is Nothing Then
                        Exit For
                    Else
                        Dim unitStr As String = Right(targetStr.Trim, 1).ToLower
                        Select Case unitStr
                            Case "t"
                                If Not IsNumeric(Left(targetStr, 1)) Then
                                    DraroFen_AircraftProps.Length_Ft = targetStr.Remove(0, 1).Trim
                                Else
                                    DraroFen_AircraftProps.Length_Ft = targetStr
                                End If
                                tmpFtFound = True
                            ' For example " 47.3 m" is stored as "47.3 m". Metres are stored only
                            ' when "m" is the very last character, so a line ending in feet or
                            ' inches never sets Length_Mt.
                            Case "m"
                                If Not IsNumeric(Left(targetStr, 1)) Then
                                    DraroFen_AircraftProps.Length_Mt = targetStr.Remove(0, 1).Trim
                                Else
                                    DraroFen_AircraftProps.Length_Mt = targetStr
                                End If
                                tmpMtFound = True
                            ' A value with inches after the feet, such as " 155 ft 3 in", ends in
                            ' "n" and lands here. It contains "ft", so its leading space is
                            ' dropped and Length_Ft becomes "155 ft 3 in".
                            Case Else
                                If InStr(targetStr, "ft", CompareMethod.Text) > 0 Then
                                    If Not IsNumeric(Left(targetStr, 1)) Then
                                        DraroFen_AircraftProps.Length_Ft = targetStr.Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Length_Ft = targetStr
                                    End If
                                    tmpFtFound = True
                                End If
                        End Select
                        Exit For
                    End If
                End If
            Next
        End If
        If tmpFtFound = False Then
            DraroFen_AircraftProps.Length_Ft = "No Data"
        End If
        If tmpMtFound = False Then
            DraroFen_AircraftProps.Length_Mt = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' Uses the same unit rules as the length reader, but the value comes from the line after the
    ''' label. Its Case Else branch also strips every leading non-digit rather than just one.
    ''' </summary>
    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim tmpFtFound As Boolean = False
        Dim tmpMtFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                    ' Height is read from the line after the label, or from the label line itself
                    ' when it is the last, as in the ceiling and fuel readers.
                    Dim targetStr As String = If(i = perfData.Length - 1, perfData(i), perfData(i + 1))
                    If targetStr Is Nothing Then
                        Exit For
                    Else
                        Dim unitStr As String = Right(targetStr.Trim, 1).ToLower
                        Select Case unitStr
                            Case "t"
                                If Not IsNumeric(Left(targetStr, 1)) Then
                                    DraroFen_AircraftProps.Height_Ft = targetStr.Remove(0, 1).Trim
                                Else
                                    DraroFen_AircraftProps.Height_Ft = targetStr
                                End If
                                tmpFtFound = True
                            Case "m"
                                If Not IsNumeric(Left(targetStr, 1)) Then
                                    DraroFen_AircraftProps.Height_Mt = targetStr.Remove(0, 1).Trim
                                Else
                                    DraroFen_AircraftProps.Height_Mt = targetStr
                                End If
                                tmpMtFound = True
                            Case Else
                                If InStr(targetStr, "ft", CompareMethod.Text) > 0 Then 'trailing leading characters still remain
                                    If Not IsNumeric(Left(targetStr, 1)) Then
                                        DraroFen_AircraftProps.Height_Ft = targetStr.Trim
                                        ' Removes characters from the front one at a time until
                                        ' the first one is numeric. When the label is the last
                                        ' line, the label line itself is parsed. For example
                                        ' "Height: 52 ft 0 in" ends in "n", contains "ft", and
                                        ' loses "Height: " character by character to leave "52 ft
                                        ' 0 in".
                                        While (Not IsNumeric(Left(DraroFen_AircraftProps.Height_Ft, 1)))
                                            DraroFen_AircraftProps.Height_Ft = DraroFen_AircraftProps.Height_Ft.Remove(0, 1)
                                        End While
                                    Else
                                        DraroFen_AircraftProps.Height_Ft = targetStr
                                    End If
                                    tmpFtFound = True
                                End If
                        End Select
                        Exit For
                    End If
                End If
            Next
        End If
        If tmpFtFound = False Then
            DraroFen_AircraftProps.Height_Ft = "No Data"
        End If
        If tmpMtFound = False Then
            DraroFen_AircraftProps.Height_Mt = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' Matches the first line containing "span", which also covers "wing span". One unit is chosen
    ''' from the last character, as in the length reader.
    ''' </summary>
    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim TmpFtFound As Boolean = False
        Dim TmpMtFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "span", CompareMethod.Text) > 0 Or _
                    InStr(perfData(i).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                    ' The label line is cut after "span" and its separator, and the value is
                    ' read from the rest of that same line.
                    Dim targetStr As String = Mid(perfData(i), InStr(perfData(i), "span", CompareMethod.Text) + 5) 'this contains the string with the following trailing characters: m in/english
                    If targetStr Is Nothing Then
                        Exit For
                    Else
                        ' For "Wing span: 156 ft 1 in", "span" starts at position 6, so Mid starts
                        ' at 11 and gives " 156 ft 1 in". It ends in "n", goes to Case Else,
                        ' contains "ft", and is stored as "156 ft 1 in".
                        Dim unitStr As String = Right(targetStr.Trim, 1).ToLower
                        Select Case unitStr
                            Case "t"
                                If Not IsNumeric(Left(targetStr, 1)) Then
                                    DraroFen_AircraftProps.Wingspan_Ft = targetStr.Remove(0, 1).Trim
                                Else
                                    DraroFen_AircraftProps.Wingspan_Ft = targetStr
                                End If
                                TmpFtFound = True
                            Case "m"
                                If Not IsNumeric(Left(targetStr, 1)) Then
                                    DraroFen_AircraftProps.Wingspan_Mt = targetStr.Remove(0, 1).Trim
                                Else
                                    DraroFen_AircraftProps.Wingspan_Mt = targetStr
                                End If
                                TmpMtFound = True
                            Case Else
                                If InStr(targetStr, "ft", CompareMethod.Text) > 0 Then 'trailing leading characters still remain
                                    If Not IsNumeric(Left(targetStr, 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Ft = targetStr.Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Ft = targetStr
                                    End If
                                    TmpFtFound = True
                                End If
                        End Select
                        Exit For
                    End If
                End If
            Next
        End If
        ' Each unit falls back on its own, so a feet-only line leaves Wingspan_Mt as "No Data".
        If TmpFtFound = False Then
            DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        End If
        If TmpMtFound = False Then
            DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End If
    End Sub
    ''' <summary>
    ''' Reads the seat count, then sets a cabin type that does not depend on the input.
    ''' </summary>
    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        Dim tmpFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                ' Either label word starts the seating lookup. The count comes from the
                ' following line, or from the label line itself when it is the last.
                If InStr(perfData(i).Trim.ToLower, "seating", CompareMethod.Text) > 0 Or _
                    InStr(perfData(i).Trim.ToLower, "passenger", CompareMethod.Text) > 0 Then
                    Dim tstr As String = If(i = perfData.Length - 1, perfData(i), perfData(i + 1)).Trim
                    ' Unlike the other readers, an empty following line still counts as found: the
                    ' empty string is stored, and the "No Data" fallback below is skipped.
                    If tstr.Trim <> "" Then
                        ' The seat count is the text after the first colon of that following
                        ' line, or the whole line when it has none.
                        Dim tmpStrTarget() As String = tstr.Split(":")
                        ' For example a following line "Seats: 224" splits into two parts and
                        ' stores "224", while a plain "224" has no colon and is stored whole.
                        If tmpStrTarget.Length = 1 Then
                            DraroFen_AircraftProps.Maximum_Seating = tstr
                        Else
                            ' Because the line was trimmed, "Seats: " becomes "Seats:", whose
                            ' second part is empty. "No Data" is written, but tmpFound is still
                            ' set.
                            If tmpStrTarget(1) <> "" Then
                                DraroFen_AircraftProps.Maximum_Seating = tmpStrTarget(1).Trim
                            Else
                                DraroFen_AircraftProps.Maximum_Seating = "No Data"
                            End If
                        End If
                    Else
                        DraroFen_AircraftProps.Maximum_Seating = tstr
                    End If
                    tmpFound = True
                    Exit For
                End If
            Next
        End If
        If tmpFound = False Then
            DraroFen_AircraftProps.Maximum_Seating = "No Data"
        End If
        ' Written on every call that is not engine-only, whether or not seating data was found.
        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
    End Sub
    ''' <summary>
    ''' Follows the fuel reader's pattern, limited to pounds and kilograms: find the label line,
    ''' then class the tab tokens of the next line by their last two characters. For example "
    ''' 65,000 lbs" ends in "bs" and is stored as "65,000 lbs".
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        Dim tmpLBLoadFound As Boolean = False
        Dim tmpKGLoadFound As Boolean = False
        If Not perfData Is Nothing Then
            Dim i As Integer
            For i = 0 To perfData.Length - 1
                If InStr(perfData(i).Trim.ToLower, "useful load", CompareMethod.Text) > 0 Then
                    Dim targetStr As String
                    If i = perfData.Length - 1 Then
                        targetStr = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i))
                    Else
                        targetStr = DraroFenUtil.DraroFen_String_Methods.removeQuotes(perfData(i + 1))
                    End If
                    Dim perfdataB() As String = targetStr.Split(vbTab)
                    If perfdataB Is Nothing Then
                        Exit For
                    Else
                        For x As Integer = 0 To perfdataB.Length - 1
                            ' The last two characters pick the unit, "lb" or "bs" for pounds and
                            ' "kg" or "gs" for kilograms; tokens with any other ending are ignored.
                            Dim tempStr As String = Right(perfdataB(x), 2).ToLower
                            Select Case tempStr
                                Case "lb", "bs"
                                    If Not IsNumeric(Left(perfdataB(x), 1)) Then
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = perfdataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = perfdataB(x)
                                    End If
                                    tmpLBLoadFound = True
                                Case "kg", "gs"
                                    If Not IsNumeric(Left(perfdataB(x), 1)) Then
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = perfdataB(x).Remove(0, 1).Trim
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = perfdataB(x)
                                    End If
                                    tmpKGLoadFound = True
                            End Select
                        Next
                        ' Only the first "useful load" line is read; if a unit appears twice on
                        ' it, the last token wins.
                        Exit For
                    End If
                End If
            Next
        End If
        ' Each unit falls back on its own, so a line with pounds only leaves kilograms as "No
        ' Data".
        If tmpLBLoadFound = False Then
            DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        End If
        If tmpKGLoadFound = False Then
            DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
        End If
    End Sub
End Class
