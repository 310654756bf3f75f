' Fills the shared DraroFen_AircraftProps properties from the text of an aircraft's performance
' section. PopAircraftProps turns the text into an array of lines once and passes that same array
' to each getter in turn. The getters share no state except the properties they write. Each getter
' scans for the first line carrying its label and reads the value from that line or the next. It
' then sorts the fields into units by their last one or two characters, keeping one local flag per
' unit so that any unit left unwritten can be set to "No Data" after the scan.
Option Strict On
Option Explicit On 

Imports System
Imports DraroFenUtil

''' <summary>
''' Reads the performance text into DraroFen_AircraftProps. Each getter writes every property it
''' owns, either with a value found or with "No Data", so nothing is left over from an earlier
''' aircraft.
''' </summary>
Public Class FS9_PSS757F

    ''' <summary>
    ''' Sets all the DraroFen_AircraftProps properties.
    ''' </summary>
    ''' <param name="tmpPerfData">The section [Performance Data] data from aircraft.cfg.</param>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        Dim performanceData() As String

        ' The text is split into lines once here, and every getter below reads from this same
        ' array.
        performanceData = ReturnDataArray(tmpPerfData)

        'Enter in stuff from the Aircraft.cfg into DraroFen_AircraftProps properties~
        GetEngines(performanceData)
        ' Engines is always read. When engineOnly is True, the getters below are skipped, so their
        ' properties keep whatever values they already held.
        If engineOnly = False Then

            GetServiceCeiling(performanceData)
            GetMaximumRange(performanceData)
            GetFuelCapacity(performanceData)
            GetLength(performanceData)
            GetHeight(performanceData)
            GetWingspan(performanceData)
            GetMaximumSeating(performanceData)
            GetUsefullLoad(performanceData)

        End If
    End Sub

    ''' <summary>
    ''' Runs the three DraroFen_String_Methods helpers in this order, then splits on line feed only,
    ''' so each element is one line. Text with no line feed gives a one-element array.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        value = DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFen_String_Methods.insertTabChar(value)
        Dim lines() As String = value.Split(ControlChars.Lf)
        Return lines
    End Function

    Private Shared Sub GetEngines(ByVal perfData() As String)
        ' Set only when a matching line is found, so Engines falls back to "No Data" when no line
        ' matches or perfData is Nothing.
        Dim runOnce As Boolean = False

        'Get the number of engines and engine type.
        If Not perfData Is Nothing Then
            For cnt As Integer = 0 To perfData.Length - 1
                ' The first line containing "engines" and a colon wins. The text comparison ignores
                ' case.
                If InStr(perfData(cnt).Trim.ToLower, "engines", CompareMethod.Text) > 0 And InStr(perfData(cnt), ":") > 0 Then
                    ' The InStr check for ":" guarantees at least two pieces. temp(1) is the
                    ' untrimmed text between the first and second colon, so "Engines: 2 x
                    ' turbofan" gives " 2 x turbofan" with its leading space.
                    Dim temp() As String = perfData(cnt).Split(":"c)
                    DraroFen_AircraftProps.Engines = temp(1)
                    runOnce = True
                    Exit For
                End If
            Next
        End If
        If runOnce = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If
    End Sub

    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        Dim runOnceFt As Boolean = False
        Dim runOnceMt As Boolean = False


        If Not perfData Is Nothing Then
            For cnt As Integer = 0 To perfData.Length - 1
                ' Only the first line containing "service ceiling" is used. The Exit For below
                ' ends the scan even when none of its fields carries a unit.
                If InStr(perfData(cnt).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                    Dim line As String
                    ' The value normally sits on the line after the label. A label on the last
                    ' line falls back to reading itself.
                    If cnt = perfData.Length - 1 Then
                        line = DraroFen_String_Methods.removeQuotes(perfData(cnt))
                    Else
                        line = DraroFen_String_Methods.removeQuotes(perfData(cnt + 1))
                    End If

                    ' The line is trimmed before the tab split, so the first and last fields carry
                    ' no outer spaces. For example, "42,000 ft" and "12,800 m" become two fields.
                    Dim temp() As String = line.Trim.Split(ControlChars.Tab)
                    If temp Is Nothing Then Exit For
                    For x As Integer = 0 To temp.Length - 1
                        ' The last character decides the unit: a field ending in "t", as in "ft",
                        ' goes to feet, and one ending in "m" goes to meters. Fields are stored
                        ' whole with their unit, and a later field of the same unit overwrites an
                        ' earlier one.
                        Select Case Right(temp(x), 1).ToLower
                            Case "t"
                                DraroFen_AircraftProps.Service_Ceiling_Ft = temp(x)
                                runOnceFt = True
                            Case "m"
                                DraroFen_AircraftProps.Service_Ceiling_Mt = temp(x)
                                runOnceMt = True
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        ' Each unit flag still False means no field of that unit was seen, so that property gets
        ' "No Data".
        If runOnceFt = False Then
            DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        End If

        If runOnceMt = False Then
            DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End If
    End Sub

    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        Dim runOnceNm As Boolean = False
        Dim runOnceKm As Boolean = False
        Dim runOnceMi As Boolean = False

        If Not perfData Is Nothing Then

            For cnt As Integer = 0 To perfData.Length - 1
                ' Unlike the ceiling, the range is read from the label line itself, split on
                ' colons rather than tabs.
                If InStr(perfData(cnt).Trim.ToLower, "max range", CompareMethod.Text) > 0 Then

                    Dim tmpMaxRange As String
                    Dim temp() As String = perfData(cnt).Split(":"c)
                    If temp Is Nothing Then Exit For
                    For x As Integer = 0 To temp.Length - 1
                        tmpMaxRange = temp(x).Trim
                        ' Each piece is trimmed only for the unit test. "Max Range: 3,900 nm"
                        ' splits into "Max Range", which ends in "ge" and is ignored, and " 3,900
                        ' nm".
                        Select Case Right(tmpMaxRange, 2).ToLower

                            Case "nm"
                                ' A piece starting with a non-digit, here the space after the
                                ' colon, loses that one character and is then trimmed, giving
                                ' "3,900 nm". A piece starting with a digit is stored untrimmed.
                                ' Only one character is dropped, so two leading non-digits leave
                                ' one behind.
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Maximum_Range_Nm = temp(x).Remove(0, 1).Trim
                                    runOnceNm = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Nm = temp(x)
                                    runOnceNm = True
                                End If

                            ' One piece fills one unit only. " 3,900 nm / 7,200 km" ends in "km"
                            ' and is stored whole as the kilometer value, while nm stays unflagged
                            ' unless another piece ends in "nm".
                            Case "km"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Maximum_Range_Km = temp(x).Remove(0, 1).Trim
                                    runOnceKm = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Km = temp(x)
                                    runOnceKm = True
                                End If
                            Case "mi"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Maximum_Range_Mi = temp(x).Remove(0, 1).Trim
                                    runOnceMi = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Mi = temp(x)
                                    runOnceMi = True
                                End If
                        End Select
                    Next

                    Exit For

                End If

            Next
        End If
        ' Units with no matching piece, or every unit when no "max range" line exists, fall back
        ' to "No Data".
        If runOnceNm = False Then
            DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        End If

        If runOnceKm = False Then
            DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        End If

        If runOnceMi = False Then
            DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End If
    End Sub

    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim runOnceAl As Boolean = False
        Dim runOnceLt As Boolean = False
        Dim runOncefLb As Boolean = False
        Dim runOncefKg As Boolean = False


        If Not perfData Is Nothing Then
            For cnt As Integer = 0 To perfData.Length - 1
                ' The first line containing "fuel" anywhere, in any case, is taken as the label,
                ' and the following line holds the values.
                If InStr(perfData(cnt).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                    Dim line As String
                    If cnt = perfData.Length - 1 Then
                        line = DraroFen_String_Methods.removeQuotes(perfData(cnt))
                    Else
                        line = DraroFen_String_Methods.removeQuotes(perfData(cnt + 1))
                    End If

                    ' Unlike the ceiling line, this line is not trimmed before the split, so a
                    ' space at either end stays on the first or last field and changes the
                    ' characters the unit test sees.
                    Dim temp() As String = line.Split(ControlChars.Tab)
                    If temp Is Nothing Then Exit For
                    For x As Integer = 0 To temp.Length - 1

                        ' "al" is tested before the one-letter "l" case below, so a "gal" field is
                        ' filed as gallons and never as liters. Fields ending in "al", "lb" or "kg",
                        ' or in the "bs" and "gs" of "lbs" and "kgs", match here.
                        Select Case Right(temp(x), 2).ToLower
                            Case "al"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = temp(x).Remove(0, 1).Trim
                                    runOnceAl = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = temp(x)
                                    runOnceAl = True
                                End If

                            Case "lb", "bs"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = temp(x).Remove(0, 1).Trim
                                    runOncefLb = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = temp(x)
                                    runOncefLb = True
                                End If
                            Case "kg", "gs"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = temp(x).Remove(0, 1).Trim
                                    runOncefKg = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = temp(x)
                                    runOncefKg = True
                                End If
                            ' Liters are matched by the last character alone. "42,684 L" gives "
                            ' l" for the two-character test, misses every case above and lands
                            ' here, where its final "l" files it as liters.
                            Case Else
                                If Right(temp(x), 1).ToLower = "l" Then
                                    If IsNumeric(Left(temp(x), 1)) = False Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lts = temp(x).Remove(0, 1).Trim
                                        runOnceLt = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lts = temp(x)
                                        runOnceLt = True
                                    End If
                                End If

                        End Select

                    Next x

                    Exit For
                End If
            Next
        End If
        ' Fuel keeps four separate flags, so a line giving only gallons and pounds leaves liters
        ' and kilograms as "No Data".
        If runOnceAl = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        End If

        If runOnceLt = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        End If

        If runOncefLb = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        End If

        If runOncefKg = False Then
            DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        End If
    End Sub

    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim runOnceFt As Boolean = False
        Dim runOnceMt As Boolean = False


        If Not perfData Is Nothing Then

            For cnt As Integer = 0 To perfData.Length - 1
                ' The first line containing "length", in any case, is the label. The value is read
                ' from that same line.
                If InStr(perfData(cnt).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                    Dim tmpLength As String
                    ' Everything from the eighth character on is taken as the value, which skips
                    ' the seven characters of "Length:". "Length: 155 ft" gives " 155 ft", which
                    ' the "t" case cleans to "155 ft". A label of another width or with leading
                    ' spaces shifts this cut.
                    tmpLength = Mid(perfData(cnt), 8)
                    If tmpLength Is Nothing Then Exit For
                    ' The unit test trims, but a value starting with a digit is stored untrimmed,
                    ' so trailing spaces may remain in the property.
                    Select Case Right(tmpLength.Trim, 1).ToLower
                        Case "t"
                            If IsNumeric(Left(tmpLength, 1)) = False Then
                                DraroFen_AircraftProps.Length_Ft = tmpLength.Remove(0, 1).Trim
                                runOnceFt = True
                            Else
                                DraroFen_AircraftProps.Length_Ft = tmpLength
                                runOnceFt = True
                            End If

                        Case "m"
                            If IsNumeric(Left(tmpLength, 1)) = False Then
                                DraroFen_AircraftProps.Length_Mt = tmpLength.Remove(0, 1).Trim
                                runOnceMt = True
                            Else
                                DraroFen_AircraftProps.Length_Mt = tmpLength
                                runOnceMt = True
                            End If
                        ' A value ending in neither "t" nor "m" but containing "ft" anywhere, such
                        ' as " 155 ft (47.3 m)", is filed whole as feet ("155 ft (47.3 m)"), and
                        ' the meter property stays "No Data".
                        Case Else
                            If InStr(tmpLength, "ft", CompareMethod.Text) > 0 Then
                                If IsNumeric(Left(tmpLength, 1)) = False Then
                                    DraroFen_AircraftProps.Length_Ft = tmpLength.Remove(0, 1).Trim
                                    runOnceFt = True
                                Else
                                    DraroFen_AircraftProps.Length_Ft = tmpLength
                                    runOnceFt = True
                                End If

                            End If

                    End Select

                    Exit For
                End If
            Next
        End If
        ' Only one unit is set per length line, so at least one of feet and meters always ends as
        ' "No Data".
        If runOnceFt = False Then
            DraroFen_AircraftProps.Length_Ft = "No Data"
        End If

        If runOnceMt = False Then
            DraroFen_AircraftProps.Length_Mt = "No Data"
        End If
    End Sub

    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim runOnceFt As Boolean = False
        Dim runOnceMt As Boolean = False


        If Not perfData Is Nothing Then

            For cnt As Integer = 0 To perfData.Length - 1
                If InStr(perfData(cnt).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                    Dim tmpHeight As String
                    ' This line, unlike the ceiling, fuel and load values, is not passed through
                    ' removeQuotes.
                    tmpHeight = If(cnt = perfData.Length - 1, perfData(cnt), perfData(cnt + 1))
                    If tmpHeight Is Nothing Then Exit For
                    ' The height value is taken from the line after the label, or from the label
                    ' line itself when it is the last.
                    Select Case Right(tmpHeight.Trim, 1).ToLower
                        Case "t"
                            If IsNumeric(Left(tmpHeight, 1)) = False Then
                                DraroFen_AircraftProps.Height_Ft = tmpHeight.Remove(0, 1).Trim
                                runOnceFt = True
                            Else
                                DraroFen_AircraftProps.Height_Ft = tmpHeight
                                runOnceFt = True
                            End If

                        Case "m"
                            If IsNumeric(Left(tmpHeight, 1)) = False Then
                                DraroFen_AircraftProps.Height_Mt = tmpHeight.Remove(0, 1).Trim
                                runOnceMt = True
                            Else
                                DraroFen_AircraftProps.Height_Mt = tmpHeight
                                runOnceMt = True
                            End If
                        Case Else

                            If InStr(tmpHeight, "ft", CompareMethod.Text) > 0 Then
                                If IsNumeric(Left(tmpHeight, 1)) = False Then

                                    ' Unlike the single-character drop elsewhere, this loop
                                    ' removes every leading character that IsNumeric rejects. It
                                    ' works on the property itself: "(44 ft)" ends in ")", reaches
                                    ' this branch, and is stored as "44 ft)" once the "(" is
                                    ' dropped.
                                    DraroFen_AircraftProps.Height_Ft = tmpHeight.Trim
                                    Do Until IsNumeric(Left(DraroFen_AircraftProps.Height_Ft, 1)) = True
                                        DraroFen_AircraftProps.Height_Ft = DraroFen_AircraftProps.Height_Ft.Remove(0, 1)
                                    Loop

                                    runOnceFt = True
                                Else
                                    DraroFen_AircraftProps.Height_Ft = tmpHeight
                                    runOnceFt = True
                                End If
                            End If
                    End Select

                    Exit For
                End If
            Next
        End If
        If runOnceFt = False Then
            DraroFen_AircraftProps.Height_Ft = "No Data"
        End If

        If runOnceMt = False Then
            DraroFen_AircraftProps.Height_Mt = "No Data"
        End If
    End Sub

    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim runOnceFt As Boolean = False
        Dim runOnceMt As Boolean = False


        If Not perfData Is Nothing Then

            For cnt As Integer = 0 To perfData.Length - 1

                ' Any line containing "span", in any case, matches, which includes "wing span".
                ' The first such line wins.
                If InStr(perfData(cnt).Trim.ToLower, "span", CompareMethod.Text) > 0 Or _
                InStr(perfData(cnt).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                    Dim tmpWingSpan As String

                    ' Drops the label up to "span" and one separator, so "Span:", "Wingspan:" and
                    ' "Wing span:" all leave the value.
                    tmpWingSpan = Mid(perfData(cnt), InStr(perfData(cnt), "span", CompareMethod.Text) + 5)
                    If tmpWingSpan Is Nothing Then Exit For
                    ' "Wingspan: 124 ft 10 in" finds "span" at position 5, so Mid starts at 10 and
                    ' gives " 124 ft 10 in". That value ends in "n", so the Case Else finds "ft"
                    ' and stores "124 ft 10 in" as feet.
                    Select Case Right(tmpWingSpan.Trim, 1).ToLower
                        Case "t"
                            If IsNumeric(Left(tmpWingSpan, 1)) = False Then
                                DraroFen_AircraftProps.Wingspan_Ft = tmpWingSpan.Remove(0, 1).Trim
                                runOnceFt = True
                            Else
                                DraroFen_AircraftProps.Wingspan_Ft = tmpWingSpan
                                runOnceFt = True
                            End If

                        Case "m"
                            If IsNumeric(Left(tmpWingSpan, 1)) = False Then
                                DraroFen_AircraftProps.Wingspan_Mt = tmpWingSpan.Remove(0, 1).Trim
                                runOnceMt = True
                            Else
                                DraroFen_AircraftProps.Wingspan_Mt = tmpWingSpan
                                runOnceMt = True
                            End If
                        Case Else
                            If InStr(tmpWingSpan, "ft", CompareMethod.Text) > 0 Then
                                ' Here only one leading character is dropped before trimming,
                                ' unlike the loop used for height.
                                If IsNumeric(Left(tmpWingSpan, 1)) = False Then

                                    DraroFen_AircraftProps.Wingspan_Ft = tmpWingSpan.Remove(0, 1).Trim

                                    runOnceFt = True
                                Else
                                    DraroFen_AircraftProps.Wingspan_Ft = tmpWingSpan
                                    runOnceFt = True
                                End If
                            End If
                    End Select

                    Exit For
                End If
            Next
        End If
        If runOnceFt = False Then
            DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        End If

        If runOnceMt = False Then
            DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End If
    End Sub

    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        ' perfData is not read. Seating is always "No Data", and the cabin type is always the
        ' fixed value below, whatever the text says.
        DraroFen_AircraftProps.Maximum_Seating = "No Data"

        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
    End Sub

    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        Dim runOncelbs As Boolean = False
        Dim runOnceKgs As Boolean = False


        If Not perfData Is Nothing Then
            For cnt As Integer = 0 To perfData.Length - 1
                ' Only the first line containing "useful load" is used, with its values taken from
                ' the following line.
                If InStr(perfData(cnt).Trim.ToLower, "useful load", CompareMethod.Text) > 0 Then
                    Dim line As String
                    If cnt = perfData.Length - 1 Then
                        line = DraroFen_String_Methods.removeQuotes(perfData(cnt))
                    Else
                        line = DraroFen_String_Methods.removeQuotes(perfData(cnt + 1))
                    End If

                    ' Only fields ending in "lb" or "kg", or in the "bs" and "gs" of "lbs" and
                    ' "kgs", are taken.
                    Dim temp() As String = line.Split(ControlChars.Tab)
                    If temp Is Nothing Then Exit For
                    For x As Integer = 0 To temp.Length - 1
                        ' A next line of "95,000 lbs" and "43,090 kgs" separated by a tab stores
                        ' "95,000 lbs" as pounds and "43,090 kgs" as kilograms, both untrimmed
                        ' because they start with digits.
                        Select Case Right(temp(x), 2).ToLower
                            Case "lb", "bs"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Usefull_Load_Lbs = temp(x).Remove(0, 1).Trim
                                    runOncelbs = True
                                Else
                                    DraroFen_AircraftProps.Usefull_Load_Lbs = temp(x)
                                    runOncelbs = True
                                End If

                            Case "kg", "gs"
                                If IsNumeric(Left(temp(x), 1)) = False Then
                                    DraroFen_AircraftProps.Usefull_Load_Kgs = temp(x).Remove(0, 1).Trim
                                    runOnceKgs = True
                                Else
                                    DraroFen_AircraftProps.Usefull_Load_Kgs = temp(x)
                                    runOnceKgs = True
                                End If

                        End Select
                    Next

                    Exit For
                End If
            Next
        End If
        ' As in the other getters, a unit never found on the value line is reset to "No Data"
        ' rather than left from an earlier aircraft.
        If runOncelbs = False Then
            DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        End If

        If runOnceKgs = False Then
            DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
        End If
    End Sub

End Class
