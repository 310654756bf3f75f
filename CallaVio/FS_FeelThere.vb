' Parses a free-text aircraft performance description and writes what it finds into the shared
' DraroFen_AircraftProps fields. PopAircraftProps turns the text into lines through
' ReturnDataArray and then calls one Get routine per property. Each parsing routine takes the
' first line that contains its keyword, splits that line on ":" and then on "(", and files each
' piece under a unit by looking at how the piece ends. Any unit that is not found is set to "No
' Data", so no parsed field keeps a value from an earlier aircraft. Errors are caught and never
' reported to the caller.
Option Strict On
Imports DraroFenUtil
Public Class FS_FeelThere
	''' <summary>
	''' Engines is always refreshed; the other fields are refreshed only when engineOnly is False.
	''' The empty Catch hides every failure from the caller, including one from GetMaximumSeating,
	''' which has no handler of its own and would stop GetUsefullLoad from running.
	''' </summary>
	Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
		Try
			' This may be Nothing; each parsing routine checks for Nothing and then writes "No
			' Data" for its fields.
			Dim perfData() As String = ReturnDataArray(tmpPerfData)

			'get engines
			GetEngines(perfData)
			' With engineOnly True, every field other than Engines keeps whatever value it already
			' held.
			If Not engineOnly Then
				'Get Service_Ceiling
				GetServiceCeiling(perfData)

				'Get Maximum_Range
				GetMaximumRange(perfData)

				'Get Fuel_Capacity
				GetFuelCapacity(perfData)

				'get length
				GetLength(perfData)

				'gets height
				GetHeight(perfData)

				'gets wingspan
				GetWingspan(perfData)

				'gets maximum seating
				GetMaximumSeating(perfData)

				'gets usefull load
				GetUsefullLoad(perfData)

			End If

		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Runs the three string helpers in order and splits only on the line-feed character, so line
	''' breaks have to be line feeds by the time of the split. Returns Nothing if any step throws.
	''' </summary>
	Private Shared Function ReturnDataArray(ByVal value As String) As String()
		Dim perfdata() As String
		Try
			value = DraroFen_String_Methods.RemoveKeyValueQuotes(value)
			value = DraroFen_String_Methods.insertLineFeedChar(value)
			value = DraroFen_String_Methods.insertTabChar(value)
			' CChar takes the first character of vbLf. A trailing carriage return left on a line
			' is removed by the Trim calls in the readers.
			perfdata = value.Split(CChar(vbLf))
		Catch ex As Exception
			perfdata = Nothing
		End Try

		Return perfdata
	End Function
	''' <summary>
	''' Only the first line containing "engine" or "powerplant" is read, and the text between its
	''' first and second colon becomes Engines. For example, "Engines: 2 x turbofan" gives "2 x
	''' turbofan". A matching line with no colon makes tmpArray(1) throw, and the Catch sets "No
	''' Data".
	''' </summary>
	Private Shared Sub GetEngines(ByVal perfData() As String)
		Dim engineFound As Boolean = False
		Try
			If perfData IsNot Nothing Then
				For i As Integer = 0 To perfData.Length - 1
					If InStr(perfData(i).Trim.ToLower, "engine", CompareMethod.Text) > 0 Or _
					InStr(perfData(i).Trim.ToLower, "powerplant", CompareMethod.Text) > 0 Then
						Dim tmpArray() As String = perfData(i).Split(CChar(":"))
						DraroFen_AircraftProps.Engines = tmpArray(1).Trim
						engineFound = True
						Exit For
					End If
				Next
			End If
			If engineFound = False Then
				DraroFen_AircraftProps.Engines = "No Data"
			End If
		Catch ex As Exception
			If engineFound = False Then
				DraroFen_AircraftProps.Engines = "No Data"
			End If
		End Try
	End Sub
	''' <summary>
	''' Classifies each piece of the matched value by its last non-space character: "t" means feet
	''' and "m" means metres. For example, "Service Ceiling: 41,000 ft (12,500 m)" gives the pieces
	''' " 41,000 ft " and "12,500 m)". The stored values are " 41,000 ft " (untrimmed) and "12,500
	''' m".
	''' </summary>
	Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
		Dim serviceCeilingFoundFt As Boolean = False
		Dim serviceCeilingFoundMt As Boolean = False
		Try
			If perfData IsNot Nothing Then
				For i As Integer = 0 To perfData.Length - 1
					If InStr(perfData(i).Trim.ToLower, "service ceiling", CompareMethod.Text) > 0 Or _
					InStr(perfData(i).Trim.ToLower, "max operating altitude", CompareMethod.Text) > 0 Then
						Dim tmpArray() As String = perfData(i).Trim.Split(CChar(":"))
						' If the line has no colon, indexing tmpArray(1) throws, and the Catch
						' fills both fields with "No Data".
						If IsNothing(tmpArray(1)) Then Exit For
						Dim tmpArray2() As String = tmpArray(1).Split(CChar("("))
						For ii As Integer = 0 To tmpArray2.Length - 1
							tmpArray2(ii) = DraroFen_String_Methods.removeCharactor(tmpArray2(ii), ")")

							' An empty piece gives "" here and falls through to Case Else. A later
							' piece with the same unit overwrites an earlier one.
							Select Case Right(tmpArray2(ii).Trim, 1).ToLower
								Case "t"
									DraroFen_AircraftProps.Service_Ceiling_Ft = tmpArray2(ii)
									serviceCeilingFoundFt = True
								Case "m"
									DraroFen_AircraftProps.Service_Ceiling_Mt = tmpArray2(ii)
									serviceCeilingFoundMt = True
								Case Else

							End Select

						Next

						' Only the first matching line is used, even if none of its pieces carried
						' a recognised unit.
						Exit For
					End If
				Next
			End If
			If serviceCeilingFoundFt = False Then
				DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
			End If
			If serviceCeilingFoundMt = False Then
				DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
			End If
		Catch ex As Exception
			If serviceCeilingFoundFt = False Then
				DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
			End If
			If serviceCeilingFoundMt = False Then
				DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
			End If
		End Try
	End Sub
	''' <summary>
	''' Pieces are matched on the two-letter suffixes "nm", "km" and "mi". "miles" ends in "es", so
	''' it is handled in Case Else. If a piece's first character is not a digit, that character is
	''' dropped and the rest is trimmed. For example, "Maximum Range: 3,000 nm (5,556 km)" gives "
	''' 3,000 nm " and " 5,556 km". Each starts with a space, so the stored values are "3,000 nm"
	''' and "5,556 km".
	''' </summary>
	Private Shared Sub GetMaximumRange(ByVal perfData() As String)
		Dim tmpArray() As String = Nothing
		Dim tmpArray2() As String = Nothing
		Dim maxRangeFoundNm As Boolean = False
		Dim maxRangeFoundKm As Boolean = False
		Dim maxRangeFoundMi As Boolean = False
		Try
			If perfData IsNot Nothing Then
				For i As Integer = 0 To perfData.Length - 1
					If InStr(perfData(i).Trim.ToLower, "maximum range", CompareMethod.Text) > 0 Then
						tmpArray = perfData(i).Split(CChar(":"))
						If IsNothing(tmpArray) Then Exit For

						' tmpArray2 is assigned only here, and the loop below reads it.
						If tmpArray(1) IsNot Nothing Then
							tmpArray2 = tmpArray(1).Split(CChar("("))
						End If

						For ii As Integer = 0 To tmpArray2.Length - 1
							tmpArray2(ii) = DraroFen_String_Methods.removeCharactor(tmpArray2(ii), ")")

							Select Case Right(tmpArray2(ii).Trim, 2).ToLower
								Case "nm"
									' Left looks at the untrimmed piece, so the space left after
									' the colon counts as non-numeric and is removed. A leading
									' sign such as "~" is removed in the same way.
									If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
										DraroFen_AircraftProps.Maximum_Range_Nm = tmpArray2(ii).Remove(0, 1).Trim
										maxRangeFoundNm = True
									Else
										DraroFen_AircraftProps.Maximum_Range_Nm = tmpArray2(ii)
										maxRangeFoundNm = True
									End If


								Case "km"
									If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
										DraroFen_AircraftProps.Maximum_Range_Km = tmpArray2(ii).Remove(0, 1).Trim
										maxRangeFoundKm = True
									Else
										DraroFen_AircraftProps.Maximum_Range_Km = tmpArray2(ii)
										maxRangeFoundKm = True
									End If

								Case "mi"
									If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
										DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray2(ii).Remove(0, 1).Trim
										maxRangeFoundMi = True
									Else
										DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray2(ii)
										maxRangeFoundMi = True
									End If

								' Catches spellings such as "4,000 miles", whose last two letters
								' do not match any Case above.
								Case Else
									If tmpArray2(ii).Trim.ToLower.EndsWith("miles") Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray2(ii).Remove(0, 1).Trim
											maxRangeFoundMi = True
										Else
											DraroFen_AircraftProps.Maximum_Range_Mi = tmpArray2(ii)
											maxRangeFoundMi = True
										End If
									End If
							End Select
						Next

						Exit For

					End If
				Next
			End If
			' Defaults are written after the scan so that a unit missing from the line replaces
			' any earlier value with "No Data".
			If maxRangeFoundNm = False Then
				DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
			End If
			If maxRangeFoundKm = False Then
				DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
			End If
			If maxRangeFoundMi = False Then
				DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
			End If
		Catch ex As Exception
			If maxRangeFoundNm = False Then
				DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
			End If
			If maxRangeFoundKm = False Then
				DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
			End If
			If maxRangeFoundMi = False Then
				DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
			End If
		End Try
	End Sub
	''' <summary>
	''' Ignores perfData and sets all four fuel fields to "No Data" on every call.
	''' </summary>
	Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
		DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
		DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
		DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
		DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
	End Sub
	''' <summary>
	''' Matches "length" and also the spelling "lenght". A piece ending in "m" is treated as metres.
	''' Any other piece counts as feet if it contains "ft" or an apostrophe. For example, "Length:
	''' 120 ft 10 in (36.8 m)" gives Length_Ft "120 ft 10 in" because "ft" appears inside it, and
	''' Length_Mt "36.8 m".
	''' </summary>
	Private Shared Sub GetLength(ByVal perfData() As String)
		Dim tmpArray() As String = Nothing
		Dim tmpArray2() As String = Nothing

		Dim lengthFoundFt As Boolean = False
		Dim lengthFoundMt As Boolean = False
		Try
			If perfData IsNot Nothing Then

				For i As Integer = 0 To perfData.Length - 1
					If InStr(perfData(i).Trim.ToLower, "length", CompareMethod.Text) > 0 Or _
					InStr(perfData(i).Trim.ToLower, "lenght", CompareMethod.Text) > 0 Then
						tmpArray = perfData(i).Split(CChar(":"))
						If IsNothing(tmpArray) Then Exit For
						If tmpArray(1) IsNot Nothing Then
							tmpArray2 = tmpArray(1).Split(CChar("("))
						End If
						For ii As Integer = 0 To tmpArray2.Length - 1
							tmpArray2(ii) = DraroFen_String_Methods.removeCharactor(tmpArray2(ii), ")")

							' The metre test runs first, so a piece ending in "m" is never checked
							' for "ft".
							Select Case Right(tmpArray2(ii).Trim, 1).ToLower

								Case "m"
									If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
										DraroFen_AircraftProps.Length_Mt = tmpArray2(ii).Remove(0, 1).Trim
										lengthFoundMt = True
									Else
										DraroFen_AircraftProps.Length_Mt = tmpArray2(ii)
										lengthFoundMt = True
									End If

								Case Else
									'tests for the occurrance of 'ft' else tests for a ' in the retrieved value
									If InStr(tmpArray2(ii), "ft", CompareMethod.Text) > 0 Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Length_Ft = tmpArray2(ii).Remove(0, 1).Trim
											lengthFoundFt = True
										Else
											DraroFen_AircraftProps.Length_Ft = tmpArray2(ii)
											lengthFoundFt = True
										End If
									ElseIf InStr(tmpArray2(ii), "'", CompareMethod.Text) > 0 Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Length_Ft = tmpArray2(ii).Remove(0, 1).Trim
											lengthFoundFt = True
										Else
											DraroFen_AircraftProps.Length_Ft = tmpArray2(ii)
											lengthFoundFt = True
										End If
									End If
							End Select
						Next
						Exit For
					End If
				Next
			End If
			If lengthFoundFt = False Then
				DraroFen_AircraftProps.Length_Ft = "No Data"
			End If
			If lengthFoundMt = False Then
				DraroFen_AircraftProps.Length_Mt = "No Data"
			End If
		Catch ex As Exception
			If lengthFoundFt = False Then
				DraroFen_AircraftProps.Length_Ft = "No Data"
			End If
			If lengthFoundMt = False Then
				DraroFen_AircraftProps.Length_Mt = "No Data"
			End If
		End Try
	End Sub
	''' <summary>
	''' Uses the same piece-splitting and unit rules as GetLength, keyed on "height" and writing
	''' Height_Ft and Height_Mt.
	''' </summary>
	Private Shared Sub GetHeight(ByVal perfData() As String)
		Dim tmpArray() As String = Nothing
		Dim tmpArray2() As String = Nothing
		Dim heightFoundFt As Boolean = False
		Dim heightFoundMt As Boolean = False
		Try
			If perfData IsNot Nothing Then


				For i As Integer = 0 To perfData.Length - 1
					If InStr(perfData(i).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
						tmpArray = perfData(i).Split(CChar(":"))
						If IsNothing(tmpArray) Then Exit For
						If tmpArray(1) IsNot Nothing Then
							tmpArray2 = tmpArray(1).Split(CChar("("))
						End If
						For ii As Integer = 0 To tmpArray2.Length - 1
							tmpArray2(ii) = DraroFen_String_Methods.removeCharactor(tmpArray2(ii), ")")

							Select Case Right(tmpArray2(ii).Trim, 1).ToLower

								Case "m"
									If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
										DraroFen_AircraftProps.Height_Mt = tmpArray2(ii).Remove(0, 1).Trim
										heightFoundMt = True
									Else
										DraroFen_AircraftProps.Height_Mt = tmpArray2(ii)
										heightFoundMt = True
									End If

								Case Else
									'tests for the occurrance of 'ft' else tests for a ' in the retrieved value
									If InStr(tmpArray2(ii), "ft", CompareMethod.Text) > 0 Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Height_Ft = tmpArray2(ii).Remove(0, 1).Trim
											heightFoundFt = True
										Else
											DraroFen_AircraftProps.Height_Ft = tmpArray2(ii)
											heightFoundFt = True
										End If
									ElseIf InStr(tmpArray2(ii), "'", CompareMethod.Text) > 0 Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Height_Ft = tmpArray2(ii).Remove(0, 1).Trim
											heightFoundFt = True
										Else
											DraroFen_AircraftProps.Height_Ft = tmpArray2(ii)
											heightFoundFt = True
										End If
									End If

							End Select
						Next
						Exit For
					End If
				Next
			End If
			If heightFoundFt = False Then
				DraroFen_AircraftProps.Height_Ft = "No Data"
			End If
			If heightFoundMt = False Then
				DraroFen_AircraftProps.Height_Mt = "No Data"
			End If
		Catch ex As Exception
			If heightFoundFt = False Then
				DraroFen_AircraftProps.Height_Ft = "No Data"
			End If
			If heightFoundMt = False Then
				DraroFen_AircraftProps.Height_Mt = "No Data"
			End If
		End Try
	End Sub
	''' <summary>
	''' Uses the same scheme as GetLength. Any line containing "span" matches, which includes every
	''' "wing span" line.
	''' </summary>
	Private Shared Sub GetWingspan(ByVal perfData() As String)
		Dim tmpArray() As String = Nothing
		Dim tmpArray2() As String = Nothing
		Dim wingspanFoundFt As Boolean = False
		Dim wingspanFoundMt As Boolean = False
		Try
			If perfData IsNot Nothing Then

				For i As Integer = 0 To perfData.Length - 1
					If InStr(perfData(i).Trim.ToLower, "span", CompareMethod.Text) > 0 Or _
					InStr(perfData(i).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
						tmpArray = perfData(i).Split(CChar(":"))
						If IsNothing(tmpArray) Then Exit For
						If tmpArray(1) IsNot Nothing Then
							tmpArray2 = tmpArray(1).Split(CChar("("))
						End If
						For ii As Integer = 0 To tmpArray2.Length - 1
							tmpArray2(ii) = DraroFen_String_Methods.removeCharactor(tmpArray2(ii), ")")

							Select Case Right(tmpArray2(ii).Trim, 1).ToLower

								Case "m"
									If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
										DraroFen_AircraftProps.Wingspan_Mt = tmpArray2(ii).Remove(0, 1).Trim
										wingspanFoundMt = True
									Else
										DraroFen_AircraftProps.Wingspan_Mt = tmpArray2(ii)
										wingspanFoundMt = True
									End If

								Case Else
									'tests for the occurrance of 'ft' else tests for a ' in the retrieved value
									If InStr(tmpArray2(ii), "ft", CompareMethod.Text) > 0 Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Wingspan_Ft = tmpArray2(ii).Remove(0, 1).Trim
											wingspanFoundFt = True
										Else
											DraroFen_AircraftProps.Wingspan_Ft = tmpArray2(ii)
											wingspanFoundFt = True
										End If
									ElseIf InStr(tmpArray2(ii), "'", CompareMethod.Text) > 0 Then
										If IsNumeric(Left(tmpArray2(ii), 1)) = False Then
											DraroFen_AircraftProps.Wingspan_Ft = tmpArray2(ii).Remove(0, 1).Trim
											wingspanFoundFt = True
										Else
											DraroFen_AircraftProps.Wingspan_Ft = tmpArray2(ii)
											wingspanFoundFt = True
										End If

									End If

							End Select
						Next
						Exit For
					End If
				Next
			End If
			If wingspanFoundFt = False Then
				DraroFen_AircraftProps.Wingspan_Ft = "No Data"
			End If
			If wingspanFoundMt = False Then
				DraroFen_AircraftProps.Wingspan_Mt = "No Data"
			End If
		Catch ex As Exception
			If wingspanFoundFt = False Then
				DraroFen_AircraftProps.Wingspan_Ft = "No Data"
			End If
			If wingspanFoundMt = False Then
				DraroFen_AircraftProps.Wingspan_Mt = "No Data"
			End If
		End Try
	End Sub
	''' <summary>
	''' Does not read perfData. It derives Cabin_Type from Max_Gross_Weight_Lbs, which this class
	''' never sets, so the weight must already be on the shared props. The bands are: up to 70000
	''' gives "Other"; 70001 to 200000 gives "Narrow-Body 3x3"; 200001 to 500000 gives "Wide-Body
	''' 2x3x2"; above that gives "Wide-Body 3x4x3". For example, 180000 gives "Narrow-Body 3x3", and
	''' a value of "No Data" or any non-numeric value gives "Other".
	''' </summary>
	Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
		' And evaluates both conditions every time; it does not short-circuit.
		If DraroFen_AircraftProps.Max_Gross_Weight_Lbs.ToString <> "No Data" And _
		IsNumeric(DraroFen_AircraftProps.Max_Gross_Weight_Lbs) = True Then
			If DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 70000 Then
				DraroFen_AircraftProps.Cabin_Type = "Other"
			ElseIf DraroFen_AircraftProps.Max_Gross_Weight_Lbs > 70000 And _
			DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 200000 Then
				DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
			ElseIf DraroFen_AircraftProps.Max_Gross_Weight_Lbs > 200000 And _
			DraroFen_AircraftProps.Max_Gross_Weight_Lbs <= 500000 Then
				DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
			Else
				DraroFen_AircraftProps.Cabin_Type = "Wide-Body 3x4x3"
			End If
		Else
			DraroFen_AircraftProps.Cabin_Type = "Other"
		End If
	End Sub
	''' <summary>
	''' Ignores perfData and sets both useful-load fields to "No Data" on every call.
	''' </summary>
	Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
		DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
		DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
	End Sub


End Class
