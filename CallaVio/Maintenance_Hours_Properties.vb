' Holds one aircraft maintenance record in Shared fields and moves it to and from an INI file
' through the DraroFen_INIFile helpers. ReadCurrent runs five section readers: current hours,
' total hours, status, health and inspection. Each reader either parses its own keys from the file
' or, when the file is absent, fills its fields with fixed defaults. WriteCurrent runs the
' matching five writers, which render every field as key=value text into fixed slots of the Shared
' 90-element maintArray, and then passes that array to WriteIni in one call. Callers view or
' change the record through the Shared properties between a read and a write, and the whole
' process sees a single record.
Imports Microsoft.VisualBasic
Imports System

''' <summary>
''' Every field, property and method here is Shared, so an instance would carry no state of its own
''' and one read or write cycle covers the whole class.
''' </summary>
Public Class Maintenance_Hours_Properties
    'This Class Reads and Writes all maintenance-related data

    Shared mAirframe As Single    ' total flight hours on airframe
    ''' <summary>
    ''' Together with mAirframe above, mEngine1 through mBrakes form the Current Hours group of 20
    ''' values. Each maps one-to-one to a key of the Current Hours section and to maintArray slots 1
    ''' to 20.
    ''' </summary>
    Shared mEngine1 As Single
    Shared mEngine2 As Single
    Shared mEngine3 As Single
    Shared mEngine4 As Single
    Shared mNavLights As Single
    Shared mLandingLights As Single
    Shared mTaxiLights As Single
    Shared mBeacon As Single
    Shared mStrobe As Single
    Shared mElectronics As Single
    Shared mNavEquipment As Single
    Shared mRadios As Single
    Shared mLandingGear As Single
    Shared mTyres As Single
    Shared mPitot As Single
    Shared mStaticVents As Single
    Shared mVacuum As Single
    Shared mHydraulics As Single
    Shared mBrakes As Single

    ''' <summary>
    ''' mTotalHours has no counterpart among the current-hours fields. So the Total Hours section
    ''' holds 21 keys against 20 in Current Hours, which is why WriteTotalHours needs slots 22 to
    ''' 42.
    ''' </summary>
    Shared mTotalHours As Single
    Shared mTotalHoursAirframe As Single    ' total flight hours on airframe
    Shared mTotalHoursEngine1 As Single
    Shared mTotalHoursEngine2 As Single
    Shared mTotalHoursEngine3 As Single
    Shared mTotalHoursEngine4 As Single
    Shared mTotalHoursNavLights As Single
    Shared mTotalHoursLandingLights As Single
    Shared mTotalHoursTaxiLights As Single
    Shared mTotalHoursBeacon As Single
    Shared mTotalHoursStrobe As Single
    Shared mTotalHoursElectronics As Single
    Shared mTotalHoursNavEquipment As Single
    Shared mTotalHoursRadios As Single
    Shared mTotalHoursLandingGear As Single
    Shared mTotalHoursTyres As Single
    Shared mTotalHoursPitot As Single
    Shared mTotalHoursStaticVents As Single
    Shared mTotalHoursVacuum As Single
    Shared mTotalHoursHydraulics As Single
    Shared mTotalHoursBrakes As Single

    ''' <summary>
    ''' The only Boolean in the record. It is written as True or False text by Boolean.ToString and
    ''' read back with CBool. It defaults to False both when the file is missing and when its key is
    ''' absent.
    ''' </summary>
    Shared bStatusGrounded As Boolean
    ''' <summary>
    ''' The Status fields are free text with no validation. The only value this class supplies
    ''' itself is "Clear", used by ReadStatus when the file is missing.
    ''' </summary>
    Shared mStatusAirframe As String
    Shared mStatusEngine1 As String
    Shared mStatusEngine2 As String
    Shared mStatusEngine3 As String
    Shared mStatusEngine4 As String
    Shared mStatusNavLights As String
    Shared mStatusLandingLights As String
    Shared mStatusTaxiLights As String
    Shared mStatusBeacon As String
    Shared mStatusStrobe As String
    Shared mStatusElectronics As String
    Shared mStatusNavEquipment As String
    Shared mStatusRadios As String
    Shared mStatusLandingGear As String
    Shared mStatusTyres As String
    Shared mStatusPitot As String
    Shared mStatusStaticVents As String
    Shared mStatusVacuum As String
    Shared mStatusHydraulics As String
    Shared mStatusBrakes As String

    ''' <summary>
    ''' The two dates and the running cost make up the Inspection section. When the file or that
    ''' section is missing, the last date becomes the current moment and the next date falls one
    ''' year later.
    ''' </summary>
    Shared mLastInspectionDate As DateTime
    Shared mNextInspectionDate As DateTime
    Shared mCostToDate As Single

    ''' <summary>
    ''' Health fields default to 100 when no file exists. Nothing in this class clamps them, so any
    ''' Single a caller stores is written back unchanged.
    ''' </summary>
    Shared mHealthAirframe As Single
    Shared mHealthEngine1 As Single
    Shared mHealthEngine2 As Single
    Shared mHealthEngine3 As Single
    Shared mHealthEngine4 As Single
    Shared mHealthNavLights As Single
    Shared mHealthLandingLights As Single
    Shared mHealthTaxiLights As Single
    Shared mHealthBeacon As Single
    Shared mHealthStrobe As Single
    Shared mHealthElectronics As Single
    Shared mHealthNavEquipment As Single
    Shared mHealthRadios As Single
    Shared mHealthLandingGear As Single
    Shared mHealthTyres As Single
    Shared mHealthPitot As Single
    Shared mHealthStaticVents As Single
    Shared mHealthVacuum As Single
    Shared mHealthHydraulics As Single
    Shared mHealthBrakes As Single

    ''' <summary>
    ''' The bound 89 gives 90 slots, indices 0 to 89. Current Hours takes 21 (header plus 20 keys),
    ''' Total Hours 22, Status 22, Health 21 and Inspection 4, and 21+22+22+21+4 = 90. Adding a key
    ''' means raising the bound and shifting every later index. Being Shared, the array keeps its
    ''' contents between calls to WriteCurrent.
    ''' </summary>
    Shared maintArray(89) As String

    ''' <summary>
    ''' Loads the whole record by running the five section readers in turn. Each reader makes its
    ''' own File.Exists test and touches only its own fields, so their order does not change the
    ''' result. Nothing is returned; the values are visible only through the Shared properties.
    ''' </summary>
    Public Shared Sub ReadCurrent(ByVal filename As String)
        ReadCurrentHours(filename)
        ReadTotalHours(filename)
        ReadStatus(filename)
        ReadHealth(filename)
        ReadInspection(filename)
    End Sub

    ''' <summary>
    ''' Fetches each key of the Current Hours section with ReadIni and converts it with CSng, with
    ''' no guard per key. A value CSng cannot parse raises InvalidCastException, which leaves the
    ''' fields assigned so far updated and skips the rest, including the later readers in
    ''' ReadCurrent.
    ''' </summary>
    Private Shared Sub ReadCurrentHours(ByVal filename As String)
        If System.IO.File.Exists(filename) Then
            ' CSng parses with the current culture, matching how WriteCurrentHours renders the
            ' Single by concatenation. So 12.5 saved under a comma-decimal culture appears as 12,5
            ' and reads back correctly only under a culture with the same separator.
            Airframe = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Airframe", False))
            Engine1 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Engine1", False))
            Engine2 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Engine2", False))
            Engine3 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Engine3", False))
            Engine4 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Engine4", False))
            NavLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "NavLights", False))
            LandingLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "LandingLights", False))
            TaxiLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "TaxiLights", False))
            Beacon = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Beacon", False))
            Strobe = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Strobe", False))
            Electronics = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Electronics", False))
            NavEquipment = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "NavEquipment", False))
            Radios = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Radios", False))
            LandingGear = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "LandingGear", False))
            Tyres = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Tyres", False))
            Pitot = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Pitot", False))
            StaticVents = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "StaticVents", False))
            Vacuum = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Vacuum", False))
            Hydraulics = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Hydraulics", False))
            Brakes = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Current Hours", "Brakes", False))
        Else
            ' With no file, every current-hours counter is set to 0 rather than keeping what was
            ' loaded earlier, so ReadCurrent on a missing path resets these values.
            Airframe = 0
            Engine1 = 0
            Engine2 = 0
            Engine3 = 0
            Engine4 = 0
            NavLights = 0
            LandingLights = 0
            TaxiLights = 0
            Beacon = 0
            Strobe = 0
            Electronics = 0
            NavEquipment = 0
            Radios = 0
            LandingGear = 0
            Tyres = 0
            Pitot = 0
            StaticVents = 0
            Vacuum = 0
            Hydraulics = 0
            Brakes = 0
        End If
    End Sub

    ''' <summary>
    ''' Follows the pattern of ReadCurrentHours but reads the Total Hours section, whose keys carry
    ''' the TotalHours prefix. The overall TotalHours key is read first.
    ''' </summary>
    Private Shared Sub ReadTotalHours(ByVal filename As String)
        If System.IO.File.Exists(filename) Then
            ' Each key name here must match the text before the equals sign in WriteTotalHours;
            ' for example, slot 22 writes TotalHours=, which is the key read on this line.
            TotalHours = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHours", False))
            TotalHoursAirframe = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursAirframe", False))
            TotalHoursEngine1 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursEngine1", False))
            TotalHoursEngine2 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursEngine2", False))
            TotalHoursEngine3 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursEngine3", False))
            TotalHoursEngine4 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursEngine4", False))
            TotalHoursNavLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursNavLights", False))
            TotalHoursLandingLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursLandingLights", False))
            TotalHoursTaxiLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursTaxiLights", False))
            TotalHoursBeacon = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursBeacon", False))
            TotalHoursStrobe = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursStrobe", False))
            TotalHoursElectronics = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursElectronics", False))
            TotalHoursNavEquipment = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursNavEquipment", False))
            TotalHoursRadios = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursRadios", False))
            TotalHoursLandingGear = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursLandingGear", False))
            TotalHoursTyres = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursTyres", False))
            TotalHoursPitot = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursPitot", False))
            TotalHoursStaticVents = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursStaticVents", False))
            TotalHoursVacuum = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursVacuum", False))
            TotalHoursHydraulics = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursHydraulics", False))
            TotalHoursBrakes = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Total Hours", "TotalHoursBrakes", False))
        Else
            ' A missing file zeroes the overall total as well as every component total.
            TotalHours = 0
            TotalHoursAirframe = 0
            TotalHoursEngine1 = 0
            TotalHoursEngine2 = 0
            TotalHoursEngine3 = 0
            TotalHoursEngine4 = 0
            TotalHoursNavLights = 0
            TotalHoursLandingLights = 0
            TotalHoursTaxiLights = 0
            TotalHoursBeacon = 0
            TotalHoursStrobe = 0
            TotalHoursElectronics = 0
            TotalHoursNavEquipment = 0
            TotalHoursRadios = 0
            TotalHoursLandingGear = 0
            TotalHoursTyres = 0
            TotalHoursPitot = 0
            TotalHoursStaticVents = 0
            TotalHoursVacuum = 0
            TotalHoursHydraulics = 0
            TotalHoursBrakes = 0

        End If
    End Sub

    ''' <summary>
    ''' Only StatusGrounded is guarded against a missing key. When the file exists, the component
    ''' statuses are stored exactly as ReadIni returns them, so an absent key does not fall back to
    ''' "Clear".
    ''' </summary>
    Private Shared Sub ReadStatus(ByVal filename As String)
        If System.IO.File.Exists(filename) Then
            ' ReadIni is called twice for this key, once to test for Nothing and once to convert,
            ' so the file is consulted two times for one value. The test keeps a missing key out
            ' of CBool and turns it into False; CBool accepts the True or False text that
            ' WriteStatus writes.
            If DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusGrounded", False) IsNot Nothing Then
                StatusGrounded = CBool(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusGrounded", False))

            Else
                StatusGrounded = False
            End If
            ' No conversion is applied here, so status values stay strings and any text found in
            ' the file is accepted as it stands.
            StatusAirframe = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusAirframe", False)
            StatusEngine1 = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusEngine1", False)
            StatusEngine2 = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusEngine2", False)
            StatusEngine3 = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusEngine3", False)
            StatusEngine4 = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusEngine4", False)
            StatusNavLights = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusNavLights", False)
            StatusLandingLights = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusLandingLights", False)
            StatusTaxiLights = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusTaxiLights", False)
            StatusBeacon = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusBeacon", False)
            StatusStrobe = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusStrobe", False)
            StatusElectronics = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusElectronics", False)
            StatusNavEquipment = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusNavEquipment", False)
            StatusRadios = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusRadios", False)
            StatusLandingGear = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusLandingGear", False)
            StatusTyres = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusTyres", False)
            StatusPitot = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusPitot", False)
            StatusStaticVents = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusStaticVents", False)
            StatusVacuum = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusVacuum", False)
            StatusHydraulics = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusHydraulics", False)
            StatusBrakes = DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Status", "StatusBrakes", False)
        Else
            ' With a missing file, the aircraft is not grounded and every component is marked
            ' Clear.
            StatusGrounded = False
            StatusAirframe = "Clear"
            StatusEngine1 = "Clear"
            StatusEngine2 = "Clear"
            StatusEngine3 = "Clear"
            StatusEngine4 = "Clear"
            StatusNavLights = "Clear"
            StatusLandingLights = "Clear"
            StatusTaxiLights = "Clear"
            StatusBeacon = "Clear"
            StatusStrobe = "Clear"
            StatusElectronics = "Clear"
            StatusNavEquipment = "Clear"
            StatusRadios = "Clear"
            StatusLandingGear = "Clear"
            StatusTyres = "Clear"
            StatusPitot = "Clear"
            StatusStaticVents = "Clear"
            StatusVacuum = "Clear"
            StatusHydraulics = "Clear"
            StatusBrakes = "Clear"
        End If
    End Sub

    ''' <summary>
    ''' Reads the Health section with the same unguarded CSng conversion as the hour readers. The
    ''' only difference is the default for a missing file, which is 100 per component instead of 0.
    ''' </summary>
    Private Shared Sub ReadHealth(ByVal filename As String)
        If System.IO.File.Exists(filename) Then
            HealthAirframe = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthAirframe", False))
            HealthEngine1 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthEngine1", False))
            HealthEngine2 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthEngine2", False))
            HealthEngine3 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthEngine3", False))
            HealthEngine4 = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthEngine4", False))
            HealthNavLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthNavLights", False))
            HealthLandingLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthLandingLights", False))
            HealthTaxiLights = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthTaxiLights", False))
            HealthBeacon = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthBeacon", False))
            HealthStrobe = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthStrobe", False))
            HealthElectronics = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthElectronics", False))
            HealthNavEquipment = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthNavEquipment", False))
            HealthRadios = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthRadios", False))
            HealthLandingGear = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthLandingGear", False))
            HealthTyres = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthTyres", False))
            HealthPitot = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthPitot", False))
            HealthStaticVents = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthStaticVents", False))
            HealthVacuum = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthVacuum", False))
            HealthHydraulics = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthHydraulics", False))
            HealthBrakes = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Health", "HealthBrakes", False))
        Else
            ' 100 is the starting health for a record created without a file, against 0 for the
            ' hour counters.
            HealthAirframe = 100
            HealthEngine1 = 100
            HealthEngine2 = 100
            HealthEngine3 = 100
            HealthEngine4 = 100
            HealthNavLights = 100
            HealthLandingLights = 100
            HealthTaxiLights = 100
            HealthBeacon = 100
            HealthStrobe = 100
            HealthElectronics = 100
            HealthNavEquipment = 100
            HealthRadios = 100
            HealthLandingGear = 100
            HealthTyres = 100
            HealthPitot = 100
            HealthStaticVents = 100
            HealthVacuum = 100
            HealthHydraulics = 100
            HealthBrakes = 100
        End If
    End Sub

    ''' <summary>
    ''' Besides the file test, this reader checks with SearchIniForSectionName that an Inspection
    ''' section exists. A file holding the other sections but not this one therefore still loads,
    ''' falling back to the same defaults as a missing file.
    ''' </summary>
    Private Shared Sub ReadInspection(ByVal filename As String)
        If System.IO.File.Exists(filename) Then
            If DraroFenUtil.DraroFen_INIFile.SearchIniForSectionName(filename, "Inspection") IsNot Nothing Then
                ' CDate parses the text that WriteInspection produced by concatenating a DateTime
                ' in the current culture's format. A file read under a culture with a different
                ' date order can give a different date or raise InvalidCastException. Next is read
                ' before Last, but the two reads are independent.
                NextInspectionDate = CDate(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Inspection", "NextInspectionDate", False))
                LastInspectionDate = CDate(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Inspection", "LastInspectionDate", False))
                CostToDate = CSng(DraroFenUtil.DraroFen_INIFile.ReadIni(filename, "Inspection", "CostToDate", False))
            Else
                ' The last inspection becomes the current local date and time. AddYears(1) puts
                ' the next one a year later at the same time of day, and a leap-day start is
                ' clamped to the end of February.
                LastInspectionDate = Now
                NextInspectionDate = LastInspectionDate.AddYears(1)
                CostToDate = 0
            End If
        Else
            ' Same defaults as the missing-section branch. They are repeated here because the
            ' section search can only run once the file is known to exist.
            LastInspectionDate = Now
            NextInspectionDate = LastInspectionDate.AddYears(1)
            CostToDate = 0
        End If
    End Sub
    ''' <summary>
    ''' Serialises the whole record. The five writers fill disjoint ranges of maintArray (0 to 20,
    ''' 21 to 42, 43 to 64, 65 to 85 and 86 to 89), and then WriteIni receives the full array in one
    ''' call. All five must run first, because any range not refreshed would still hold text from an
    ''' earlier write, or Nothing on the first one.
    ''' </summary>
    Public Shared Sub WriteCurrent(ByVal filename As String)
        WriteCurrentHours()
        WriteTotalHours()
        WriteStatus()
        WriteHealth()
        WriteInspection()
        ' WriteIni gets the array with the section headers already in bracket form, so the slot
        ' order is the layout written: each header is directly followed by its own keys.
        DraroFenUtil.DraroFen_INIFile.WriteIni(filename, maintArray)
    End Sub

    ''' <summary>
    ''' Slot 0 holds the bracketed header, whose text must equal the "Current Hours" section name
    ''' that ReadCurrentHours passes to ReadIni. The method is Public, but its output reaches disk
    ''' only through WriteCurrent, which rebuilds every range anyway.
    ''' </summary>
    Public Shared Sub WriteCurrentHours()
        maintArray(0) = "[Current Hours]"
        ' The & operator turns each Single into text using the current culture; for example, 0
        ' becomes 0 and 12.5 becomes 12.5 under a dot-decimal culture.
        maintArray(1) = "Airframe=" & Airframe
        maintArray(2) = "Engine1=" & Engine1
        maintArray(3) = "Engine2=" & Engine2
        maintArray(4) = "Engine3=" & Engine3
        maintArray(5) = "Engine4=" & Engine4
        maintArray(6) = "NavLights=" & NavLights
        maintArray(7) = "LandingLights=" & LandingLights
        maintArray(8) = "TaxiLights=" & TaxiLights
        maintArray(9) = "Beacon=" & Beacon
        maintArray(10) = "Strobe=" & Strobe
        maintArray(11) = "Electronics=" & Electronics
        maintArray(12) = "NavEquipment=" & NavEquipment
        maintArray(13) = "Radios=" & Radios
        maintArray(14) = "LandingGear=" & LandingGear
        maintArray(15) = "Tyres=" & Tyres
        maintArray(16) = "Pitot=" & Pitot
        maintArray(17) = "StaticVents=" & StaticVents
        maintArray(18) = "Vacuum=" & Vacuum
        maintArray(19) = "Hydraulics=" & Hydraulics
        maintArray(20) = "Brakes=" & Brakes
    End Sub

    ''' <summary>
    ''' Fills slots 21 to 42: the header first, the overall TotalHours at slot 22, then one entry
    ''' per component in the same order as the Current Hours group.
    ''' </summary>
    Public Shared Sub WriteTotalHours()
        maintArray(21) = "[Total Hours]"
        maintArray(22) = "TotalHours=" & TotalHours
        maintArray(23) = "TotalHoursAirframe=" & TotalHoursAirframe
        maintArray(24) = "TotalHoursEngine1=" & TotalHoursEngine1
        maintArray(25) = "TotalHoursEngine2=" & TotalHoursEngine2
        maintArray(26) = "TotalHoursEngine3=" & TotalHoursEngine3
        maintArray(27) = "TotalHoursEngine4=" & TotalHoursEngine4
        maintArray(28) = "TotalHoursNavLights=" & TotalHoursNavLights
        maintArray(29) = "TotalHoursLandingLights=" & TotalHoursLandingLights
        maintArray(30) = "TotalHoursTaxiLights=" & TotalHoursTaxiLights
        maintArray(31) = "TotalHoursBeacon=" & TotalHoursBeacon
        maintArray(32) = "TotalHoursStrobe=" & TotalHoursStrobe
        maintArray(33) = "TotalHoursElectronics=" & TotalHoursElectronics
        maintArray(34) = "TotalHoursNavEquipment=" & TotalHoursNavEquipment
        maintArray(35) = "TotalHoursRadios=" & TotalHoursRadios
        maintArray(36) = "TotalHoursLandingGear=" & TotalHoursLandingGear
        maintArray(37) = "TotalHoursTyres=" & TotalHoursTyres
        maintArray(38) = "TotalHoursPitot=" & TotalHoursPitot
        maintArray(39) = "TotalHoursStaticVents=" & TotalHoursStaticVents
        maintArray(40) = "TotalHoursVacuum=" & TotalHoursVacuum
        maintArray(41) = "TotalHoursHydraulics=" & TotalHoursHydraulics
        maintArray(42) = "TotalHoursBrakes=" & TotalHoursBrakes
    End Sub

    ''' <summary>
    ''' Fills slots 43 to 64. StatusGrounded.ToString yields True or False, the form CBool in
    ''' ReadStatus accepts. A status that is Nothing concatenates as empty text, giving a line such
    ''' as StatusBeacon= with no value.
    ''' </summary>
    Public Shared Sub WriteStatus()
        maintArray(43) = "[Status]"
        maintArray(44) = "StatusGrounded=" & StatusGrounded.ToString
        maintArray(45) = "StatusAirframe=" & StatusAirframe
        maintArray(46) = "StatusEngine1=" & StatusEngine1
        maintArray(47) = "StatusEngine2=" & StatusEngine2
        maintArray(48) = "StatusEngine3=" & StatusEngine3
        maintArray(49) = "StatusEngine4=" & StatusEngine4
        maintArray(50) = "StatusNavLights=" & StatusNavLights
        maintArray(51) = "StatusLandingLights=" & StatusLandingLights
        maintArray(52) = "StatusTaxiLights=" & StatusTaxiLights
        maintArray(53) = "StatusBeacon=" & StatusBeacon
        maintArray(54) = "StatusStrobe=" & StatusStrobe
        maintArray(55) = "StatusElectronics=" & StatusElectronics
        maintArray(56) = "StatusNavEquipment=" & StatusNavEquipment
        maintArray(57) = "StatusRadios=" & StatusRadios
        maintArray(58) = "StatusLandingGear=" & StatusLandingGear
        maintArray(59) = "StatusTyres=" & StatusTyres
        maintArray(60) = "StatusPitot=" & StatusPitot
        maintArray(61) = "StatusStaticVents=" & StatusStaticVents
        maintArray(62) = "StatusVacuum=" & StatusVacuum
        maintArray(63) = "StatusHydraulics=" & StatusHydraulics
        maintArray(64) = "StatusBrakes=" & StatusBrakes
    End Sub

    ''' <summary>
    ''' Fills slots 65 to 85 in the same component order as the hour sections. Values are written as
    ''' stored, with no rounding or range check.
    ''' </summary>
    Public Shared Sub WriteHealth()
        maintArray(65) = "[Health]"
        maintArray(66) = "HealthAirframe=" & HealthAirframe
        maintArray(67) = "HealthEngine1=" & HealthEngine1
        maintArray(68) = "HealthEngine2=" & HealthEngine2
        maintArray(69) = "HealthEngine3=" & HealthEngine3
        maintArray(70) = "HealthEngine4=" & HealthEngine4
        maintArray(71) = "HealthNavLights=" & HealthNavLights
        maintArray(72) = "HealthLandingLights=" & HealthLandingLights
        maintArray(73) = "HealthTaxiLights=" & HealthTaxiLights
        maintArray(74) = "HealthBeacon=" & HealthBeacon
        maintArray(75) = "HealthStrobe=" & HealthStrobe
        maintArray(76) = "HealthElectronics=" & HealthElectronics
        maintArray(77) = "HealthNavEquipment=" & HealthNavEquipment
        maintArray(78) = "HealthRadios=" & HealthRadios
        maintArray(79) = "HealthLandingGear=" & HealthLandingGear
        maintArray(80) = "HealthTyres=" & HealthTyres
        maintArray(81) = "HealthPitot=" & HealthPitot
        maintArray(82) = "HealthStaticVents=" & HealthStaticVents
        maintArray(83) = "HealthVacuum=" & HealthVacuum
        maintArray(84) = "HealthHydraulics=" & HealthHydraulics
        maintArray(85) = "HealthBrakes=" & HealthBrakes
    End Sub

    ''' <summary>
    ''' Fills the last four slots, 86 to 89, which reach the array's upper bound, so another key
    ''' here requires enlarging maintArray first. The dates are concatenated, so Visual Basic's
    ''' date-to-string conversion in the current culture sets their format.
    ''' </summary>
    Public Shared Sub WriteInspection()
        maintArray(86) = "[Inspection]"
        maintArray(87) = "LastInspectionDate=" & LastInspectionDate
        maintArray(88) = "NextInspectionDate=" & NextInspectionDate
        maintArray(89) = "CostToDate=" & CostToDate
    End Sub

    ' *****************************************************************************************************************
    'These are the public access functions to all of the variables above
    ' *****************************************************************************************************************

    Public Shared Property Airframe() As Single
        Get
            ' A plain pass-through to the Shared field, like every property below, with no
            ' validation. ReadCurrentHours assigns through this setter and WriteCurrentHours reads
            ' through the getter, so any logic added to either accessor also runs during file
            ' reads and writes.
            Return mAirframe
        End Get

        Set(ByVal Value As Single)
            mAirframe = Value
        End Set
    End Property

    ''' <summary>
    ''' All four engine values are read and written on every cycle. Nothing in this class ties their
    ''' number to an aircraft, so an unused engine keeps whatever was loaded, or 0 after a missing
    ''' file.
    ''' </summary>
    Public Shared Property Engine1() As Single
        Get
            Return mEngine1
        End Get

        Set(ByVal Value As Single)
            mEngine1 = Value
        End Set
    End Property

    Public Shared Property Engine2() As Single
        Get
            Return mEngine2
        End Get

        Set(ByVal Value As Single)
            mEngine2 = Value
        End Set
    End Property

    Public Shared Property Engine3() As Single
        Get
            Return mEngine3
        End Get

        Set(ByVal Value As Single)
            mEngine3 = Value
        End Set
    End Property

    Public Shared Property Engine4() As Single
        Get
            Return mEngine4
        End Get

        Set(ByVal Value As Single)
            mEngine4 = Value
        End Set
    End Property

    Public Shared Property NavLights() As Single
        Get
            Return mNavLights
        End Get

        Set(ByVal Value As Single)
            mNavLights = Value
        End Set
    End Property

    Public Shared Property LandingLights() As Single
        Get
            Return mLandingLights
        End Get

        Set(ByVal Value As Single)
            mLandingLights = Value
        End Set
    End Property

    Public Shared Property TaxiLights() As Single
        Get
            Return mTaxiLights
        End Get

        Set(ByVal Value As Single)
            mTaxiLights = Value
        End Set
    End Property

    Public Shared Property Beacon() As Single
        Get
            Return mBeacon
        End Get

        Set(ByVal Value As Single)
            mBeacon = Value
        End Set
    End Property

    Public Shared Property Strobe() As Single
        Get
            Return mStrobe
        End Get

        Set(ByVal Value As Single)
            mStrobe = Value
        End Set
    End Property

    Public Shared Property Electronics() As Single
        Get
            Return mElectronics
        End Get

        Set(ByVal Value As Single)
            mElectronics = Value
        End Set
    End Property

    Public Shared Property NavEquipment() As Single
        Get
            Return mNavEquipment
        End Get

        Set(ByVal Value As Single)
            mNavEquipment = Value
        End Set
    End Property

    ''' <summary>
    ''' Radios is written at slot 13, which counts the Current Hours header at slot 0 and the twelve
    ''' keys before it.
    ''' </summary>
    Public Shared Property Radios() As Single
        Get
            Return mRadios
        End Get

        Set(ByVal Value As Single)
            mRadios = Value
        End Set
    End Property

    Public Shared Property LandingGear() As Single
        Get
            Return mLandingGear
        End Get

        Set(ByVal Value As Single)
            mLandingGear = Value
        End Set
    End Property

    Public Shared Property Tyres() As Single
        Get
            Return mTyres
        End Get

        Set(ByVal Value As Single)
            mTyres = Value
        End Set
    End Property

    Public Shared Property Pitot() As Single
        Get
            Return mPitot
        End Get

        Set(ByVal Value As Single)
            mPitot = Value
        End Set
    End Property

    Public Shared Property StaticVents() As Single
        Get
            Return mStaticVents
        End Get

        Set(ByVal Value As Single)
            mStaticVents = Value
        End Set
    End Property

    Public Shared Property Vacuum() As Single
        Get
            Return mVacuum
        End Get

        Set(ByVal Value As Single)
            mVacuum = Value
        End Set
    End Property

    Public Shared Property Hydraulics() As Single
        Get
            Return mHydraulics
        End Get

        Set(ByVal Value As Single)
            mHydraulics = Value
        End Set
    End Property

    ''' <summary>
    ''' Brakes is the last Current Hours key, written at slot 20 just before the Total Hours header
    ''' at slot 21.
    ''' </summary>
    Public Shared Property Brakes() As Single
        Get
            Return mBrakes
        End Get

        Set(ByVal Value As Single)
            mBrakes = Value
        End Set
    End Property

    ''' <summary>
    ''' The overall total is stored on its own. No code in this class derives it from the component
    ''' totals or from the current hours.
    ''' </summary>
    Public Shared Property TotalHours() As Single
        Get
            Return mTotalHours
        End Get

        Set(ByVal Value As Single)
            mTotalHours = Value
        End Set
    End Property

    ''' <summary>
    ''' TotalHoursAirframe takes slot 23, after the header at 21 and the overall TotalHours at 22.
    ''' </summary>
    Public Shared Property TotalHoursAirframe() As Single
        Get
            Return mTotalHoursAirframe
        End Get

        Set(ByVal Value As Single)
            mTotalHoursAirframe = Value
        End Set
    End Property

    Public Shared Property TotalHoursEngine1() As Single
        Get
            Return mTotalHoursEngine1
        End Get

        Set(ByVal Value As Single)
            mTotalHoursEngine1 = Value
        End Set
    End Property

    Public Shared Property TotalHoursEngine2() As Single
        Get
            Return mTotalHoursEngine2
        End Get

        Set(ByVal Value As Single)
            mTotalHoursEngine2 = Value
        End Set
    End Property

    Public Shared Property TotalHoursEngine3() As Single
        Get
            Return mTotalHoursEngine3
        End Get

        Set(ByVal Value As Single)
            mTotalHoursEngine3 = Value
        End Set
    End Property

    Public Shared Property TotalHoursEngine4() As Single
        Get
            Return mTotalHoursEngine4
        End Get

        Set(ByVal Value As Single)
            mTotalHoursEngine4 = Value
        End Set
    End Property

    Public Shared Property TotalHoursNavLights() As Single
        Get
            Return mTotalHoursNavLights
        End Get

        Set(ByVal Value As Single)
            mTotalHoursNavLights = Value
        End Set
    End Property

    Public Shared Property TotalHoursLandingLights() As Single
        Get
            Return mTotalHoursLandingLights
        End Get

        Set(ByVal Value As Single)
            mTotalHoursLandingLights = Value
        End Set
    End Property

    Public Shared Property TotalHoursTaxiLights() As Single
        Get
            Return mTotalHoursTaxiLights
        End Get

        Set(ByVal Value As Single)
            mTotalHoursTaxiLights = Value
        End Set
    End Property

    Public Shared Property TotalHoursBeacon() As Single
        Get
            Return mTotalHoursBeacon
        End Get

        Set(ByVal Value As Single)
            mTotalHoursBeacon = Value
        End Set
    End Property

    Public Shared Property TotalHoursStrobe() As Single
        Get
            Return mTotalHoursStrobe
        End Get

        Set(ByVal Value As Single)
            mTotalHoursStrobe = Value
        End Set
    End Property

    Public Shared Property TotalHoursElectronics() As Single
        Get
            Return mTotalHoursElectronics
        End Get

        Set(ByVal Value As Single)
            mTotalHoursElectronics = Value
        End Set
    End Property

    Public Shared Property TotalHoursNavEquipment() As Single
        Get
            Return mTotalHoursNavEquipment
        End Get

        Set(ByVal Value As Single)
            mTotalHoursNavEquipment = Value
        End Set
    End Property

    Public Shared Property TotalHoursRadios() As Single
        Get
            Return mTotalHoursRadios
        End Get

        Set(ByVal Value As Single)
            mTotalHoursRadios = Value
        End Set
    End Property

    Public Shared Property TotalHoursLandingGear() As Single
        Get
            Return mTotalHoursLandingGear
        End Get

        Set(ByVal Value As Single)
            mTotalHoursLandingGear = Value
        End Set
    End Property

    Public Shared Property TotalHoursTyres() As Single
        Get
            Return mTotalHoursTyres
        End Get

        Set(ByVal Value As Single)
            mTotalHoursTyres = Value
        End Set
    End Property

    Public Shared Property TotalHoursPitot() As Single
        Get
            Return mTotalHoursPitot
        End Get

        Set(ByVal Value As Single)
            mTotalHoursPitot = Value
        End Set
    End Property

    Public Shared Property TotalHoursStaticVents() As Single
        Get
            Return mTotalHoursStaticVents
        End Get

        Set(ByVal Value As Single)
            mTotalHoursStaticVents = Value
        End Set
    End Property

    Public Shared Property TotalHoursVacuum() As Single
        Get
            Return mTotalHoursVacuum
        End Get

        Set(ByVal Value As Single)
            mTotalHoursVacuum = Value
        End Set
    End Property

    Public Shared Property TotalHoursHydraulics() As Single
        Get
            Return mTotalHoursHydraulics
        End Get

        Set(ByVal Value As Single)
            mTotalHoursHydraulics = Value
        End Set
    End Property

    ''' <summary>
    ''' TotalHoursBrakes is the last Total Hours key, at slot 42, directly before the Status header
    ''' at slot 43.
    ''' </summary>
    Public Shared Property TotalHoursBrakes() As Single
        Get
            Return mTotalHoursBrakes
        End Get

        Set(ByVal Value As Single)
            mTotalHoursBrakes = Value
        End Set
    End Property

    ''' <summary>
    ''' Set either from the file or to False by ReadStatus. Nothing in this class links it to the
    ''' component Status strings or Health values, so the grounded flag is whatever the caller last
    ''' stored.
    ''' </summary>
    Public Shared Property StatusGrounded() As Boolean
        Get
            Return bStatusGrounded
        End Get

        Set(ByVal Value As Boolean)
            bStatusGrounded = Value
        End Set
    End Property

    ''' <summary>
    ''' The Status setters accept any string, and WriteStatus places it after its key unchanged.
    ''' Text containing a line break would therefore spread one value over more than one line of the
    ''' file.
    ''' </summary>
    Public Shared Property StatusAirframe() As String
        Get
            Return mStatusAirframe
        End Get

        Set(ByVal Value As String)
            mStatusAirframe = Value
        End Set
    End Property

    Public Shared Property StatusEngine1() As String
        Get
            Return mStatusEngine1
        End Get

        Set(ByVal Value As String)
            mStatusEngine1 = Value
        End Set
    End Property

    Public Shared Property StatusEngine2() As String
        Get
            Return mStatusEngine2
        End Get

        Set(ByVal Value As String)
            mStatusEngine2 = Value
        End Set
    End Property

    Public Shared Property StatusEngine3() As String
        Get
            Return mStatusEngine3
        End Get

        Set(ByVal Value As String)
            mStatusEngine3 = Value
        End Set
    End Property

    Public Shared Property StatusEngine4() As String
        Get
            Return mStatusEngine4
        End Get

        Set(ByVal Value As String)
            mStatusEngine4 = Value
        End Set
    End Property

    Public Shared Property StatusNavLights() As String
        Get
            Return mStatusNavLights
        End Get

        Set(ByVal Value As String)
            mStatusNavLights = Value
        End Set
    End Property

    Public Shared Property StatusLandingLights() As String
        Get
            Return mStatusLandingLights
        End Get

        Set(ByVal Value As String)
            mStatusLandingLights = Value
        End Set
    End Property

    Public Shared Property StatusTaxiLights() As String
        Get
            Return mStatusTaxiLights
        End Get

        Set(ByVal Value As String)
            mStatusTaxiLights = Value
        End Set
    End Property

    Public Shared Property StatusBeacon() As String
        Get
            Return mStatusBeacon
        End Get

        Set(ByVal Value As String)
            mStatusBeacon = Value
        End Set
    End Property

    Public Shared Property StatusStrobe() As String
        Get
            Return mStatusStrobe
        End Get

        Set(ByVal Value As String)
            mStatusStrobe = Value
        End Set
    End Property

    Public Shared Property StatusElectronics() As String
        Get
            Return mStatusElectronics
        End Get

        Set(ByVal Value As String)
            mStatusElectronics = Value
        End Set
    End Property

    Public Shared Property StatusNavEquipment() As String
        Get
            Return mStatusNavEquipment
        End Get

        Set(ByVal Value As String)
            mStatusNavEquipment = Value
        End Set
    End Property

    Public Shared Property StatusRadios() As String
        Get
            Return mStatusRadios
        End Get

        Set(ByVal Value As String)
            mStatusRadios = Value
        End Set
    End Property

    Public Shared Property StatusLandingGear() As String
        Get
            Return mStatusLandingGear
        End Get

        Set(ByVal Value As String)
            mStatusLandingGear = Value
        End Set
    End Property

    Public Shared Property StatusTyres() As String
        Get
            Return mStatusTyres
        End Get

        Set(ByVal Value As String)
            mStatusTyres = Value
        End Set
    End Property

    Public Shared Property StatusPitot() As String
        Get
            Return mStatusPitot
        End Get

        Set(ByVal Value As String)
            mStatusPitot = Value
        End Set
    End Property

    Public Shared Property StatusStaticVents() As String
        Get
            Return mStatusStaticVents
        End Get

        Set(ByVal Value As String)
            mStatusStaticVents = Value
        End Set
    End Property

    Public Shared Property StatusVacuum() As String
        Get
            Return mStatusVacuum
        End Get

        Set(ByVal Value As String)
            mStatusVacuum = Value
        End Set
    End Property

    Public Shared Property StatusHydraulics() As String
        Get
            Return mStatusHydraulics
        End Get

        Set(ByVal Value As String)
            mStatusHydraulics = Value
        End Set
    End Property

    ''' <summary>
    ''' StatusBrakes is the last Status key, at slot 64, directly before the Health header at slot
    ''' 65.
    ''' </summary>
    Public Shared Property StatusBrakes() As String
        Get
            Return mStatusBrakes
        End Get

        Set(ByVal Value As String)
            mStatusBrakes = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the full DateTime, including the time of day taken from Now in the defaults. Visual
    ''' Basic's date-to-string conversion in WriteInspection leaves the time out only when it is
    ''' exactly midnight.
    ''' </summary>
    Public Shared Property LastInspectionDate() As DateTime
        Get
            Return mLastInspectionDate
        End Get

        Set(ByVal Value As DateTime)
            mLastInspectionDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Not recalculated when LastInspectionDate changes; the one-year gap exists only in the
    ''' defaults set by ReadInspection.
    ''' </summary>
    Public Shared Property NextInspectionDate() As DateTime
        Get
            Return mNextInspectionDate
        End Get

        Set(ByVal Value As DateTime)
            mNextInspectionDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Written at slot 89 as the final line of the file. Single keeps about seven significant
    ''' digits, so 1234567.89 is written as 1234568.
    ''' </summary>
    Public Shared Property CostToDate() As Single
        Get
            Return mCostToDate
        End Get

        Set(ByVal Value As Single)
            mCostToDate = Value
        End Set
    End Property

    'Set maintenance Health - Percentage of max value

    Public Shared Property HealthAirframe() As Single
        Get
            ' The Health values lie in 0 to 100 only through the 100 default and the note above.
            ' The setter accepts anything, including negative numbers or values above 100.
            Return mHealthAirframe
        End Get

        Set(ByVal Value As Single)
            mHealthAirframe = Value
        End Set
    End Property

    ''' <summary>
    ''' HealthEngine1 is written at slot 67, two past the Health header at slot 65, because
    ''' HealthAirframe takes slot 66.
    ''' </summary>
    Public Shared Property HealthEngine1() As Single
        Get
            Return mHealthEngine1
        End Get

        Set(ByVal Value As Single)
            mHealthEngine1 = Value
        End Set
    End Property

    Public Shared Property HealthEngine2() As Single
        Get
            Return mHealthEngine2
        End Get

        Set(ByVal Value As Single)
            mHealthEngine2 = Value
        End Set
    End Property

    Public Shared Property HealthEngine3() As Single
        Get
            Return mHealthEngine3
        End Get

        Set(ByVal Value As Single)
            mHealthEngine3 = Value
        End Set
    End Property

    Public Shared Property HealthEngine4() As Single
        Get
            Return mHealthEngine4
        End Get

        Set(ByVal Value As Single)
            mHealthEngine4 = Value
        End Set
    End Property

    Public Shared Property HealthNavLights() As Single
        Get
            Return mHealthNavLights
        End Get

        Set(ByVal Value As Single)
            mHealthNavLights = Value
        End Set
    End Property

    Public Shared Property HealthLandingLights() As Single
        Get
            Return mHealthLandingLights
        End Get

        Set(ByVal Value As Single)
            mHealthLandingLights = Value
        End Set
    End Property

    Public Shared Property HealthTaxiLights() As Single
        Get
            Return mHealthTaxiLights
        End Get

        Set(ByVal Value As Single)
            mHealthTaxiLights = Value
        End Set
    End Property

    Public Shared Property HealthBeacon() As Single
        Get
            Return mHealthBeacon
        End Get

        Set(ByVal Value As Single)
            mHealthBeacon = Value
        End Set
    End Property

    Public Shared Property HealthStrobe() As Single
        Get
            Return mHealthStrobe
        End Get

        Set(ByVal Value As Single)
            mHealthStrobe = Value
        End Set
    End Property

    Public Shared Property HealthElectronics() As Single
        Get
            Return mHealthElectronics
        End Get

        Set(ByVal Value As Single)
            mHealthElectronics = Value
        End Set
    End Property

    ''' <summary>
    ''' HealthNavEquipment is written at slot 77, mirroring its position in the other component
    ''' groups.
    ''' </summary>
    Public Shared Property HealthNavEquipment() As Single
        Get
            Return mHealthNavEquipment
        End Get

        Set(ByVal Value As Single)
            mHealthNavEquipment = Value
        End Set
    End Property

    Public Shared Property HealthRadios() As Single
        Get
            Return mHealthRadios
        End Get

        Set(ByVal Value As Single)
            mHealthRadios = Value
        End Set
    End Property

    Public Shared Property HealthLandingGear() As Single
        Get
            Return mHealthLandingGear
        End Get

        Set(ByVal Value As Single)
            mHealthLandingGear = Value
        End Set
    End Property

    Public Shared Property HealthTyres() As Single
        Get
            Return mHealthTyres
        End Get

        Set(ByVal Value As Single)
            mHealthTyres = Value
        End Set
    End Property

    Public Shared Property HealthPitot() As Single
        Get
            Return mHealthPitot
        End Get

        Set(ByVal Value As Single)
            mHealthPitot = Value
        End Set
    End Property

    Public Shared Property HealthStaticVents() As Single
        Get
            Return mHealthStaticVents
        End Get

        Set(ByVal Value As Single)
            mHealthStaticVents = Value
        End Set
    End Property

    Public Shared Property HealthVacuum() As Single
        Get
            Return mHealthVacuum
        End Get

        Set(ByVal Value As Single)
            mHealthVacuum = Value
        End Set
    End Property

    Public Shared Property HealthHydraulics() As Single
        Get
            Return mHealthHydraulics
        End Get

        Set(ByVal Value As Single)
            mHealthHydraulics = Value
        End Set
    End Property

    ''' <summary>
    ''' HealthBrakes is the last Health key, at slot 85, directly before the Inspection header at
    ''' slot 86.
    ''' </summary>
    Public Shared Property HealthBrakes() As Single
        Get
            Return mHealthBrakes
        End Get

        Set(ByVal Value As Single)
            mHealthBrakes = Value
        End Set
    End Property

End Class
