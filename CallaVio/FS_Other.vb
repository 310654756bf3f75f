' Feeds one block of aircraft description text through ReturnDataArray and then through one getter
' per property, all writing to the shared DraroFen_AircraftProps fields. Every getter receives the
' same line array and scans it from the top on its own, so the order of the getter calls does not
' change any parsed value. Only GetMaximumSeating reads something besides the lines: it derives
' Cabin_Type from the seating text or from Max_Gross_Weight_Lbs, which is never written in this
' class and so must already be set by the caller. SetNoData is the all-fields reset, used when the
' text cannot be turned into lines.
Imports System.IO.Path
Imports DraroFenUtil.DraroFen_String_Methods


''' <summary>
''' Parses an aircraft's free-text performance description into the shared DraroFen_AircraftProps
''' fields. Each getter finds the first line containing its keyword, reads the following line,
''' splits it on tab and picks values by their unit suffix. Fields it cannot find are set to "No
''' Data". All state is shared, so each call overwrites the previous aircraft's values.
''' </summary>
Public Class FS_Other

    ''' <summary>
    ''' Fills the shared properties from one description. Nothing is returned; results and failures
    ''' are reported only through DraroFen_AircraftProps.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)

        ' Each getter catches its own exceptions and writes "No Data" for the fields it could not
        ' fill, so this outer handler is the last fallback and wipes every field, Engines
        ' included.
        Try
            ' ReturnDataArray returns Nothing instead of throwing, which sends control to the
            ' SetNoData branch below.
            Dim tmpPerfDataArray As String() = ReturnDataArray(tmpPerfData)
            If tmpPerfDataArray IsNot Nothing Then
                ' GetEngines runs in both modes. With engineOnly True, only Engines is refreshed,
                ' and every other field, Cabin_Type included, keeps the value left by the previous
                ' call.
                GetEngines(tmpPerfDataArray)
                If engineOnly = False Then
                    GetServiceCeiling(tmpPerfDataArray)
                    GetMaximumRange(tmpPerfDataArray)
                    GetFuelCapacity(tmpPerfDataArray)
                    GetLength(tmpPerfDataArray)
                    GetHeight(tmpPerfDataArray)
                    GetWingspan(tmpPerfDataArray)
                    ' GetMaximumSeating also sets Cabin_Type. When no seating count is found, it
                    ' falls back to Max_Gross_Weight_Lbs, so that field should hold the current
                    ' aircraft's value before this call.
                    GetMaximumSeating(tmpPerfDataArray)
                    GetUsefullLoad(tmpPerfDataArray)
                End If
            Else
                ' No line array means no getter can run, so all fields are reset together rather
                ' than left with the previous aircraft's values.
                SetNoData()
            End If

        Catch ex As Exception
            SetNoData()
        End Try

    End Sub

    ''' <summary>
    ''' Resets every field the getters write. Cabin_Type becomes "Other" rather than "No Data", the
    ''' same value GetMaximumSeating uses when it cannot classify. Max_Gross_Weight_Lbs is not
    ''' touched here.
    ''' </summary>
    Private Shared Sub SetNoData()

        DraroFen_AircraftProps.Engines = "No Data"
        DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        DraroFen_AircraftProps.Length_Ft = "No Data"
        DraroFen_AircraftProps.Length_Mt = "No Data"
        DraroFen_AircraftProps.Height_Ft = "No Data"
        DraroFen_AircraftProps.Height_Mt = "No Data"
        DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        DraroFen_AircraftProps.Maximum_Seating = "No Data"
        DraroFen_AircraftProps.Cabin_Type = "Other"
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"

    End Sub

    ''' <summary>
    ''' Normalises the raw text with three string helpers and cuts it into lines. It returns Nothing
    ''' when any step throws, for example on text the helpers cannot process.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()

        Try

            ' The helpers run in this fixed order: quote removal first, then line-feed insertion,
            ' then tab insertion. The getters rely on the result having line feeds between keyword
            ' and value lines and tabs between the values on a line.
            value = RemoveKeyValueQuotes(value)
            value = insertLineFeedChar(value)
            value = insertTabChar(value)
            ' The split is on the line-feed character only. A carriage return still present before
            ' a line feed stays at the end of the preceding line, and that changes the
            ' last-character tests in the getters.
            Return value.Split(ControlChars.Lf)

        Catch ex As Exception
            ' Nothing here is checked by PopAircraftProps and turned into a full SetNoData reset.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Stores the text of the line that follows the first line mentioning "engine". Unlike the
    ''' other getters, it does not split the line into tokens or look at unit suffixes.
    ''' </summary>
    Private Shared Sub GetEngines(ByVal perfData As String())

        Dim valueFound As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' This is a substring test, so "engines" or "engine type" also match. Only the
                    ' first matching line is used.
                    If InStr(perfData(intCounter1).Trim.ToLower, "engine", CompareMethod.Text) > 0 Then
                        ' When the keyword line is the last line there is nothing after it, so the
                        ' keyword line itself is stored.
                        If perfData.Length > intCounter1 + 1 Then
                            ' The line is stored as it stands, without removeQuotes, Trim or a tab
                            ' split, so any tabs or quotes in it end up in Engines.
                            DraroFen_AircraftProps.Engines = perfData(intCounter1 + 1)
                        Else
                            DraroFen_AircraftProps.Engines = perfData(intCounter1)
                        End If
                        valueFound = True
                        Exit For
                    End If
                Next
            End If
            ' valueFound is raised only after a successful assignment. Both this check and the one
            ' in the Catch keep a stored value and write "No Data" only when nothing was stored.
            If valueFound = False Then DraroFen_AircraftProps.Engines = "No Data"

        Catch ex As Exception
            ' This is the same guarded reset, so an exception raised after Engines was set does
            ' not discard it.
            If valueFound = False Then DraroFen_AircraftProps.Engines = "No Data"
        End Try

    End Sub

    ''' <summary>
    ''' Fills the feet and metre ceiling fields from the line after the first "service ceiling"
    ''' line, using only the last character of each tab-separated token.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' Only the first matching line is examined; the Exit For below stops the
                    ' search even if its value line yields no units.
                    If InStr(perfData(intCounter1).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        ' If the keyword is on the last line, the values are read from the keyword
                        ' line itself.
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        ' Only this getter trims the whole line before splitting. That removes
                        ' leading and trailing spaces from the outer tokens but not from tokens in
                        ' the middle. A token that still ends in a space matches no case.
                        tmpArray = tmpValue.Trim.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            ' Example: "25000 ft<tab>7620 m" splits into "25000 ft", whose last
                            ' character is "t", so it goes to Service_Ceiling_Ft, and "7620 m",
                            ' which goes to Service_Ceiling_Mt. If two tokens carry the same unit,
                            ' the later one overwrites the earlier one.
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 1).ToLower
                                Case "t" : DraroFen_AircraftProps.Service_Ceiling_Ft = tmpArray(intCounter2) : valueFound1 = True
                                Case "m" : DraroFen_AircraftProps.Service_Ceiling_Mt = tmpArray(intCounter2) : valueFound2 = True
                            End Select
                        Next
                        ' Ends the outer search once the first keyword line has been handled,
                        ' whatever units were found.
                        Exit For
                    End If
                Next
            End If
            ' Each unit has its own flag, so a ceiling given only in feet still leaves the metre
            ' field as "No Data".
            If valueFound1 = False Then DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"

        Catch ex As Exception
            ' Units assigned before an exception are kept; only the unassigned units are reset.
            If valueFound1 = False Then DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End Try

    End Sub

    ''' <summary>
    ''' Fills nautical-mile, kilometre and statute-mile range fields from the line after the first
    ''' "maximum range" line, choosing the field by the last two characters of each tab-separated
    ''' token.
    ''' </summary>
    Private Shared Sub GetMaximumRange(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Dim valueFound3 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    If InStr(perfData(intCounter1).Trim.ToLower, "maximum range", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        ' Tokens are not trimmed, so a token ending in a space or in a longer word
                        ' such as "miles" does not end in "nm", "km" or "mi" and is ignored.
                        tmpArray = tmpValue.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            ' Example: "~1200 nm<tab>2222 km<tab>1381 mi" fills all three fields.
                            ' Only the exact two-letter endings are recognised, compared without
                            ' regard to case.
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 2).ToLower
                                Case "nm"
                                    ' When the first character is not a digit, exactly one
                                    ' character is dropped and the rest is trimmed. "~1200 nm"
                                    ' becomes "1200 nm", but a longer prefix loses only its first
                                    ' character.
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Nm = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound1 = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Nm = tmpArray(intCounter2)
                                        valueFound1 = True
                                    End If
                                Case "km"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Km = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound2 = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Km = tmpArray(intCounter2)
                                        valueFound2 = True
                                    End If
                                Case "mi"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound3 = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray(intCounter2)
                                        valueFound3 = True
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Any unit that no token supplied is reported as "No Data", independently of the other
            ' two.
            If valueFound1 = False Then DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
            If valueFound3 = False Then DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"

        Catch ex As Exception
            ' This is the same per-unit reset, so units already assigned survive an exception.
            If valueFound1 = False Then DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
            If valueFound3 = False Then DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End Try

    End Sub

    ''' <summary>
    ''' Fills gallon, litre, pound and kilogram fuel fields from the line after the first line
    ''' containing "fuel", classifying each tab-separated token by its ending.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Dim valueFound3 As Boolean = False
        Dim valueFound4 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' "fuel" is a broad keyword: the first line that mentions fuel for any reason
                    ' is the one used, and later fuel lines are never read.
                    If InStr(perfData(intCounter1).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        tmpArray = tmpValue.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            ' The two-character endings are tested before the one-character litre
                            ' test. "40 gal" ends in "l" as well, but it is caught here by "al"
                            ' and never reaches the litre case.
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 2).ToLower
                                Case "al"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound1 = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Gal = tmpArray(intCounter2)
                                        valueFound1 = True
                                    End If
                                ' Both "lb" and "lbs" are accepted; "240 lbs" ends in "bs" and
                                ' goes to Fuel_Capacity_Lbs.
                                Case "lb", "bs"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound3 = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = tmpArray(intCounter2)
                                        valueFound3 = True
                                    End If
                                ' "kg" and "kgs" are handled the same way; "109 kgs" ends in "gs".
                                Case "kg", "gs"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound4 = True
                                    Else
                                        DraroFen_AircraftProps.Fuel_Capacity_Kgs = tmpArray(intCounter2)
                                        valueFound4 = True
                                    End If
                                ' This branch is reached only by tokens whose last two characters
                                ' are none of the five above, such as "151 l", whose ending is "
                                ' l".
                                Case Else
                                    ' A trailing "l" means litres here. "151 ltr" ends in "r" and
                                    ' is not matched by any case.
                                    Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 1).ToLower
                                        Case "l"
                                            If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                                DraroFen_AircraftProps.Fuel_Capacity_Lts = tmpArray(intCounter2).Remove(0, 1).Trim
                                                valueFound2 = True
                                            Else
                                                DraroFen_AircraftProps.Fuel_Capacity_Lts = tmpArray(intCounter2)
                                                valueFound2 = True
                                            End If
                                    End Select
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' The four flags are independent, so a line such as "40 gal<tab>151 l" leaves only the
            ' pound and kilogram fields as "No Data".
            If valueFound1 = False Then DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
            If valueFound3 = False Then DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
            If valueFound4 = False Then DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"

        Catch ex As Exception
            ' Units assigned before an exception are kept; only the unassigned units are reset.
            If valueFound1 = False Then DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
            If valueFound3 = False Then DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
            If valueFound4 = False Then DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
        End Try

    End Sub

    ''' <summary>
    ''' Fills the feet and metre length fields from the line after the first line containing
    ''' "length". It uses the same leading-character stripping as the range and fuel getters, plus
    ''' an "ft" fallback.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' The first line containing "length" anywhere wins, so an earlier line
                    ' mentioning some other length is the one parsed.
                    If InStr(perfData(intCounter1).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        tmpArray = tmpValue.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            ' A last character of "t" means feet and "m" means metres. "11 m" goes
                            ' to Length_Mt, and "36 ft" goes to Length_Ft.
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 1).ToLower
                                Case "t"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Length_Ft = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound1 = True
                                    Else
                                        DraroFen_AircraftProps.Length_Ft = tmpArray(intCounter2)
                                        valueFound1 = True
                                    End If
                                Case "m"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Length_Mt = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound2 = True
                                    Else
                                        DraroFen_AircraftProps.Length_Mt = tmpArray(intCounter2)
                                        valueFound2 = True
                                    End If
                                ' Tokens ending in anything else are still taken as feet when they
                                ' contain "ft" anywhere. "36 ft 1 in" ends in "n" but is stored
                                ' whole in Length_Ft.
                                Case Else
                                    ' CompareMethod.Text makes this test ignore case, so "FT" also
                                    ' counts.
                                    If InStr(tmpArray(intCounter2), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                            DraroFen_AircraftProps.Length_Ft = tmpArray(intCounter2).Remove(0, 1).Trim
                                            valueFound1 = True
                                        Else
                                            DraroFen_AircraftProps.Length_Ft = tmpArray(intCounter2)
                                            valueFound1 = True
                                        End If
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Each unit is reported as "No Data" independently when no token supplied it.
            If valueFound1 = False Then DraroFen_AircraftProps.Length_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Length_Mt = "No Data"

        Catch ex As Exception
            If valueFound1 = False Then DraroFen_AircraftProps.Length_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Length_Mt = "No Data"
        End Try

    End Sub
    ''' <summary>
    ''' Uses exactly the rules of GetLength (ending "t" or "m", then the "ft" fallback) on the line
    ''' after the first line containing "height".
    ''' </summary>
    Private Shared Sub GetHeight(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' The first line containing "height" anywhere is used, even if it refers to
                    ' something other than overall height.
                    If InStr(perfData(intCounter1).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        tmpArray = tmpValue.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 1).ToLower
                                Case "t"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Height_Ft = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound1 = True
                                    Else
                                        DraroFen_AircraftProps.Height_Ft = tmpArray(intCounter2)
                                        valueFound1 = True
                                    End If
                                Case "m"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Height_Mt = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound2 = True
                                    Else
                                        DraroFen_AircraftProps.Height_Mt = tmpArray(intCounter2)
                                        valueFound2 = True
                                    End If
                                Case Else
                                    If InStr(tmpArray(intCounter2), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                            DraroFen_AircraftProps.Height_Ft = tmpArray(intCounter2).Remove(0, 1).Trim
                                            valueFound1 = True
                                        Else
                                            DraroFen_AircraftProps.Height_Ft = tmpArray(intCounter2)
                                            valueFound1 = True
                                        End If
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Feet and metres fall back to "No Data" separately.
            If valueFound1 = False Then DraroFen_AircraftProps.Height_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Height_Mt = "No Data"

        Catch ex As Exception
            If valueFound1 = False Then DraroFen_AircraftProps.Height_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Height_Mt = "No Data"
        End Try

    End Sub
    ''' <summary>
    ''' Uses the same rules as GetLength and GetHeight; only the keyword search differs.
    ''' </summary>
    Private Shared Sub GetWingspan(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' Both spellings are accepted. The Or evaluates both tests, which does not
                    ' change the result.
                    If InStr(perfData(intCounter1).Trim.ToLower, "wingspan", CompareMethod.Text) > 0 Or InStr(perfData(intCounter1).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        tmpArray = tmpValue.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 1).ToLower
                                Case "t"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Ft = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound1 = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Ft = tmpArray(intCounter2)
                                        valueFound1 = True
                                    End If
                                Case "m"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Mt = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound2 = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Mt = tmpArray(intCounter2)
                                        valueFound2 = True
                                    End If
                                Case Else
                                    If InStr(tmpArray(intCounter2), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                            DraroFen_AircraftProps.Wingspan_Ft = tmpArray(intCounter2).Remove(0, 1).Trim
                                            valueFound1 = True
                                        Else
                                            DraroFen_AircraftProps.Wingspan_Ft = tmpArray(intCounter2)
                                            valueFound1 = True
                                        End If
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Feet and metres fall back to "No Data" separately.
            If valueFound1 = False Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"

        Catch ex As Exception
            If valueFound1 = False Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End Try

    End Sub

    ''' <summary>
    ''' Runs in two stages. The first Try extracts a seating text, and the second Try always runs
    ''' afterwards to derive Cabin_Type from that text or, when it is missing, from
    ''' Max_Gross_Weight_Lbs.
    ''' </summary>
    Private Shared Sub GetMaximumSeating(ByVal perfData As String())

        Dim intCounter1 As Integer
        Dim tmpValue As String = Nothing
        Dim tmpArray As String() = Nothing
        Dim valueFound As Boolean = False
        Try

            If perfData IsNot Nothing Then
                For intCounter1 = 0 To perfData.Length - 1
                    ' Lines mentioning either "seating" or "passenger" qualify, and the first one
                    ' found is used.
                    If InStr(perfData(intCounter1).Trim.ToLower, "seating", CompareMethod.Text) > 0 Or InStr(perfData(intCounter1).Trim.ToLower, "passenger", CompareMethod.Text) > 0 Then
                        ' There is no last-line check here. A keyword on the final line makes this
                        ' index throw, so the Catch leaves Maximum_Seating as "No Data".
                        tmpValue = perfData(intCounter1 + 1).Trim
                        ' A blank following line means the count is expected on the keyword line
                        ' itself, after a tab.
                        If tmpValue.Trim = "" Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                            tmpArray = tmpValue.Split(ControlChars.Tab)
                            If tmpArray IsNot Nothing Then
                                ' The second tab field is taken. For "Seating<tab>6" this gives
                                ' "6". A keyword line without a tab has no second field, so this
                                ' throws and the Catch writes "No Data".
                                If tmpArray(1) <> "" Then
                                    DraroFen_AircraftProps.Maximum_Seating = tmpArray(1)
                                Else
                                    DraroFen_AircraftProps.Maximum_Seating = "No Data"
                                End If
                            End If
                        Else
                            ' The following line is stored trimmed but without removeQuotes, so it
                            ' may be free text such as "Up to 220 passengers". The second stage
                            ' handles that case.
                            DraroFen_AircraftProps.Maximum_Seating = tmpValue
                        End If
                        ' This is set even when the second field was empty and "No Data" was
                        ' written, which stops the search at the first keyword line.
                        valueFound = True
                        Exit For
                    End If
                Next
            End If
            If valueFound = False Then DraroFen_AircraftProps.Maximum_Seating = "No Data"

        Catch ex As Exception
            If valueFound = False Then DraroFen_AircraftProps.Maximum_Seating = "No Data"
        End Try

        Try
            If tmpArray IsNot Nothing Then ReDim tmpArray(0)

            ' Without a seating count, the cabin layout is estimated from weight instead.
            If DraroFen_AircraftProps.Maximum_Seating Is Nothing Or DraroFen_AircraftProps.Maximum_Seating = "No Data" Then
                ' The weight must be present and numeric; otherwise the classification falls
                ' through to "Other".
                If DraroFen_AircraftProps.Max_Gross_Weight_Lbs.ToString <> "No Data" And IsNumeric(DraroFen_AircraftProps.Max_Gross_Weight_Lbs) = True Then
                    ' Weight bands in pounds: up to 70000 gives "Other", up to 200000 gives
                    ' "Narrow-Body 3x3", up to 500000 gives "Wide-Body 2x3x2", and above that
                    ' gives "Wide-Body 3x4x3". For example, 150000 gives "Narrow-Body 3x3", and
                    ' exactly 70000 gives "Other".
                    If DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 70000 Then
                        DraroFen_AircraftProps.Cabin_Type = "Other"
                    ElseIf DraroFen_AircraftProps.Max_Gross_Weight_Lbs > 70000 And DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 200000 Then
                        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                    ElseIf DraroFen_AircraftProps.Max_Gross_Weight_Lbs > 200000 And DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 500000 Then
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                    Else
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                    End If
                Else
                    DraroFen_AircraftProps.Cabin_Type = "Other"
                End If
            Else
                ' A purely numeric seating text is banded directly by seat count.
                If IsNumeric(DraroFen_AircraftProps.Maximum_Seating) Then
                    ' Seat bands: 80 or fewer gives "Other", 81 to 189 gives "Narrow-Body 3x3",
                    ' 190 to 250 gives "Wide-Body 2x3x2", and more than 250 gives "Wide-Body
                    ' 3x4x3". CInt rounds first, so "189.6" counts as 190 and gives "Wide-Body
                    ' 2x3x2".
                    If CInt(DraroFen_AircraftProps.Maximum_Seating) <= 80 Then
                        DraroFen_AircraftProps.Cabin_Type = "Other"
                    ElseIf CInt(DraroFen_AircraftProps.Maximum_Seating) > 80 And CInt(DraroFen_AircraftProps.Maximum_Seating) <= 189 Then
                        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                    ElseIf CInt(DraroFen_AircraftProps.Maximum_Seating) > 189 And CInt(DraroFen_AircraftProps.Maximum_Seating) <= 250 Then
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                    Else
                        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                    End If
                Else
                    ' Free text is split on single spaces to look for an embedded count.
                    tmpArray = DraroFen_AircraftProps.Maximum_Seating.Split(" "c)
                    If tmpArray.Length > 1 Then
                        ' The first numeric word decides the band, so "Up to 220 passengers" gives
                        ' "Wide-Body 2x3x2". If no word is numeric, nothing is assigned and
                        ' Cabin_Type keeps whatever value it held before this call.
                        For intCounter1 = 0 To tmpArray.Length - 1
                            If IsNumeric(tmpArray(intCounter1)) Then
                                If CInt(tmpArray(intCounter1)) <= 80 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Other"
                                    Exit For
                                ElseIf CDbl(tmpArray(intCounter1)) > 80 And CDbl(tmpArray(intCounter1)) <= 189 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                                    Exit For
                                ElseIf CInt(tmpArray(intCounter1)) > 189 And CInt(tmpArray(intCounter1)) <= 250 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                                    Exit For
                                Else
                                    DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        ' With no space, the only word is the whole seating text, which already
                        ' failed IsNumeric above. This test therefore fails as well, and
                        ' Cabin_Type becomes "Other".
                        If IsNumeric(tmpArray(0)) Then
                            If IsNumeric(tmpArray(intCounter1)) Then
                                If CInt(tmpArray(intCounter1)) <= 80 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Other"
                                ElseIf CDbl(tmpArray(intCounter1)) > 80 And CDbl(tmpArray(intCounter1)) <= 189 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
                                ElseIf CInt(tmpArray(intCounter1)) > 189 And CInt(tmpArray(intCounter1)) <= 250 Then
                                    DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
                                Else
                                    DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
                                End If
                            End If
                        Else
                            DraroFen_AircraftProps.Cabin_Type = "Other"
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' Any conversion failure in the classification, such as a count too large for CInt,
            ' also ends as "Other".
            DraroFen_AircraftProps.Cabin_Type = "Other"
        End Try

    End Sub

    ''' <summary>
    ''' Fills the pound and kilogram useful-load fields from the line after the first "useful load"
    ''' line, stripping one leading non-digit character from a token just as the range and fuel
    ''' getters do.
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData As String())

        Dim valueFound1 As Boolean = False
        Dim valueFound2 As Boolean = False
        Try

            If perfData IsNot Nothing Then
                Dim intCounter1 As Integer
                For intCounter1 = 0 To perfData.Length - 1
                    ' The keyword is spelled "useful load" even though the target fields are named
                    ' Usefull_Load.
                    If InStr(perfData(intCounter1).Trim.ToLower, "useful load", CompareMethod.Text) > 0 Then
                        Dim tmpArray As String()
                        Dim tmpValue As String
                        If intCounter1 = perfData.Length - 1 Then
                            tmpValue = removeQuotes(perfData(intCounter1))
                        Else
                            tmpValue = removeQuotes(perfData(intCounter1 + 1))
                        End If
                        tmpArray = tmpValue.Split(ControlChars.Tab)
                        If tmpArray Is Nothing Then Exit For
                        Dim intCounter2 As Integer
                        For intCounter2 = 0 To tmpArray.Length - 1
                            ' The same suffix rule as fuel applies: "lb" ("bs") and "kg" ("gs") must
                            ' be the last two characters of the token.
                            Select Case Microsoft.VisualBasic.Right(tmpArray(intCounter2), 2).ToLower
                                Case "lb", "bs"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound1 = True
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Lbs = tmpArray(intCounter2)
                                        valueFound1 = True
                                    End If
                                Case "kg", "gs"
                                    If Not IsNumeric(Microsoft.VisualBasic.Left(tmpArray(intCounter2), 1)) Then
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = tmpArray(intCounter2).Remove(0, 1).Trim
                                        valueFound2 = True
                                    Else
                                        DraroFen_AircraftProps.Usefull_Load_Kgs = tmpArray(intCounter2)
                                        valueFound2 = True
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Pounds and kilograms fall back to "No Data" separately, so a load given only in
            ' pounds leaves Usefull_Load_Kgs as "No Data".
            If valueFound1 = False Then DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"

        Catch ex As Exception
            ' Units assigned before an exception are kept; only the unassigned units are reset.
            If valueFound1 = False Then DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
            If valueFound2 = False Then DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
        End Try

    End Sub

End Class
