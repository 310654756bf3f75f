''' <summary>
''' The common records Sim_Main fills from either library and raises, typed like the library
''' fields copied into them.
''' </summary>
Public Class Sim_Structs
    ''' <summary>
    ''' The general record, whose title, latitude and longitude Program's sendGeneralData handler
    ''' prints. Its position fields are Single, while Struct5 holds latitude and longitude as
    ''' Double. Near 51 degrees a Single steps in about 0.0000038 degrees, so this pair is coarser
    ''' than the Struct5 pair.
    ''' </summary>
    Public Structure Struct1
        Public title As String
        Public latitude As Single
        Public longitude As Single
        Public gForce As Single
        Public exitPctOpen As Integer
        Public electronics As Boolean
        Public avionics As Boolean
        Public numStations As Integer
        Public simPaused As Boolean
        Public jetwayOpen As Boolean
    End Structure

    ''' <summary>
    ''' The lights record holds one Boolean per light plus lightsStates, an Integer kept beside
    ''' them. Program's sendLightsData handler prints only lightsStates.
    ''' </summary>
    Public Structure Struct2
        Public strobeOn As Boolean
        Public panelOn As Boolean
        Public landingOn As Boolean
        Public taxiOn As Boolean
        Public beaconOn As Boolean
        Public navOn As Boolean
        Public logoOn As Boolean
        Public wingOn As Boolean
        Public recognitionOn As Boolean
        Public cabinOn As Boolean
        Public lightsStates As Integer
    End Structure

    ''' <summary>
    ''' The instrument record, from which Program's sendInstrumentData handler reads
    ''' airspeedIndicated. indicatedAltitude is the only Double here; the speeds and verticalSpeed
    ''' are Single.
    ''' </summary>
    Public Structure Struct3
        Public groundSpeed As Single
        Public airspeedTrue As Single
        Public airspeedIndicated As Single
        Public indicatedAltitude As Double
        Public verticalSpeed As Single
        Public stallWarning As Boolean
        Public overspeedWarning As Boolean
        Public simOnGround As Boolean
        Public ParkingBrake As Boolean
    End Structure

    ''' <summary>
    ''' In the engine record each per-engine value comes as four numbered fields rather than an
    ''' array, so code that handles engine n must pick the field by its name. Program's
    ''' sendEngineData handler prints numEngines.
    ''' </summary>
    Public Structure Struct4
        Public numEngines As Integer
        Public engineType As Integer
        Public engine1Running As Boolean
        Public engine2Running As Boolean
        Public engine3Running As Boolean
        Public engine4Running As Boolean
        Public hydraulic1pressure As Integer
        Public hydraulic2pressure As Integer
        Public hydraulic3pressure As Integer
        Public hydraulic4pressure As Integer
        Public engineThrottleLeverPosn1 As Integer
        Public engineThrottleLeverPosn2 As Integer
        Public engineThrottleLeverPosn3 As Integer
        Public engineThrottleLeverPosn4 As Integer
    End Structure

    ''' <summary>
    ''' The environment record, which Program's sendEnvironmentData handler reads for heading. Its
    ''' position is Double, unlike the Single pair in Struct1, and timeOfDay is an Integer beside
    ''' the Single attitude and wind fields.
    ''' </summary>
    Public Structure Struct5
        Public latitude As Double
        Public longitude As Double
        Public altitude As Double
        Public altitudeAboveGround As Double
        Public heading As Single
        Public pitch As Single
        Public bank As Single
        Public windSpeed As Single
        Public windDirection As Single
        Public magVar As Single
        Public timeOfDay As Integer
    End Structure

    ''' <summary>
    ''' The controls record, which Program's sendControlsData handler reads for flapsPosn.
    ''' brakePosition is a Long, wider than the Integer flap fields, and gearPosn is a Boolean.
    ''' </summary>
    Public Structure Struct6
        Public brakePosition As Long
        Public numFlapSettings As Integer
        Public flapsPosn As Integer
        Public aileronDeflection As Double
        Public rudderDeflection As Double
        Public elevatorDeflection As Double
        Public gearPosn As Boolean
        Public gearRetractable As Boolean
        Public flapsAvailable As Boolean
    End Structure

    ''' <summary>
    ''' The payload record holds 61 station weights, numbered 00 to 60, one Single each. It travels
    ''' both ways. Sim_Main raises it through sendPayloadData. In FSX mode, Program fills 00 and 01
    ''' with 170 and 3500 and passes it to UpdatePayloadData, leaving the other 59 at the default 0.
    ''' </summary>
    Public Structure Struct7
        Public payloadStationweight00 As Single
        Public payloadStationweight01 As Single
        Public payloadStationweight02 As Single
        Public payloadStationweight03 As Single
        Public payloadStationweight04 As Single
        Public payloadStationweight05 As Single
        Public payloadStationweight06 As Single
        Public payloadStationweight07 As Single
        Public payloadStationweight08 As Single
        Public payloadStationweight09 As Single
        Public payloadStationweight10 As Single
        Public payloadStationweight11 As Single
        Public payloadStationweight12 As Single
        Public payloadStationweight13 As Single
        Public payloadStationweight14 As Single
        Public payloadStationweight15 As Single
        Public payloadStationweight16 As Single
        Public payloadStationweight17 As Single
        Public payloadStationweight18 As Single
        Public payloadStationweight19 As Single
        Public payloadStationweight20 As Single
        Public payloadStationweight21 As Single
        Public payloadStationweight22 As Single
        Public payloadStationweight23 As Single
        Public payloadStationweight24 As Single
        Public payloadStationweight25 As Single
        Public payloadStationweight26 As Single
        Public payloadStationweight27 As Single
        Public payloadStationweight28 As Single
        Public payloadStationweight29 As Single
        Public payloadStationweight30 As Single
        Public payloadStationweight31 As Single
        Public payloadStationweight32 As Single
        Public payloadStationweight33 As Single
        Public payloadStationweight34 As Single
        Public payloadStationweight35 As Single
        Public payloadStationweight36 As Single
        Public payloadStationweight37 As Single
        Public payloadStationweight38 As Single
        Public payloadStationweight39 As Single
        Public payloadStationweight40 As Single
        Public payloadStationweight41 As Single
        Public payloadStationweight42 As Single
        Public payloadStationweight43 As Single
        Public payloadStationweight44 As Single
        Public payloadStationweight45 As Single
        Public payloadStationweight46 As Single
        Public payloadStationweight47 As Single
        Public payloadStationweight48 As Single
        Public payloadStationweight49 As Single
        Public payloadStationweight50 As Single
        Public payloadStationweight51 As Single
        Public payloadStationweight52 As Single
        Public payloadStationweight53 As Single
        Public payloadStationweight54 As Single
        Public payloadStationweight55 As Single
        Public payloadStationweight56 As Single
        Public payloadStationweight57 As Single
        Public payloadStationweight58 As Single
        Public payloadStationweight59 As Single
        Public payloadStationweight60 As Single
    End Structure

    ''' <summary>
    ''' The centre-of-gravity record, two Doubles; Program's sendCofGData handler prints CofGPerc.
    ''' </summary>
    Public Structure Struct8
        Public CofGPerc As Double
        Public CofGPercLat As Double
    End Structure

    ''' <summary>
    ''' The weather record is a single METAR string raised through sendWeatherData, so weather
    ''' reaches handlers as a structure like the other data.
    ''' </summary>
    Public Structure StructWeather
        Public METAR_Str As String
    End Structure
End Class
