Imports System.IO
Imports CallaVio
Imports DraroFenUtil
Imports Xunit

''' <summary>
''' Tests that aircraft are imported from a simulator folder into a database folder. Each test gets
''' two fresh folders through NewFolder, and MakeAircraft fills the simulator side with a sample
''' aircraft. Most tests store an aircraft with GetAircraftDetails first, then call
''' DraroFenImportAircraft to list what still needs importing, or read the stored files back.
''' DraroFen_AircraftProps and Maintenance_Hours_Properties are shared module state, so tests preset
''' stale values to show that the call under test overwrites them.
''' </summary>
Public Class CallaVioTests
    ''' <summary>
    ''' xUnit builds a new class instance for every fact, so each test gets its own simulator and
    ''' database folders and no files carry over between tests.
    ''' </summary>
    Private ReadOnly fsFolder As String = NewFolder()
    Private ReadOnly database As String = NewFolder()

    ''' <summary>
    ''' An FS aircraft folder with two liveries, a panel and a generic performance text.
    ''' </summary>
    Private Sub MakeAircraft(ByVal name As String, Optional ByVal configName As String = "aircraft.cfg")
        ' The aircraft folder name is the key that import listing and Stored use, so two calls
        ' with the same name overwrite one aircraft.
        Dim folder As String = Path.Combine(fsFolder, name)
        Directory.CreateDirectory(Path.Combine(folder, "panel"))
        Directory.CreateDirectory(Path.Combine(folder, "texture.Blue"))
        ' The thumbnail text is checked after the copy, so its content must differ from that of
        ' any other livery.
        File.WriteAllText(Path.Combine(folder, "texture.Blue", "thumbnail.jpg"), "jpg")
        ' The "\n" and "\t" in these strings are literal backslash pairs, because VB strings have
        ' no escapes, so the code under test must undo them itself. The fltsim.1 entry has an
        ' empty texture key, and some values carry trailing "//" comments.
        File.WriteAllLines(Path.Combine(folder, configName), {
            "[fltsim.0]", "title=Test Jet/800", "sim=testjet", "texture=Blue", "ui_manufacturer=""Testair""",
            "ui_type=""TJ-800""", "ui_variation=""Blue""", "ui_typerole=""Commercial Airliner""",
            "description=""A test jet.\nSecond line""", "",
            "[fltsim.1]", "title=Test Jet Red", "sim=testjet", "texture=", "",
            "[General]", "performance=""Cruise Speed\n450 kts\t833 km/hr\n\nEngines\n2 x TF-1\n\nService Ceiling\n41,000 ft\t12,500 m""", "",
            "[Reference Speeds]", "flaps_up_stall_speed=120.5", "full_flaps_stall_speed=100", "cruise_speed=450",
            "max_mach=0.82", "max_indicated_speed=350", "",
            "[WEIGHT_AND_BALANCE]", "max_gross_weight=154000", "empty_weight=90000",
            "station_load.0=""170, 11, -1, 0""  // Pilot", "station_load.1=""170, 11, 1, 0""", "",
            "[GeneralEngineData]", "engine_type = 1 // 0=Piston, 1=Jet", "Engine.0=0, -8, 0", "Engine.1=0, 8, 0"})
    End Sub

    ''' <summary>
    ''' Stored aircraft go under Airplanes and then the simulator name, here always FSX.
    ''' </summary>
    Private Function Stored(ByVal name As String) As String
        Return Path.Combine(database, "Airplanes", "FSX", name)
    End Function

    <Fact>
    Sub ImportListsNewAircraftAndSkipsTheNamedFolders()
        ' Of the four folders, only "My Jet" qualifies: "Default" is skipped by name, "No Config"
        ' has no configuration file, and "No Panel" loses its panel folder on the next lines.
        MakeAircraft("My Jet")
        MakeAircraft("Default")
        Directory.CreateDirectory(Path.Combine(fsFolder, "No Config"))
        MakeAircraft("No Panel")
        Directory.Delete(Path.Combine(fsFolder, "No Panel", "panel"))

        Dim listed() As String = DraroFen_Import_Aircraft.DraroFenImportAircraft(database, "FSX", fsFolder, database, Nothing, "", True)

        Assert.Equal({"My Jet"}, listed)
    End Sub

    <Fact>
    Sub ImportListsAgainOnlyAConfigNewerThanItsStamp()
        MakeAircraft("My Jet")
        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "My Jet", "FSX")
        ' Once an aircraft is stored and unchanged, the import returns Nothing rather than an
        ' empty array.
        Assert.Null(DraroFen_Import_Aircraft.DraroFenImportAircraft(database, "FSX", fsFolder, database, Nothing, "", True))

        ' Moving the configuration's write time five minutes ahead makes it newer than the stored
        ' stamp, so the aircraft is listed again.
        File.SetLastWriteTime(Path.Combine(fsFolder, "My Jet", "aircraft.cfg"), Now.AddMinutes(5))

        Assert.Equal({"My Jet"}, DraroFen_Import_Aircraft.DraroFenImportAircraft(database, "FSX", fsFolder, database, Nothing, "", True))
    End Sub

    <Fact>
    Sub ImportRewritesTheSleepingFlagWhenTheConfigWasPutToSleep()
        MakeAircraft("My Jet")
        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "My Jet", "FSX")
        ' Renaming the configuration to .sleep marks the aircraft as asleep. Presetting
        ' Engine_Type to "Rocket" shows that the stored value comes from engine_type=1 in the
        ' file, not from leftover state.
        File.Move(Path.Combine(fsFolder, "My Jet", "aircraft.cfg"), Path.Combine(fsFolder, "My Jet", "aircraft.sleep"))
        DraroFen_AircraftProps.Engine_Type = "Rocket"

        DraroFen_Import_Aircraft.DraroFenImportAircraft(database, "FSX", fsFolder, database, Nothing, "", True)

        Dim config As String = Path.Combine(Stored("My Jet"), "aircraft.cfg")
        Assert.Equal("True", DraroFen_INIFile.ReadIni(config, "Aircraft Details", "Sleeping"))
        Assert.Equal("Jet", DraroFen_INIFile.ReadIni(config, "Aircraft Details", "Engine_Type"))
    End Sub

    <Fact>
    Sub Fs9ImportChecksTheAirFileTheSimKeyNames()
        ' In FS9 mode an aircraft counts only if a ".air" file named after its sim key ("testjet")
        ' exists and is not empty, so just "Full Air" should be listed.
        MakeAircraft("Full Air")
        File.WriteAllText(Path.Combine(fsFolder, "Full Air", "testjet.air"), "air data")
        MakeAircraft("Empty Air")
        File.WriteAllText(Path.Combine(fsFolder, "Empty Air", "testjet.air"), "")
        MakeAircraft("No Air")

        Dim listed() As String = DraroFen_Import_Aircraft.DraroFenImportAircraft(database, "FS9", fsFolder, database, Nothing, "", True)

        Assert.Contains("Full Air", listed)
        Assert.DoesNotContain("Empty Air", listed)
        Assert.DoesNotContain("No Air", listed)
    End Sub

    <Fact>
    Sub ABadNumberStillStoresTheAircraftsOwnPathAndSleepFlag()
        MakeAircraft("My Jet")
        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "My Jet", "FSX")
        ' This aircraft is kept asleep, and its cruise speed is made unparsable, to check that the
        ' path and sleep flag are still written after the number fails.
        MakeAircraft("Bad Speed", "aircraft.sleep")
        Dim sleeping As String = Path.Combine(fsFolder, "Bad Speed", "aircraft.sleep")
        File.WriteAllText(sleeping, File.ReadAllText(sleeping).Replace("cruise_speed=450", "cruise_speed=fast"))

        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "Bad Speed", "FSX")

        Dim config As String = Path.Combine(Stored("Bad Speed"), "aircraft.cfg")
        Assert.EndsWith("Bad Speed", DraroFen_INIFile.ReadIni(config, "Aircraft Details", "FS_Aircraft_Path"))
        Assert.Equal("True", DraroFen_INIFile.ReadIni(config, "Aircraft Details", "Sleeping"))
    End Sub

    <Fact>
    Sub GetAircraftDetailsBuildsTheDatabaseFolder()
        MakeAircraft("My Jet")

        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "My Jet", "FSX")

        ' The stored configuration has a fixed layout of 35 lines, and the texture checks below
        ' depend on fixed line positions.
        Assert.Equal(35, File.ReadAllLines(Path.Combine(Stored("My Jet"), "aircraft.cfg")).Length)
        ' The livery folder is named after the title, with "/" turned into "-", so "Test Jet/800"
        ' becomes "texture.Test Jet-800".
        Dim blue As String = Path.Combine(Stored("My Jet"), "texture.Test Jet-800")
        Assert.Equal("Title=Test Jet/800", File.ReadAllLines(Path.Combine(blue, "texture.cfg"))(5))
        ' The literal "\n" in the description becomes ", " in the stored texture.cfg.
        Assert.Equal("Description=A test jet., Second line", File.ReadAllLines(Path.Combine(blue, "texture.cfg"))(7))
        Assert.True(File.Exists(Path.Combine(blue, "thumbnail.jpg")))
        Assert.True(File.Exists(Path.Combine(blue, "maint_log.cfg")))
        ' The livery with an empty texture key still gets a folder named after its title.
        Assert.True(File.Exists(Path.Combine(Stored("My Jet"), "texture.Test Jet Red", "texture.cfg")))
    End Sub

    <Fact>
    Sub PopulateAircraftPropertiesReadsAStoredAircraftBack()
        MakeAircraft("My Jet")
        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "My Jet", "FSX")
        ' Stale values are preset so the asserts prove that PopulateAircraftProperties wrote every
        ' field it is checked for.
        DraroFen_AircraftProps.Engine_Type = "Rocket"
        DraroFen_AircraftProps.Engines = Nothing

        DraroFen_Import_Aircraft.PopulateAircraftProperties(Stored("My Jet"), Path.Combine(Stored("My Jet"), "texture.Test Jet-800"))

        Assert.Equal("Testair", DraroFen_AircraftProps.AircraftManufacturer)
        Assert.Equal("2 x TF-1", DraroFen_AircraftProps.Engines)
        Assert.Equal(120.5F, DraroFen_AircraftProps.Flaps_Up_Stall_Speed)
        ' 154000 in the file becomes 70000 kg, which matches 154000 divided by 2.2. The precision
        ' of 1 allows no other factor.
        Assert.Equal(70000.0, DraroFen_AircraftProps.Max_Gross_Weight_Kgs, 1)
        ' Only the feet part before the tab in "41,000 ft\t12,500 m" is kept.
        Assert.Equal("41,000 ft", DraroFen_AircraftProps.Service_Ceiling_Ft)
        Assert.Equal("Jet", DraroFen_AircraftProps.Engine_Type)
        ' Both counts come from the numbered keys: Engine.0/Engine.1 and
        ' station_load.0/station_load.1.
        Assert.Equal(2, DraroFen_AircraftProps.Num_Engines)
        Assert.Equal(2, DraroFen_AircraftProps.Num_Stations)
        Assert.False(DraroFen_AircraftProps.Sleeping)
    End Sub

    <Fact>
    Sub ANewLiveryGetsItsOwnFolderAndTextureCfg()
        MakeAircraft("My Jet")
        DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, "My Jet", "FSX")
        Dim folder As String = Path.Combine(fsFolder, "My Jet")
        ' A third livery is added to an aircraft that is already stored, to test the livery steps
        ' one at a time and in this order.
        File.AppendAllLines(Path.Combine(folder, "aircraft.cfg"), {"", "[fltsim.2]", "title=Test Jet Green", "texture=Green", "ui_variation=Green"})
        Directory.CreateDirectory(Path.Combine(folder, "texture.Green"))
        File.WriteAllText(Path.Combine(folder, "texture.Green", "thumbnail.jpg"), "green")
        Dim configName As String = "aircraft.cfg"

        Dim liveries() As String = DraroFen_Import_Aircraft.GetTextureFolderNames(configName, True, database, folder)
        Dim fsLiveries() As String = DraroFen_Import_Aircraft.GetFSTextureFolderNames(configName, True, folder)
        DraroFen_Import_Aircraft.CreateDirectories(database, liveries, fsLiveries, configName, True, "My Jet", "FSX", folder)
        DraroFen_Import_Aircraft.PopAircraftTextureSettings(liveries, database, fsFolder, configName, True, "My Jet", "FSX")

        Dim green As String = Path.Combine(Stored("My Jet"), "texture.Test Jet Green")
        Assert.Equal("green", File.ReadAllText(Path.Combine(green, "thumbnail.jpg")))
        Assert.Equal("Green", DraroFen_INIFile.ReadIni(Path.Combine(green, "texture.cfg"), "Texture", "Variation"))
        ' The FS folder list follows the fltsim order, and the empty texture key maps to the plain
        ' "texture" folder.
        Assert.Equal({"texture.Blue", "texture", "texture.Green"}, fsLiveries)
    End Sub

    <Fact>
    Sub AnEmptyTitleGivesThePlainTextureFolder()
        Dim folder As String = Path.Combine(fsFolder, "Plain")
        Directory.CreateDirectory(folder)
        ' There is no fltsim.1, so listing stops at the gap and never reaches fltsim.2. The empty
        ' title of fltsim.0 gives the plain "texture" name.
        File.WriteAllLines(Path.Combine(folder, "aircraft.cfg"), {"[fltsim.0]", "title=", "[fltsim.2]", "title=After a gap"})

        Assert.Equal({"texture"}, DraroFen_Import_Aircraft.GetTextureFolderNames("aircraft.cfg", True, database, folder))
    End Sub

    <Fact>
    Sub MaintenanceValuesRoundTripAndDefaultWithoutAFile()
        ' The log file is never created before the first ReadCurrent, so that call must fall back
        ' to defaults.
        Dim log As String = Path.Combine(database, "maint_log.cfg")
        Maintenance_Hours_Properties.Vacuum = 7
        Maintenance_Hours_Properties.HealthVacuum = 3

        ' Vacuum and HealthVacuum were preset to 7 and 3, so the asserts below show the defaults
        ' (0 hours, 100 health, "Clear", next inspection one year after the last) replacing them.
        Maintenance_Hours_Properties.ReadCurrent(log)

        Assert.Equal(0.0F, Maintenance_Hours_Properties.Vacuum)
        Assert.Equal(100.0F, Maintenance_Hours_Properties.HealthVacuum)
        Assert.Equal("Clear", Maintenance_Hours_Properties.StatusVacuum)
        Assert.Equal(Maintenance_Hours_Properties.LastInspectionDate.AddYears(1), Maintenance_Hours_Properties.NextInspectionDate)

        Maintenance_Hours_Properties.Vacuum = 12.5F
        Maintenance_Hours_Properties.TotalHoursVacuum = 40
        Maintenance_Hours_Properties.StatusVacuum = "Failed"
        Maintenance_Hours_Properties.HealthVacuum = 55
        Maintenance_Hours_Properties.StatusGrounded = True
        Maintenance_Hours_Properties.Engine2 = 3.5F
        Maintenance_Hours_Properties.WriteCurrent(log)
        ' Every written field is cleared before the second read, so a passing assert can only come
        ' from the file.
        Maintenance_Hours_Properties.Vacuum = 0
        Maintenance_Hours_Properties.TotalHoursVacuum = 0
        Maintenance_Hours_Properties.StatusVacuum = Nothing
        Maintenance_Hours_Properties.HealthVacuum = 0
        Maintenance_Hours_Properties.StatusGrounded = False
        Maintenance_Hours_Properties.Engine2 = 0

        Maintenance_Hours_Properties.ReadCurrent(log)

        Assert.Equal(12.5F, Maintenance_Hours_Properties.Vacuum)
        Assert.Equal(40.0F, Maintenance_Hours_Properties.TotalHoursVacuum)
        Assert.Equal("Failed", Maintenance_Hours_Properties.StatusVacuum)
        Assert.Equal(55.0F, Maintenance_Hours_Properties.HealthVacuum)
        Assert.True(Maintenance_Hours_Properties.StatusGrounded)
        Assert.Equal(3.5F, Maintenance_Hours_Properties.Engine2)
    End Sub
End Class
