' Declares the managed shapes of the data blocks read from SimConnect, one structure per group of
' simulator values: general state, lights, instruments, engines, position and environment,
' controls, payload, centre of gravity and weather text. Struct1 through Struct7 use sequential
' layout with Pack 1, so each field sits right after the previous one with no padding. Their byte
' images are therefore fixed by field order and field types alone. Reordering, inserting or
' retyping a field shifts the offset of every field after it.
Imports System.Runtime.InteropServices

Public Class SimConnectStructs
    ''' <summary>
    ''' Struct1
    ''' contains fields for general variables
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure Struct1
        'this is how you declare a fixed size string
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> _
        Public title As String
        ''' <summary>
        ''' With the default Ansi character set, title takes exactly 256 bytes and holds at most 255
        ''' characters plus its terminator, so latitude starts at offset 256. Latitude and longitude
        ''' are Single here, while Struct5 holds them as Double.
        ''' </summary>
        Public latitude As Single
        Public longitude As Single
        Public gForce As Single
        Public exitPctOpen As Integer
        ''' <summary>
        ''' A Boolean is marshaled by default as a 4-byte Win32 BOOL. That gives nine 4-byte fields
        ''' after title, so the structure is 256 + 36 = 292 bytes.
        ''' </summary>
        Public electronics As Boolean
        Public avionics As Boolean
        Public numStations As Integer

        Public simPaused As Boolean
        Public jetwayOpen As Boolean
    End Structure

    ''' <summary>
    ''' Struct2
    ''' contains fields for all lights 
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Struct2
        ''' <summary>
        ''' The ten 4-byte Booleans fill offsets 0 to 39, so lightsStates starts at offset 40 and
        ''' the structure is 44 bytes.
        ''' </summary>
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
        ''' <summary>
        ''' This mask can be tested against the SimConnectEnums.LIGHT_STATES bits; for example, a
        ''' value of 6 has Beacon (2) and Landing (4) set.
        ''' </summary>
        Public lightsStates As Integer
    End Structure

    ''' <summary>
    ''' Struct3
    ''' contains fields for all instruments 
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Struct3
        Public groundSpeed As Single
        Public airspeedTrue As Single
        Public airspeedIndicated As Single
        ''' <summary>
        ''' This 8-byte Double starts at offset 12 and is left unaligned by Pack 1. Declaring it as
        ''' a Single would move verticalSpeed and all four flags back by 4 bytes, giving 40 bytes in
        ''' total instead.
        ''' </summary>
        Public indicatedAltitude As Double
        Public verticalSpeed As Single
        Public stallWarning As Boolean
        Public overspeedWarning As Boolean
        Public simOnGround As Boolean
        Public ParkingBrake As Boolean
    End Structure

    ''' <summary>
    ''' Struct4
    ''' contains fields for all engine systems
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Struct4
        ''' <summary>
        ''' The structure has fourteen 4-byte fields, 56 bytes in all. Only engines 1 to 4 have
        ''' running, hydraulic and throttle fields.
        ''' </summary>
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
    ''' Struct5
    ''' contains fields for environmental variables 
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Struct5
        ''' <summary>
        ''' Four Doubles come first (32 bytes), then six Singles and one Integer, for 60 bytes in
        ''' total.
        ''' </summary>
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
    ''' Struct6
    ''' contains fields for control info
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Struct6
        ''' <summary>
        ''' A Visual Basic Long is 64-bit, so brakePosition takes 8 bytes and numFlapSettings starts
        ''' at offset 8. The structure totals 8 + 4 + 4 + 24 + 12 = 52 bytes.
        ''' </summary>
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
    ''' Struct7
    ''' contains fields for the payload info
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Public Structure Struct7
        ''' <summary>
        ''' The 61 Singles for stations 00 through 60 follow one another, so station n sits at byte
        ''' offset 4 * n. Station 10 is at offset 40, and the whole block is 244 bytes.
        ''' </summary>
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
    ''' Without a StructLayout attribute, a Visual Basic structure is still laid out sequentially
    ''' but with default packing. Two Doubles make 16 bytes either way.
    ''' </summary>
    Public Structure Struct8
        Public CofGPerc As Double
        Public CofGPercLat As Double
    End Structure

    ''' <summary>
    ''' Its two strings carry no marshaling attributes, so unlike the structures above it has no
    ''' fixed byte image.
    ''' </summary>
    Public Structure StructWeather
        Public METAR_Str As String
        Public ICAO As String
    End Structure

End Class
