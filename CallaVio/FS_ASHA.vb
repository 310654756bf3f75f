' Fills the shared DraroFen_AircraftProps fields from one block of performance text.
' PopAircraftProps normalises the text once into an array of lines and passes that same array to
' each getter. Each scanning getter finds the first line holding its keyword, splits that line on
' colons, and files each piece into a field by its unit suffix. The fuel, seating and useful-load
' getters ignore the lines and write fixed values. Because the fields are shared, every call
' overwrites what earlier calls stored, and the engine-only path leaves every non-engine field as
' it was.
Option Explicit On
Option Strict On
Imports DraroFenUtil

''' <summary>
''' Parses free-form performance text into the shared DraroFen_AircraftProps fields; each field a
''' called getter handles ends up with either the found text or "No Data".
''' </summary>
Public Class FS_ASHA
    'This will find all available data for the aircraft in question 
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        ' An exception reaching this handler is discarded, and fields already written before it
        ' keep their new values.
        Try
            ' If normalising fails, arrPerfData is Nothing; each scanning getter tests for that
            ' and falls through to its No Data assignments.
            Dim arrPerfData() As String = ReturnDataArray(tmpPerfData)
            GetEngines(arrPerfData)
            If Not engineOnly Then
                GetServiceCeiling(arrPerfData)
                GetMaximumRange(arrPerfData)
                GetFuelCapacity(arrPerfData)
                GetLength(arrPerfData)
                GetHeight(arrPerfData)
                GetWingspan(arrPerfData)
                GetMaximumSeating(arrPerfData)
                GetUsefullLoad(arrPerfData)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the normalised text split into lines, or Nothing if any helper call or the split
    ''' throws.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()
        Try
            value = DraroFen_String_Methods.RemoveKeyValueQuotes(value)
            value = DraroFen_String_Methods.insertLineFeedChar(value)
            value = DraroFen_String_Methods.insertTabChar(value)
            ' Splits only on line feed, so the calls above must run first; text with no line feed
            ' comes back as a single line.
            Return value.Split(ControlChars.Lf)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Takes the text after the first colon on the first line containing engine, in any case. For
    ''' example, Engines: 2 x turbofan splits into Engines and " 2 x turbofan", and the second piece
    ''' is stored trimmed as 2 x turbofan. Text after a second colon is dropped.
    ''' </summary>
    Private Shared Sub GetEngines(ByVal perfData() As String)
        Dim fndEngines As Boolean = False
        Dim arrEngines() As String
        Dim i As Integer
        Try
            If Not perfData Is Nothing Then
                For i = 0 To perfData.Length - 1
                    If InStr(perfData(i).Trim.ToLower, "engine", CompareMethod.Text) > 0 Then
                        arrEngines = perfData(i).Split(":"c)
                        ' A matching line with no colon makes index 1 out of range; the catch then
                        ' sets No Data because fndEngines is still False.
                        DraroFen_AircraftProps.Engines = arrEngines(1).Trim
                        fndEngines = True
                        Exit For
                    End If
                Next
            End If
            If Not fndEngines Then DraroFen_AircraftProps.Engines = "No Data"
        Catch ex As Exception
            If Not fndEngines Then DraroFen_AircraftProps.Engines = "No Data"
        End Try
    End Sub

    ''' <summary>
    ''' Only the first line containing service ceiling is read, because of the Exit For below.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        Dim fndFT As Boolean = False
        Dim fndMT As Boolean = False
        Dim i, t As Integer
        Dim arrSvcCeiling() As String
        Try
            If Not perfData Is Nothing Then
                For i = 0 To perfData.Length - 1
                    If InStr(perfData(i).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Then
                        ' This getter splits the trimmed line, so trailing whitespace on the line
                        ' does not hide the unit letter of the last piece.
                        arrSvcCeiling = perfData(i).Trim.Split(":"c)

                        If arrSvcCeiling Is Nothing Then Exit For

                        For t = 0 To arrSvcCeiling.Length - 1
                            ' Pieces are classed by their last character and stored untrimmed.
                            ' Service Ceiling: 41,000 ft: 12,497 m gives a label ending in g,
                            ' which is ignored, then " 41,000 ft" for feet and " 12,497 m" for
                            ' metres, both keeping the leading space. A later piece with the same
                            ' last letter overwrites an earlier one.
                            Select Case Right(arrSvcCeiling(t), 1).ToLower
                                Case "t"
                                    DraroFen_AircraftProps.Service_Ceiling_Ft = arrSvcCeiling(t)
                                    fndFT = True
                                Case "m"
                                    DraroFen_AircraftProps.Service_Ceiling_Mt = arrSvcCeiling(t)
                                    fndMT = True
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            ' The unit flags are independent, so a line giving only feet still sets the metre
            ' field to No Data.
            If Not fndFT Then DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        Catch ex As Exception
            ' Repeating the assignments here means a failure partway through still leaves each
            ' unfound unit as No Data, while a unit set before the failure keeps its value.
            If Not fndFT Then DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
        End Try
    End Sub

    ''' <summary>
    ''' Only lines containing range with external fuel count, so a line that just says Range is
    ''' ignored and all three range fields become No Data.
    ''' </summary>
    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        Dim fndNM As Boolean = False
        Dim fndKM As Boolean = False
        Dim fndMI As Boolean = False
        Dim i, t As Integer
        Dim arrRange() As String
        Try
            If Not perfData Is Nothing Then
                For i = 0 To perfData.Length - 1
                    If InStr(perfData(i).Trim.ToLower, "range with external fuel", CompareMethod.Text) > 0 Then
                        arrRange = perfData(i).Split(":"c)

                        If arrRange Is Nothing Then Exit For

                        For t = 0 To arrRange.Length - 1
                            ' The unit is the last two characters of the trimmed piece. A piece
                            ' holding two units, such as " 1,200 nm, 2,222 km", ends in km and is
                            ' stored whole as Maximum_Range_Km.
                            Select Case Right(arrRange(t).Trim, 2).ToLower
                                Case "nm"
                                    ' A piece whose first character is not a digit loses that
                                    ' character and is trimmed, so " 1,200 nm" becomes 1,200 nm. A
                                    ' piece starting with a digit is stored as is, trailing spaces
                                    ' included.
                                    If Not IsNumeric(Left(arrRange(t), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Nm = arrRange(t).Remove(0, 1).Trim
                                        fndNM = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Nm = arrRange(t)
                                        fndNM = True
                                    End If
                                Case "km"
                                    If Not IsNumeric(Left(arrRange(t), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Km = arrRange(t).Remove(0, 1).Trim
                                        fndKM = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Km = arrRange(t)
                                        fndKM = True
                                    End If
                                Case "mi"
                                    If Not IsNumeric(Left(arrRange(t), 1)) Then
                                        DraroFen_AircraftProps.Maximum_Range_Mi = arrRange(t).Remove(0, 1).Trim
                                        fndMI = True
                                    Else
                                        DraroFen_AircraftProps.Maximum_Range_Mi = arrRange(t)
                                        fndMI = True
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            If Not fndNM Then DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
            If Not fndKM Then DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
            If Not fndMI Then DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        Catch ex As Exception
            If Not fndNM Then DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
            If Not fndKM Then DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
            If Not fndMI Then DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
        End Try
    End Sub

    ''' <summary>
    ''' Ignores perfData and writes No Data to all four fuel fields on every full call, replacing
    ''' values left by an earlier call.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        'Not available for now
        DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
    End Sub

    ''' <summary>
    ''' Reads the first line containing length or lenght. In it, a piece ending in m goes to
    ''' Length_Mt; otherwise a piece containing ft in any case, or an apostrophe, goes to Length_Ft.
    ''' </summary>
    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim fndFT As Boolean = False
        Dim fndMT As Boolean = False
        Dim i, t As Integer
        Dim arrLength() As String
        Try
            If Not perfData Is Nothing Then
                For i = 0 To perfData.Length - 1
                    If InStr(perfData(i).Trim.ToLower, "length", CompareMethod.Text) > 0 Or InStr(perfData(i).Trim.ToLower, "lenght", CompareMethod.Text) > 0 Then
                        arrLength = perfData(i).Split(":"c)

                        If arrLength Is Nothing Then Exit For

                        For t = 0 To arrLength.Length - 1
                            ' The m test runs first, so a piece ending in m counts as metres even
                            ' if it contains ft. Right is not trimmed, so a trailing space after m
                            ' makes the piece miss the metre test. Length: 56 ft 3 in: 17.15 m
                            ' gives Length_Ft 56 ft 3 in and Length_Mt 17.15 m, each with its
                            ' leading space dropped. The label piece ends in h and has neither ft
                            ' nor an apostrophe, so it is skipped.
                            Select Case Right(arrLength(t), 1).ToLower
                                Case "m"
                                    If Not IsNumeric(Left(arrLength(t), 1)) Then
                                        DraroFen_AircraftProps.Length_Mt = arrLength(t).Remove(0, 1).Trim
                                        fndMT = True
                                    Else
                                        DraroFen_AircraftProps.Length_Mt = arrLength(t)
                                        fndMT = True
                                    End If
                                Case Else
                                    If InStr(arrLength(t), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(arrLength(t), 1)) Then
                                            DraroFen_AircraftProps.Length_Ft = arrLength(t).Remove(0, 1).Trim
                                            fndFT = True
                                        Else
                                            DraroFen_AircraftProps.Length_Ft = arrLength(t)
                                            fndFT = True
                                        End If
                                    ElseIf InStr(arrLength(t), "'", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(arrLength(t), 1)) Then
                                            DraroFen_AircraftProps.Length_Ft = arrLength(t).Remove(0, 1).Trim
                                            fndFT = True
                                        Else
                                            DraroFen_AircraftProps.Length_Ft = arrLength(t)
                                            fndFT = True
                                        End If
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            If Not fndFT Then DraroFen_AircraftProps.Length_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Length_Mt = "No Data"
        Catch ex As Exception
            If Not fndFT Then DraroFen_AircraftProps.Length_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Length_Mt = "No Data"
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same rules as GetLength, keyed on height. The label piece Height ends in t but
    ''' contains neither ft nor an apostrophe, so it is skipped.
    ''' </summary>
    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim fndFT As Boolean = False
        Dim fndMT As Boolean = False
        Dim i, t As Integer
        Dim arrHeight() As String
        Try
            If Not perfData Is Nothing Then
                For i = 0 To perfData.Length - 1
                    If InStr(perfData(i).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                        arrHeight = perfData(i).Split(":"c)

                        If arrHeight Is Nothing Then Exit For

                        For t = 0 To arrHeight.Length - 1
                            Select Case Right(arrHeight(t), 1).ToLower
                                Case "m"
                                    If Not IsNumeric(Left(arrHeight(t), 1)) Then
                                        DraroFen_AircraftProps.Height_Mt = arrHeight(t).Remove(0, 1).Trim
                                        fndMT = True
                                    Else
                                        DraroFen_AircraftProps.Height_Mt = arrHeight(t)
                                        fndMT = True
                                    End If
                                Case Else
                                    ' Every piece that matches a branch overwrites Height_Ft, so
                                    ' the last matching piece on the line wins.
                                    If InStr(arrHeight(t), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(arrHeight(t), 1)) Then
                                            DraroFen_AircraftProps.Height_Ft = arrHeight(t).Remove(0, 1).Trim
                                            fndFT = True
                                        Else
                                            DraroFen_AircraftProps.Height_Ft = arrHeight(t)
                                            fndFT = True
                                        End If
                                    ElseIf InStr(arrHeight(t), "'", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(arrHeight(t), 1)) Then
                                            DraroFen_AircraftProps.Height_Ft = arrHeight(t).Remove(0, 1).Trim
                                            fndFT = True
                                        Else
                                            DraroFen_AircraftProps.Height_Ft = arrHeight(t)
                                            fndFT = True
                                        End If
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            If Not fndFT Then DraroFen_AircraftProps.Height_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Height_Mt = "No Data"
        Catch ex As Exception
            If Not fndFT Then DraroFen_AircraftProps.Height_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Height_Mt = "No Data"
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same parsing as GetLength. Any line containing span matches, including one with
    ''' wing span, and only the first such line is used.
    ''' </summary>
    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim fndFT As Boolean = False
        Dim fndMT As Boolean = False
        Dim i, t As Integer
        Dim arrWingSpan() As String
        Try
            If Not perfData Is Nothing Then
                For i = 0 To perfData.Length - 1
                    If InStr(perfData(i).Trim.ToLower, "span", CompareMethod.Text) > 0 Or InStr(perfData(i).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                        arrWingSpan = perfData(i).Split(":"c)

                        If arrWingSpan Is Nothing Then Exit For

                        For t = 0 To arrWingSpan.Length - 1
                            ' Wingspan: 35.8 m: 117 ft 5 in gives Wingspan_Mt 35.8 m and
                            ' Wingspan_Ft 117 ft 5 in; the label piece ends in n and is skipped.
                            Select Case Right(arrWingSpan(t), 1).ToLower
                                Case "m"
                                    If Not IsNumeric(Left(arrWingSpan(t), 1)) Then
                                        DraroFen_AircraftProps.Wingspan_Mt = arrWingSpan(t).Remove(0, 1).Trim
                                        fndMT = True
                                    Else
                                        DraroFen_AircraftProps.Wingspan_Mt = arrWingSpan(t)
                                        fndMT = True
                                    End If
                                Case Else
                                    If InStr(arrWingSpan(t), "ft", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(arrWingSpan(t), 1)) Then
                                            DraroFen_AircraftProps.Wingspan_Ft = arrWingSpan(t).Remove(0, 1).Trim
                                            fndFT = True
                                        Else
                                            DraroFen_AircraftProps.Wingspan_Ft = arrWingSpan(t)
                                            fndFT = True
                                        End If
                                    ElseIf InStr(arrWingSpan(t), "'", CompareMethod.Text) > 0 Then
                                        If Not IsNumeric(Left(arrWingSpan(t), 1)) Then
                                            DraroFen_AircraftProps.Wingspan_Ft = arrWingSpan(t).Remove(0, 1).Trim
                                            fndFT = True
                                        Else
                                            DraroFen_AircraftProps.Wingspan_Ft = arrWingSpan(t)
                                            fndFT = True
                                        End If
                                    End If
                            End Select
                        Next
                        Exit For
                    End If
                Next
            End If
            If Not fndFT Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        Catch ex As Exception
            If Not fndFT Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
            If Not fndMT Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"
        End Try
    End Sub

    ''' <summary>
    ''' Ignores perfData. Cabin_Type is set to the fixed value Other rather than No Data.
    ''' </summary>
    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        'Not available for now
        DraroFen_AircraftProps.Maximum_Seating = "No Data"
        DraroFen_AircraftProps.Cabin_Type = "Other"
    End Sub

    ''' <summary>
    ''' Ignores perfData and sets both load fields to No Data on every full call.
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        'Not available for now
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
End Class
