' Turns raw aircraft performance text into values on the shared DraroFen_AircraftProps fields, so
' results live in that shared state and each call overwrites whatever an earlier aircraft left
' there. PopAircraftProps first normalises the text and splits it into lines through
' ReturnDataArray, then hands that same line array to each Get method in turn. Each Get method
' scans for a keyword, splits the matching line on ':' (and on '@' for range), and picks values by
' the unit letters at the end of each piece. Every field a method owns ends up with either a found
' value or "No Data". GetMaximumSeating also derives Cabin_Type, from the seat count or, failing
' that, from Max_Gross_Weight_Lbs, which this class never writes.
Imports System.String
Imports System.Array
Imports DraroFenUtil
''' <summary>
''' Parses a block of aircraft performance text into the shared DraroFen_AircraftProps fields. Any
''' value that is not found is set to "No Data".
''' </summary>
Public Class FS_CLS
#Region "Globals"
#End Region

#Region "Perfomance Data Methods"
    ''' <summary>
    ''' Entry point. Engines are always refreshed. When engineOnly is True, every other field keeps
    ''' the value it held before this call, so a caller that needs a full refresh must pass False.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As [String], ByVal engineOnly As Boolean)
        Try
            ' When normalisation fails this receives Nothing. Each Get method then skips its scan
            ' and writes "No Data" for its fields, so a bad input still clears the properties
            ' rather than leaving stale values.
            Dim perfData As String() = ReturnDataArray(tmpPerfData)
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
        Catch ex As Exception
            ' Any exception that escapes a Get method ends the sequence silently. Fields set
            ' before the failure keep their new values, and fields handled later keep their old
            ' ones.
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Runs the raw text through the DraroFen_String_Methods helpers in a fixed order and then
    ''' splits it into lines. Because the last step changes '/' into ':', every later split on ':'
    ''' also separates values that were written with a slash between them.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        Try
            value = DraroFen_String_Methods.RemoveKeyValueQuotes(value)
            value = DraroFen_String_Methods.insertLineFeedChar(value)
            value = DraroFen_String_Methods.insertTabChar(value)
            ' ChangeChar is given "/" and ":". A line such as "Service Ceiling 41000 ft/12497 m"
            ' is therefore split into separate unit pieces by the ':' splits in the Get methods.
            value = DraroFen_String_Methods.ChangeChar(value, "/", ":")
            value = DraroFen_String_Methods.removeBackslashes(value)
            ' Splitting on line feed yields one element per line. An empty input still yields a
            ' one-element array, so the scans run once and find nothing.
            Return value.Split(New Char() {vbLf})
        Catch ex As Exception
            ' Returning Nothing instead of rethrowing lets every Get method take its "No Data"
            ' path.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Stores the text after the first ':' on the first line that mentions "engine", for example
    ''' "Engines: 2 x Turbofan" gives "2 x Turbofan". Any further pieces after a second ':' are
    ''' dropped.
    ''' </summary>
    Private Shared Sub GetEngines(ByVal perfData As String())
        Dim found As Boolean = False
        Try
            Dim tmpData As String()
            If Not perfData Is Nothing Then
                Dim ctr As Integer
                For ctr = 0 To perfData.Length - 1
                    ' InStr with CompareMethod.Text already ignores case, so ToLower is not needed
                    ' for the match. The loop exits on the first hit, so later engine lines are
                    ' ignored.
                    If InStr(perfData(ctr).Trim.ToLower, "engine", CompareMethod.Text) > 0 Then
                        tmpData = perfData(ctr).Split(New [Char]() {":"c})
                        ' When the matching line has no ':', index 1 does not exist, the exception
                        ' lands in the Catch, and Engines becomes "No Data".
                        DraroFen_AircraftProps.Engines = tmpData(1).Trim()
                        found = True
                        Exit For
                    End If
                Next
            End If
            If found = False Then
                DraroFen_AircraftProps.Engines = "No Data"
            End If
        Catch ex As Exception
            ' The Catch repeats the default so that a failure before the assignment still leaves a
            ' defined value.
            If found = False Then
                DraroFen_AircraftProps.Engines = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the first line containing "service ceiling" and fills the feet and metre fields
    ''' independently. Either one can be found while the other falls back to "No Data".
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData As String())
        Dim foundFeet As Boolean = False
        Dim foundMeters As Boolean = False
        Try
            Dim ctr As Integer, cl As Integer
            Dim tmpData As String(), unit As String

            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                        ' The line is trimmed before splitting, so the label piece carries no
                        ' leading spaces. For example "Service Ceiling: 41000 ft: 12497 m" gives
                        ' "Service Ceiling", " 41000 ft" and " 12497 m".
                        tmpData = perfData(ctr).Trim().Split(New [Char]() {":"c})
                        If tmpData Is Nothing Then Exit For
                        For cl = 0 To tmpData.Length - 1
                            ' The unit is taken from the last character of each trimmed piece, so
                            ' "ft" is recognised by its "t" and metres by "m". A label piece such as
                            ' "Service Ceiling" ends in "g" and is ignored. A later piece with the
                            ' same unit overwrites an earlier one.
                            unit = Strings.Right(tmpData(cl).Trim, 1).ToLower
                            If unit = "t" Then
                                ' The piece is stored without trimming, so the ceiling values keep
                                ' the leading space left by the split, for example " 41000 ft".
                                DraroFen_AircraftProps.Service_Ceiling_Ft = tmpData(cl)
                                foundFeet = True
                            ElseIf unit = "m" Then
                                DraroFen_AircraftProps.Service_Ceiling_Mt = tmpData(cl)
                                foundMeters = True
                            End If
                        Next
                        Exit For
                    End If
                Next
            End If
            If foundFeet = False Then
                DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
            End If
        Catch ex As Exception
            ' In the Catch, any unit already stored before the exception keeps its value, and only
            ' the units not yet found are set to "No Data".
            If foundFeet = False Then
                DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks only at the text between the first and second ':' of the first "max range" line. That
    ''' text is split on '@', and each part is sorted by its last two letters into nautical miles,
    ''' kilometres or miles.
    ''' </summary>
    Private Shared Sub GetMaximumRange(ByVal perfData As String())
        Dim nauticalFound As Boolean = False
        Dim kilometerFound As Boolean = False
        Dim milesFound As Boolean = False
        Try
            Dim ctr As Integer, cl As Integer
            Dim unit As String
            Dim tmpData As String()
            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "max range", CompareMethod.Text) > 0 Then
                        tmpData = perfData(ctr).Split(New [Char]() {":"c})
                        ' For "Max Range: 3000 nm @ 5556 km" the parts are "3000 nm " and " 5556
                        ' km". The first starts with a digit and is stored as is. The second
                        ' starts with a space, which is removed, leaving "5556 km".
                        tmpData = tmpData(1).Trim.Split(New [Char]() {"@"c})
                        If tmpData Is Nothing Then Exit For
                        For cl = 0 To tmpData.Length - 1
                            unit = Strings.Right(tmpData(cl).Trim, 2).ToLower
                            If unit = "nm" Then
                                ' When the first character is not a digit, exactly one character
                                ' is dropped and the rest is trimmed. This removes a leading space
                                ' or a single symbol; two leading non-digits would leave one
                                ' behind.
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Maximum_Range_Nm = tmpData(cl).Remove(0, 1).Trim
                                    nauticalFound = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Nm = tmpData(cl)
                                    nauticalFound = True
                                End If
                            ElseIf unit = "km" Then
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Maximum_Range_Km = tmpData(cl).Remove(0, 1).Trim
                                    kilometerFound = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Km = tmpData(cl)
                                    kilometerFound = True
                                End If
                            ElseIf unit = "mi" Then
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Maximum_Range_Mi = tmpData(cl).Remove(0, 1).Trim
                                    milesFound = True
                                Else
                                    DraroFen_AircraftProps.Maximum_Range_Mi = tmpData(cl)
                                    milesFound = True
                                End If
                            End If
                        Next
                        Exit For
                    End If
                Next
            End If
            ' These fallbacks run after the scan, so a unit that is missing from the line, or a
            ' line that is missing altogether, reads "No Data".
            If nauticalFound = False Then
                DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
            End If
            If kilometerFound = False Then
                DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
            End If
            If milesFound = False Then
                DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
            End If
        Catch ex As Exception
            If nauticalFound = False Then
                DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
            End If
            If kilometerFound = False Then
                DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
            End If
            If milesFound = False Then
                DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses the first line that contains "fuel" and sorts each ':' piece into gallons, pounds,
    ''' kilograms or litres by its ending. The same one-character trimming rule as in
    ''' GetMaximumRange applies.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData As String())
        Dim gallonFound As Boolean = False
        Dim ltFound As Boolean = False
        Dim lbFound As Boolean = False
        Dim kgFound As Boolean = False
        Try
            Dim ctr As Integer, cl As Integer
            Dim unit As String
            Dim tmpData As String()

            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                        ' With "Fuel Capacity: 500 gal: 1893 l: 3350 lbs" the pieces end in "ty",
                        ' "al", " l" and "bs". The label matches nothing; the others fill gallons,
                        ' litres and pounds, and kilograms becomes "No Data".
                        tmpData = perfData(ctr).Trim().Split(New [Char]() {":"c})
                        If tmpData Is Nothing Then Exit For
                        For cl = 0 To tmpData.Length - 1
                            ' The two-letter checks must come before the single "l" test, because
                            ' "gal" also ends in "l" and would otherwise be stored as litres. Only
                            ' a piece whose ending matches none of "al", "lb", "bs", "kg" or "gs"
                            ' falls through to the litres branch.
                            unit = Strings.Right(tmpData(cl).Trim, 2).ToLower
                            If unit = "al" Then
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = tmpData(cl).Remove(0, 1).Trim
                                    gallonFound = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Gal = tmpData(cl)
                                    gallonFound = True
                                End If
                            ElseIf unit = "lb" Or unit = "bs" Then
                                ' "lb" and "bs" are both checked, so "3350 lb" and "3350 lbs" both
                                ' land in the pounds field. Kilograms below works the same way
                                ' with "kg" and "kgs".
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = tmpData(cl).Remove(0, 1).Trim
                                    lbFound = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Lbs = tmpData(cl)
                                    lbFound = True
                                End If
                            ElseIf unit = "kg" Or unit = "gs" Then
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = tmpData(cl).Remove(0, 1).Trim
                                    kgFound = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Kgs = tmpData(cl)
                                    kgFound = True
                                End If
                            ElseIf Strings.Right(tmpData(cl).Trim, 1).ToLower = "l" Then
                                If Not IsNumeric((Strings.Left(tmpData(cl), 1))) Then
                                    DraroFen_AircraftProps.Fuel_Capacity_Lts = tmpData(cl).Remove(0, 1).Trim
                                    ltFound = True
                                Else
                                    DraroFen_AircraftProps.Fuel_Capacity_Lts = tmpData(cl)
                                    ltFound = True
                                End If
                            End If
                        Next

                        Exit For
                    End If
                Next

            End If
            If gallonFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
            End If
            If ltFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
            End If
            If lbFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
            End If
            If kgFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
            End If
        Catch ex As Exception
            If gallonFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
            End If
            If ltFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
            End If
            If lbFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
            End If
            If kgFound = False Then
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Takes everything after the word "length" on the matching line as Length_Ft, with no unit
    ''' parsing. The loop has no Exit For, so the last matching line wins.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData As String())
        Dim foundFeet As Boolean = False
        Dim foundMeters As Boolean = False
        Dim strStart As Integer
        Dim tmp As String
        Try
            Dim ctr As Integer
            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "length", CompareMethod.Text) > 0 Or InStr(perfData(ctr).Trim.ToLower, "lenght", CompareMethod.Text) > 0 Then
                        ' The position is searched in the untrimmed line because the Mid call
                        ' below indexes that same untrimmed string.
                        strStart = InStr(perfData(ctr).ToLower, "length", CompareMethod.Text)
                        ' Mid is 1-based and skips the six letters plus one separator character.
                        ' For "Length: 120 ft" the match is at 1, Mid starts at 8, and the stored
                        ' value is " 120 ft", leading space included.
                        tmp = Strings.Mid(perfData(ctr), strStart + 7)
                        DraroFen_AircraftProps.Length_Ft = tmp
                        foundFeet = True
                    End If
                Next
            End If
            If foundFeet = False Then
                DraroFen_AircraftProps.Length_Ft = "No Data"
            End If
            ' foundMeters is never set in this method, so Length_Mt always ends as "No Data".
            If foundMeters = False Then
                DraroFen_AircraftProps.Length_Mt = "No Data"
            End If
        Catch ex As Exception
            If foundFeet = False Then
                DraroFen_AircraftProps.Length_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Length_Mt = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as GetLength: the text after "height" on the last matching line goes into
    ''' Height_Ft, and Height_Mt is always "No Data".
    ''' </summary>
    Private Shared Sub GetHeight(ByVal perfData As String())
        Dim foundFeet As Boolean = False
        Dim foundMeters As Boolean = False
        Dim strStart As Integer
        Dim tmp As String
        Try
            Dim ctr As Integer
            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                        strStart = InStr(perfData(ctr).ToLower, "height", CompareMethod.Text)
                        ' "height" is also six letters, so the offset of 7 skips the word and one
                        ' separator. For example "Height: 38 ft" gives " 38 ft".
                        tmp = Strings.Mid(perfData(ctr), strStart + 7)
                        DraroFen_AircraftProps.Height_Ft = tmp
                        foundFeet = True
                    End If
                Next
            End If
            If foundFeet = False Then
                DraroFen_AircraftProps.Height_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Height_Mt = "No Data"
            End If
        Catch ex As Exception
            If foundFeet = False Then
                DraroFen_AircraftProps.Height_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Height_Mt = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Matches any line containing "span", so a line with the word "wingspan" qualifies. The last
    ''' such line supplies Wingspan_Ft, and Wingspan_Mt is always "No Data".
    ''' </summary>
    Private Shared Sub GetWingspan(ByVal perfData As String())
        Dim foundFeet As Boolean = False
        Dim foundMeters As Boolean = False
        Dim strStart As Integer
        Dim tmp As String
        Try
            Dim ctr As Integer
            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "span", CompareMethod.Text) > 0 Then
                        strStart = InStr(perfData(ctr).ToLower, "span", CompareMethod.Text)
                        ' "span" has four letters, hence the offset of 5. In "Wingspan: 35 ft" the
                        ' match is at position 5, Mid starts at 10, and the stored value is " 35
                        ' ft".
                        tmp = Strings.Mid(perfData(ctr), strStart + 5)
                        DraroFen_AircraftProps.Wingspan_Ft = tmp
                        foundFeet = True
                    End If
                Next
            End If
            If foundFeet = False Then
                DraroFen_AircraftProps.Wingspan_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Wingspan_Mt = "No Data"
            End If
        Catch ex As Exception
            If foundFeet = False Then
                DraroFen_AircraftProps.Wingspan_Ft = "No Data"
            End If
            If foundMeters = False Then
                DraroFen_AircraftProps.Wingspan_Mt = "No Data"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the seat count from the line after a "seating" or "passenger" heading, then classifies
    ''' Cabin_Type. The second Try always runs, even when the first one failed.
    ''' </summary>
    Private Shared Sub GetMaximumSeating(ByVal perfData As String())
        Dim found As Boolean = False
        Dim ctr As Integer
        Dim passengerData As String = Nothing
        Dim tmpData As String() = Nothing
        Try
            If Not perfData Is Nothing Then
                For ctr = 0 To perfData.Length - 1
                    If InStr(perfData(ctr).Trim.ToLower, "seating", CompareMethod.Text) > 0 Or InStr(perfData(ctr).Trim.ToLower, "passenger", CompareMethod.Text) > 0 Then
                        ' The value is taken from the following line, not the heading line. When
                        ' the heading is the last line, the index runs past the end, the Catch
                        ' fires, and Maximum_Seating becomes "No Data".
                        passengerData = perfData(ctr + 1).Trim
                        ' A following line containing "class conf" is treated as label plus value,
                        ' and only the piece after the first ':' is kept.
                        If InStr(passengerData, "class conf", CompareMethod.Text) > 0 Then
                            tmpData = passengerData.Trim.Split(New [Char]() {":"c})
                            passengerData = tmpData(1)
                        End If
                        If Not passengerData Is Nothing Then
                            ' The same single-character trim as the range and fuel fields, so "
                            ' 180" becomes "180".
                            If Not IsNumeric((Strings.Left(passengerData, 1))) Then
                                DraroFen_AircraftProps.Maximum_Seating = passengerData.Remove(0, 1).Trim
                                found = True
                            Else
                                DraroFen_AircraftProps.Maximum_Seating = passengerData
                                found = True
                            End If
                        Else
                            DraroFen_AircraftProps.Maximum_Seating = "No Data"
                        End If

                        found = True
                        Exit For
                    End If
                Next
            End If
            If found = False Then
                DraroFen_AircraftProps.Maximum_Seating = "No Data"
            End If
        Catch ex As Exception
            If found = False Then
                DraroFen_AircraftProps.Maximum_Seating = "No Data"
            End If
        End Try
        Try
            ' Both locals are reset before classification. tmpData is reassigned anyway if the
            ' seat-text split below is reached.
            If Not tmpData Is Nothing Then
                tmpData = New String(0) {}
            End If
            If Not passengerData Is Nothing Then
                passengerData = Nothing
            End If
            ' With no seat count, the cabin is guessed from Max_Gross_Weight_Lbs. A non-numeric or
            ' "No Data" weight gives "Other".
            If DraroFen_AircraftProps.Maximum_Seating Is Nothing Or DraroFen_AircraftProps.Maximum_Seating = "No Data" Then
                If DraroFen_AircraftProps.Max_Gross_Weight_Lbs.ToString <> "No Data" And IsNumeric(DraroFen_AircraftProps.Max_Gross_Weight_Lbs) Then
                    ' The weight bands are up to 70000, then up to 200000, then up to 500000, then
                    ' anything above. For example 150000 falls in the second band and gives
                    ' "Narrow-Body 3x3".
                    If DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 70000 Then
                        DraroFen_AircraftProps.Cabin_Type = "Other"
                        Return
                    ElseIf DraroFen_AircraftProps.Max_Gross_Weight_Lbs > 70000 And DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 200000 Then
                        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                        Return
                    ElseIf DraroFen_AircraftProps.Max_Gross_Weight_Lbs > 200000 And DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 500000 Then
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                        Return
                    Else
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                        Return
                    End If
                Else
                    DraroFen_AircraftProps.Cabin_Type = "Other"
                    Return
                End If

            Else
                ' The seat bands are up to 80, 81 to 189, 190 to 250, and above 250. For example
                ' "180" gives "Narrow-Body 3x3" and "300" gives "Wide-Body 3x4x3".
                If IsNumeric(DraroFen_AircraftProps.Maximum_Seating) Then
                    If CInt(DraroFen_AircraftProps.Maximum_Seating) <= 80 Then
                        DraroFen_AircraftProps.Cabin_Type = "Other"
                        Return
                    ElseIf CInt(DraroFen_AircraftProps.Maximum_Seating) > 80 And CInt(DraroFen_AircraftProps.Maximum_Seating) <= 189 Then
                        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                        Return
                    ElseIf CInt(DraroFen_AircraftProps.Maximum_Seating) > 189 And CInt(DraroFen_AircraftProps.Maximum_Seating) <= 250 Then
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                        Return
                    Else
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                        Return
                    End If
                Else
                    ' Seat text that is not a plain number is split on spaces, and the first
                    ' numeric token decides. For "180 (two class)" the tokens are "180", "(two"
                    ' and "class)", so 180 selects "Narrow-Body 3x3".
                    tmpData = DraroFen_AircraftProps.Maximum_Seating.Split(New [Char]() {" "c})
                    If tmpData.Length > 1 Then
                        For ctr = 0 To tmpData.Length - 1
                            If IsNumeric(tmpData(ctr)) Then
                                If CInt(tmpData(ctr)) <= 80 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Other"
                                    Return
                                ElseIf CDbl(tmpData(ctr)) > 80 And CDbl(tmpData(ctr)) <= 189 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                                    Return
                                ElseIf CInt(tmpData(ctr)) > 189 And CInt(tmpData(ctr)) <= 250 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                                    Return
                                Else
                                    DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                                    Return
                                End If
                            End If
                        Next

                    ElseIf IsNumeric(tmpData(0)) Then
                        If IsNumeric(tmpData(ctr)) Then
                            If CInt(tmpData(ctr)) <= 80 Then
                                DraroFen_AircraftProps.Cabin_Type = "Other"
                            ElseIf CDbl(tmpData(ctr)) > 80 And CDbl(tmpData(ctr)) <= 189 Then
                                DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                            ElseIf CInt(tmpData(ctr)) > 189 And CInt(tmpData(ctr)) <= 250 Then
                                DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                            Else
                                DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                            End If
                        End If

                    Else
                        DraroFen_AircraftProps.Cabin_Type = "Other"
                        Return
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any conversion failure during classification, such as CInt on an out-of-range
            ' number, leaves Cabin_Type as "Other".
            DraroFen_AircraftProps.Cabin_Type = "Other"
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Ignores perfData and always sets both useful-load fields to "No Data".
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData As String())
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub

#End Region

End Class
