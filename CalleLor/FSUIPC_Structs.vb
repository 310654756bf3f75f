Imports System.Runtime.InteropServices

''' <summary>
''' Holds only nested structures and has no members of its own.
''' </summary>
Public Class FSUIPC_Structs

    ''' <summary>
    ''' All three fields are 32-bit Integer, the descriptor pointer included, so the structure is 12
    ''' bytes.
    ''' </summary>
    Structure SEC_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure


    ''' <summary>
    ''' Visual Basic structures default to sequential layout, so the four bytes sit in declared
    ''' order. Value = Byt0 + Byt1*256 + Byt2*65536 + Byt3*16777216, so bytes &amp;H78, &amp;H56,
    ''' &amp;H34, &amp;H12 give &amp;H12345678.
    ''' </summary>
    Structure DWORD                              'From tutorial page 31
        Dim Byt0 As Byte        ' least significant byte
        Dim Byt1 As Byte
        Dim Byt2 As Byte
        Dim Byt3 As Byte        ' most significant byte
    End Structure

    ''' <summary>
    ''' Holds a String reference, so it cannot be copied byte for byte into unmanaged memory without
    ''' marshaling.
    ''' </summary>
    Structure Weather            'From tutorial page 15
        Dim METAR_Str As String
    End Structure

    Structure Struct1
        ''' <summary>
        ''' title is a String reference, so the structure cannot be copied byte for byte into
        ''' unmanaged memory without marshaling.
        ''' </summary>
        Dim title As String
        Dim latitude As Double
        Dim longitude As Double
        Dim gForce As Single
        Dim exitPctOpen As Integer
        Dim electronics As Boolean
        Dim avionics As Boolean
        Dim numStations As Integer
        Dim simPaused As Boolean

    End Structure
    Structure Struct2
        Dim strobeOn As Boolean
        Dim panelOn As Boolean
        Dim landingOn As Boolean
        Dim taxiOn As Boolean
        Dim beaconOn As Boolean
        Dim navOn As Boolean
        Dim logoOn As Boolean
        Dim wingOn As Boolean
        Dim recognitionOn As Boolean
        Dim cabinOn As Boolean
        Dim lightsStates As Integer
    End Structure
    Structure Struct3
        Dim groundSpeed As Single
        Dim airspeedTrue As Single
        Dim airspeedIndicated As Single
        Dim indicatedAltitude As Double
        Dim verticalSpeed As Single
        Dim stallWarning As Boolean
        Dim overspeedWarning As Boolean
        Dim simOnGround As Boolean
        Dim ParkingBrake As Boolean
    End Structure
    Structure Struct4
        Dim numEngines As Integer
        Dim engineType As Integer
        Dim engine1Running As Boolean
        Dim engine2Running As Boolean
        Dim engine3Running As Boolean
        Dim engine4Running As Boolean
        Dim hydraulic1pressure As Integer
        Dim hydraulic2pressure As Integer
        Dim hydraulic3pressure As Integer
        Dim hydraulic4pressure As Integer
        Dim engineThrottleLeverPosn1 As Integer
        Dim engineThrottleLeverPosn2 As Integer
        Dim engineThrottleLeverPosn3 As Integer
        Dim engineThrottleLeverPosn4 As Integer
    End Structure
    Structure Struct5
        Dim latitude As Double
        Dim longitude As Double
        Dim altitude As Double
        Dim altitudeAboveGround As Double
        Dim heading As Single
        Dim pitch As Single
        Dim bank As Single
        Dim windSpeed As Single
        Dim windDirection As Single
        Dim magVar As Single
        Dim timeOfDay As Integer
    End Structure
    Structure Struct6
        ''' <summary>
        ''' Long is 64-bit in Visual Basic, twice the width of the Integer fields around it.
        ''' </summary>
        Dim brakePosition As Long
        Dim numFlapSettings As Integer
        Dim flapsPosn As Integer
        Dim aileronDeflection As Double
        Dim rudderDeflection As Double
        Dim elevatorDeflection As Double
        Dim gearPosn As Boolean
        Dim gearRetractable As Boolean
        Dim flapsAvailable As Boolean
    End Structure

    ''' <summary>
    ''' Sixty-one separate fields numbered 00 to 60 rather than an array, so any code that goes over
    ''' every station has to name each field.
    ''' </summary>
    Structure Struct7
        Dim payloadStationweight00 As Single
        Dim payloadStationweight01 As Single
        Dim payloadStationweight02 As Single
        Dim payloadStationweight03 As Single
        Dim payloadStationweight04 As Single
        Dim payloadStationweight05 As Single
        Dim payloadStationweight06 As Single
        Dim payloadStationweight07 As Single
        Dim payloadStationweight08 As Single
        Dim payloadStationweight09 As Single
        Dim payloadStationweight10 As Single
        Dim payloadStationweight11 As Single
        Dim payloadStationweight12 As Single
        Dim payloadStationweight13 As Single
        Dim payloadStationweight14 As Single
        Dim payloadStationweight15 As Single
        Dim payloadStationweight16 As Single
        Dim payloadStationweight17 As Single
        Dim payloadStationweight18 As Single
        Dim payloadStationweight19 As Single
        Dim payloadStationweight20 As Single
        Dim payloadStationweight21 As Single
        Dim payloadStationweight22 As Single
        Dim payloadStationweight23 As Single
        Dim payloadStationweight24 As Single
        Dim payloadStationweight25 As Single
        Dim payloadStationweight26 As Single
        Dim payloadStationweight27 As Single
        Dim payloadStationweight28 As Single
        Dim payloadStationweight29 As Single
        Dim payloadStationweight30 As Single
        Dim payloadStationweight31 As Single
        Dim payloadStationweight32 As Single
        Dim payloadStationweight33 As Single
        Dim payloadStationweight34 As Single
        Dim payloadStationweight35 As Single
        Dim payloadStationweight36 As Single
        Dim payloadStationweight37 As Single
        Dim payloadStationweight38 As Single
        Dim payloadStationweight39 As Single
        Dim payloadStationweight40 As Single
        Dim payloadStationweight41 As Single
        Dim payloadStationweight42 As Single
        Dim payloadStationweight43 As Single
        Dim payloadStationweight44 As Single
        Dim payloadStationweight45 As Single
        Dim payloadStationweight46 As Single
        Dim payloadStationweight47 As Single
        Dim payloadStationweight48 As Single
        Dim payloadStationweight49 As Single
        Dim payloadStationweight50 As Single
        Dim payloadStationweight51 As Single
        Dim payloadStationweight52 As Single
        Dim payloadStationweight53 As Single
        Dim payloadStationweight54 As Single
        Dim payloadStationweight55 As Single
        Dim payloadStationweight56 As Single
        Dim payloadStationweight57 As Single
        Dim payloadStationweight58 As Single
        Dim payloadStationweight59 As Single
        Dim payloadStationweight60 As Single
    End Structure

    Structure Struct8
        Dim CofGPerc As Double
        Dim CofGPercLat As Double
    End Structure

    ''' <summary>
    ''' The size is 16 bytes in a 32-bit process. In a 64-bit process pDest becomes 8 bytes and is
    ''' aligned to offset 16, for 24 bytes in all, so the offsets noted below hold only for 32-bit.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Structure FS6IPC_READSTATEDATA_HDR 'This structure is used for reading parts of the state data.
        Dim dwId As Int32       'length: 4 bytes; offset: 00; NOTE: An ID (not the process ID) identifying the piece of state data being requested
        Dim dwOffset As Int32   'length: 4 bytes; offset: 04; The offset into the state data where the read should begin (range: 0 - dwStateSize)
        Dim nBytes As Int32     'length: 4 bytes; offset: 08; The number of bytes of state data requested
        ''' <summary>
        ''' The buffer pDest points to must hold at least nBytes bytes.
        ''' </summary>
        Dim pDest As IntPtr     'length: 4 bytes; offset: 0C; A pointer to an application-allocated buffer that will receive the requested state data
    End Structure

    ''' <summary>
    ''' The 12-byte header is followed directly by nBytes of data, so a buffer for one write needs
    ''' 12 + nBytes bytes. Writing 4 bytes takes 16.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Structure FS6IPC_WRITESTATEDATA_HDR     ' This structure is used for writing parts of the state data
        Dim dwId As Int32       'length: 4 bytes; offset: 00; NOTE: An ID (not the process ID) identifying the piece of state data being written
        Dim dwOffset As Int32   'length: 4 bytes; offset: 04; The offset into the state data where the written should begin (range: 0 - dwStateSize)
        Dim nBytes As Int32     'length: 4 bytes; offset: 08; The number of bytes of state data to be written 
        'begin data to write
        'NOTE: state data of length nBytes
    End Structure

End Class
