Imports System.Globalization
Imports System.IO
Imports CallaVio
Imports DraroFenUtil
Imports Xunit

''' <summary>
''' Tests that PopAircraftProps picks a parser from the aircraft title and extracts values from
''' performance text. Results land in the shared DraroFen_AircraftProps module, and a field that is
''' not found becomes "No Data". The literal "\n" in these strings are backslash pairs, not line
''' breaks, and the parser splits lines on them. Expected values keep whatever spacing each parser
''' leaves, such as the space after a colon.
''' </summary>
Public Class ParserRuleTests
    Private Sub Parse(ByVal aircraft As String, ByVal perfData As String)
        ' Each call overwrites the fields it handles in the shared properties, so later asserts
        ' see only the latest Parse.
        DraroFen_Import_Aircraft.PopAircraftProps(perfData, "", False, True, aircraft)
    End Sub

    <Fact>
    Sub EachTypeParserFillsItsFields()
        Parse("PSS-B752P", "Engines: RB211-535E4\nService Ceiling\n42,000 ft")
        ' This type keeps the space after "Engines:", so the value starts with a space.
        Assert.Equal(" RB211-535E4", DraroFen_AircraftProps.Engines)

        Parse("CLS_MD11", "Height: 58 ft\nWingspan: 170 ft\nLenght: 200 ft")
        Assert.Equal(" 58 ft", DraroFen_AircraftProps.Height_Ft)
        Assert.Equal(" 170 ft", DraroFen_AircraftProps.Wingspan_Ft)

        Parse("F1 SUPER 80", "Wingspan: 107 ft 10 in")
        Assert.Equal(" 107 ft 10 in", DraroFen_AircraftProps.Wingspan_Ft)

        Parse("PSS-A330-300", "")
        ' With empty text, this type still yields a fixed useful load of 45909.1 kg.
        Assert.Equal("45909.1", DraroFen_AircraftProps.Usefull_Load_Kgs)

        Parse("IRIS PC-9", "Engines\nPT6A-62")
        Assert.Equal("PT6A-62", DraroFen_AircraftProps.Engines)
    End Sub

    <Fact>
    Sub ALabelOnTheLastLineIsReadFromThatLine()
        ' The stale value shows that a label with no value resets the field to "No Data" instead
        ' of leaving it untouched.
        DraroFen_AircraftProps.Usefull_Load_Lbs = "stale"
        ' The last line only names labels in running text and has no values, so every field
        ' becomes "No Data". The cabin type falls back to "Other".
        Parse("PMDG EXPRESS B1900D", "About\nservice ceiling, maximum range, fuel, length, wingspan, seating, engine")
        Assert.Equal("No Data", DraroFen_AircraftProps.Usefull_Load_Lbs)
        Assert.Equal("Other", DraroFen_AircraftProps.Cabin_Type)

        Parse("PSS-B752P", "Passengers: 239")
        Assert.Equal("239", DraroFen_AircraftProps.Maximum_Seating)
        Parse("PSS-B752P", "Engines: RB211\nHeight: 44 ft 6 in")
        Assert.Equal("44 ft 6 in", DraroFen_AircraftProps.Height_Ft)
        Parse("PSS-B75FP", "Engines: RB211\nHeight: 44 ft 6 in")
        Assert.Equal("44 ft 6 in", DraroFen_AircraftProps.Height_Ft)

        ' "Seating" on its own line takes the next line, giving "301". A label mentioned only in
        ' the closing sentence gives "No Data".
        Parse("PSS-B772ER", "Seating\n301 seats\nengine, service ceiling and maximum range")
        Assert.Equal("301", DraroFen_AircraftProps.Maximum_Seating)
        Assert.Equal("No Data", DraroFen_AircraftProps.Maximum_Range_Nm)
        Parse("PSS-B772ER", "Passengers: 301")
        Assert.Equal("301", DraroFen_AircraftProps.Maximum_Seating)

        Parse("PMDG747-400", "Seating: 416")
        Assert.Equal(" 416", DraroFen_AircraftProps.Maximum_Seating)
    End Sub

    <Fact>
    Sub ALineWithoutAColonIsNotTakenForItsValue()
        ' "Engines are quiet" has no colon, so the later "Engines: RB211" gives the value. A bare
        ' "Length" on the last line gives "No Data".
        Parse("PSS-B752P", "Engines are quiet\nEngines: RB211\nLength")
        Assert.Equal(" RB211", DraroFen_AircraftProps.Engines)
        Assert.Equal("No Data", DraroFen_AircraftProps.Length_Ft)
        Parse("PSS-B75FP", "Engines are quiet\nEngines: RB211\nLength")
        Assert.Equal(" RB211", DraroFen_AircraftProps.Engines)
        Parse("PSSA320", "Power plant options\nPower: CFM56")
        Assert.Equal("CFM56", DraroFen_AircraftProps.Engines)
        Parse("FLIGHT ONE ATR 72-500", "Engines below\nEngines: PW127F\nPassengers on board\nPassengers: 70")
        Assert.Equal(" PW127F", DraroFen_AircraftProps.Engines)
        Assert.Equal(" 70", DraroFen_AircraftProps.Maximum_Seating)
        ' The seating value runs onto the next line, so "(3-class)" is joined to " 416" with a
        ' space.
        Parse("PMDG747-400", "Engine options below\nEngines: CF6\nPassengers carried\nSeating: 416\n(3-class)")
        Assert.Equal(" CF6", DraroFen_AircraftProps.Engines)
        Assert.Equal(" 416 (3-class)", DraroFen_AircraftProps.Maximum_Seating)

        Parse("PSS-B752P", "Passengers\n239")
        Assert.Equal("239", DraroFen_AircraftProps.Maximum_Seating)

        ' "Length 147 ft" and "Wing span 107 ft" lack colons and give "No Data". Only gallons
        ' appear, so the pounds field is also "No Data".
        Parse("F1 SUPER 80", "Fuel: 5,840 gal\nLength 147 ft\nWing span 107 ft")
        Assert.Equal("5,840 gal", DraroFen_AircraftProps.Fuel_Capacity_Gal)
        Assert.Equal("No Data", DraroFen_AircraftProps.Fuel_Capacity_Lbs)
        Assert.Equal("No Data", DraroFen_AircraftProps.Length_Ft)
        Assert.Equal("No Data", DraroFen_AircraftProps.Wingspan_Ft)
        Parse("F1 SUPER 80", "Fuel tanks in the wings")
        Assert.Equal("No Data", DraroFen_AircraftProps.Fuel_Capacity_Gal)

        Parse("LVLD_B763", "Power by two engines")
        Assert.Equal("No Data", DraroFen_AircraftProps.Engines)
    End Sub

    <Fact>
    Sub UnitsAreReadWhateverTheLabelFormOrSpacing()
        Parse("PSS-B752P", "Wing span: 124 ft 10 in")
        Assert.Equal("124 ft 10 in", DraroFen_AircraftProps.Wingspan_Ft)

        ' The fuel line splits at the tab into pounds and kilograms. The length keeps only the
        ' metres before the bracket.
        Parse("PSSA320", "Fuel\n52,000 lbs\t23,860 kgs\nLength: 37.57 m (123 ft 3 in)")
        Assert.Equal("52,000 lbs", DraroFen_AircraftProps.Fuel_Capacity_Lbs)
        Assert.Equal("23,860 kgs", DraroFen_AircraftProps.Fuel_Capacity_Kgs)
        Assert.Equal("37.57 m", DraroFen_AircraftProps.Length_Mt)
        ' The pounds figure is taken from inside the square brackets.
        Parse("PMDG747-400", "Fuel: 57,285 gal [385,000 lbs]")
        Assert.Equal("385,000 lbs", DraroFen_AircraftProps.Fuel_Capacity_Lbs)
        Parse("PMDG EXPRESS B1900D", "Fuel\n3,800 lbs")
        Assert.Equal("3,800 lbs", DraroFen_AircraftProps.Fuel_Capacity_Lbs)

        Parse("CLS_MD11", "Service Ceiling: 41,000 ft / 12,500 m\nFuel: 3,000 gal / 11,356 l")
        Assert.Equal("41,000 ft", DraroFen_AircraftProps.Service_Ceiling_Ft.Trim)
        Assert.Equal("3,000 gal", DraroFen_AircraftProps.Fuel_Capacity_Gal)

        Parse("FeelThere ERJ", "Wingspan: 94 ft 3 in (28.72 m)")
        Assert.Equal("94 ft 3 in", DraroFen_AircraftProps.Wingspan_Ft)
        Assert.Equal("28.72 m", DraroFen_AircraftProps.Wingspan_Mt)

        ' This type removes the spaces inside each measure, so "27.17 m" becomes "27.17m".
        Parse("FLIGHT ONE ATR 72-500", "Aircraft length: 27.17 m 89 ft\nAircraft height: 7.65 m 25 ft")
        Assert.Equal("27.17m", DraroFen_AircraftProps.Length_Mt)
        Assert.Equal("7.65m", DraroFen_AircraftProps.Height_Mt)
        Assert.Equal("25ft", DraroFen_AircraftProps.Height_Ft)
    End Sub

    <Fact>
    Sub FixedFiguresFollowTheVariant()
        ' Some types give fixed figures that do not depend on the text, so the text here is empty.
        Parse("PMDG737-800", "")
        Assert.Equal("189", DraroFen_AircraftProps.Maximum_Seating)
        Parse("PSS-A340-200", "")
        Assert.StartsWith("41067.5", DraroFen_AircraftProps.Fuel_Capacity_Gal)
    End Sub

    <Fact>
    Sub TheGeneralParserGivesNoDataForAMissingField()
        Parse("Some Plane", "Engines\n1 x O-360")
        Assert.Equal("No Data", DraroFen_AircraftProps.Service_Ceiling_Ft)
        Assert.Equal("No Data", DraroFen_AircraftProps.Maximum_Range_Nm)
    End Sub

    <Fact>
    Sub QuotesAndEscapesAreUndone()
        ' RemoveKeyValueQuotes trims and removes only the outer quotes, while removeQuotes removes
        ' every quote.
        Assert.Equal("a""b", DraroFen_String_Methods.RemoveKeyValueQuotes(" ""a""b"" "))
        Assert.Equal("ab", DraroFen_String_Methods.removeQuotes("""a""b"""))
        ' The escape helpers turn literal "\n" and "\t" into a real line feed and tab.
        Assert.Equal("x" & vbLf & "y" & vbTab & "z", DraroFen_String_Methods.insertTabChar(DraroFen_String_Methods.insertLineFeedChar("x\ny\tz")))
        Assert.Equal("ab", DraroFen_String_Methods.RemoveSpecialChars("a" & vbCr & "b"))
        ' The separator word "or" becomes " : " between the options.
        Assert.Equal("CF6 : PW4056", DraroFen_String_Methods.InsertColonDelim("CF6 or PW4056", "or"))
        Assert.Null(DraroFen_String_Methods.insertLineFeedChar(Nothing))
    End Sub

    <Fact>
    Sub ADotDecimalParsesInACommaCulture()
        Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma as the decimal mark, so CSng of "0.82" works only if
        ' FixRegionalDecimal adapts the text to the current culture.
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Assert.Equal(0.82F, CSng(DraroFen_String_Methods.FixRegionalDecimal("0.82")))
        Finally
            ' The culture is restored in Finally so that later tests on this thread parse as
            ' before.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Sub ReadIniGivesNothingForWhatIsMissing()
        Dim config As String = Path.Combine(NewFolder(), "aircraft.cfg")
        ' Section names match regardless of case. A trailing "//" comment is dropped, but a "//"
        ' inside a quoted value is kept along with its quotes.
        File.WriteAllLines(config, {"[FLTSIM.0]", "Title = Jet // comment", "description=""a // b""", "[other]", "sim=x"})

        Assert.Equal("Jet", DraroFen_INIFile.ReadIni(config, "fltsim.0", "title"))
        Assert.Equal("""a // b""", DraroFen_INIFile.ReadIni(config, "fltsim.0", "description"))
        ' A key from another section, a missing section and a missing file all give Nothing rather
        ' than an empty string.
        Assert.Null(DraroFen_INIFile.ReadIni(config, "fltsim.0", "sim"))
        Assert.Null(DraroFen_INIFile.ReadIni(config, "fltsim.1", "title"))
        Assert.Null(DraroFen_INIFile.ReadIni(config & ".gone", "fltsim.0", "title"))
        ' The section name is returned as written in the file ("other"), not as it was asked for.
        Assert.Equal("other", DraroFen_INIFile.SearchIniForSectionName(config, "OTHER"))
        Assert.Null(DraroFen_INIFile.SearchIniForSectionName(config, "Inspection"))
    End Sub
End Class
