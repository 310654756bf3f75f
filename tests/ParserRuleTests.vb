Imports System.Globalization
Imports System.IO
Imports CallaVio
Imports DraroFenUtil
Imports Xunit

Public Class ParserRuleTests
    Private Sub Parse(ByVal aircraft As String, ByVal perfData As String)
        DraroFen_Import_Aircraft.PopAircraftProps(perfData, "", False, True, aircraft)
    End Sub

    <Fact>
    Sub EachTypeParserFillsItsFields()
        Parse("PSS-B752P", "Engines: RB211-535E4\nService Ceiling\n42,000 ft")
        Assert.Equal(" RB211-535E4", DraroFen_AircraftProps.Engines)

        Parse("CLS_MD11", "Height: 58 ft\nWingspan: 170 ft\nLenght: 200 ft")
        Assert.Equal(" 58 ft", DraroFen_AircraftProps.Height_Ft)
        Assert.Equal(" 170 ft", DraroFen_AircraftProps.Wingspan_Ft)

        Parse("F1 SUPER 80", "Wingspan: 107 ft 10 in")
        Assert.Equal(" 107 ft 10 in", DraroFen_AircraftProps.Wingspan_Ft)

        Parse("PSS-A330-300", "")
        Assert.Equal("45909.1", DraroFen_AircraftProps.Usefull_Load_Kgs)

        Parse("IRIS PC-9", "Engines\nPT6A-62")
        Assert.Equal("PT6A-62", DraroFen_AircraftProps.Engines)
    End Sub

    <Fact>
    Sub TheGeneralParserGivesNoDataForAMissingField()
        Parse("Some Plane", "Engines\n1 x O-360")
        Assert.Equal("No Data", DraroFen_AircraftProps.Service_Ceiling_Ft)
        Assert.Equal("No Data", DraroFen_AircraftProps.Maximum_Range_Nm)
    End Sub

    <Fact>
    Sub QuotesAndEscapesAreUndone()
        Assert.Equal("a""b", DraroFen_String_Methods.RemoveKeyValueQuotes(" ""a""b"" "))
        Assert.Equal("ab", DraroFen_String_Methods.removeQuotes("""a""b"""))
        Assert.Equal("x" & vbLf & "y" & vbTab & "z", DraroFen_String_Methods.insertTabChar(DraroFen_String_Methods.insertLineFeedChar("x\ny\tz")))
        Assert.Equal("ab", DraroFen_String_Methods.RemoveSpecialChars("a" & vbCr & "b"))
        Assert.Equal("CF6 : PW4056", DraroFen_String_Methods.InsertColonDelim("CF6 or PW4056", "or"))
        Assert.Null(DraroFen_String_Methods.insertLineFeedChar(Nothing))
    End Sub

    <Fact>
    Sub ADotDecimalParsesInACommaCulture()
        Dim culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Assert.Equal(0.82F, CSng(DraroFen_String_Methods.FixRegionalDecimal("0.82")))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Sub ReadIniGivesNothingForWhatIsMissing()
        Dim config As String = Path.Combine(NewFolder(), "aircraft.cfg")
        File.WriteAllLines(config, {"[FLTSIM.0]", "Title = Jet // comment", "description=""a // b""", "[other]", "sim=x"})

        Assert.Equal("Jet", DraroFen_INIFile.ReadIni(config, "fltsim.0", "title"))
        Assert.Equal("""a // b""", DraroFen_INIFile.ReadIni(config, "fltsim.0", "description"))
        Assert.Null(DraroFen_INIFile.ReadIni(config, "fltsim.0", "sim"))
        Assert.Null(DraroFen_INIFile.ReadIni(config, "fltsim.1", "title"))
        Assert.Null(DraroFen_INIFile.ReadIni(config & ".gone", "fltsim.0", "title"))
        Assert.Equal("other", DraroFen_INIFile.SearchIniForSectionName(config, "OTHER"))
        Assert.Null(DraroFen_INIFile.SearchIniForSectionName(config, "Inspection"))
    End Sub
End Class
