''' <summary>
''' Holds the integer ids the program passes to SimConnect: data requests, a notification group,
''' client events, light bit flags, aircraft key events and data definitions.
''' </summary>
Public Class SimConnectEnums
    Public Enum DATA_REQUESTS
        REQUEST_GENERAL
        REQUEST_LIGHTS
        REQUEST_INSTRUMENTS
        REQUEST_ENGINES
        REQUEST_WARNINGS
        ''' <summary>
        ''' REQUEST_WEATHER has the value 6; SimConnect_Wx_Main passes it as the request id in both
        ''' of its weather observation requests.
        ''' </summary>
        REQUEST_ENVIRONMENT
        REQUEST_WEATHER
        REQUEST_CONTROLS
        REQUEST_PAYLOAD
        REQUEST_COFG
    End Enum

    Public Enum GROUP_ID
        GROUP0
    End Enum
    ''' <summary>
    '''  Is closer to the actual API Enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum EVENT_ID
        EVENT_1SEC
        EVENT_4SEC
        EVENT_6SEC
        EVENT_SIM_START
        EVENT_SIM_STOP
        EVENT_VIEW
        EVENT_AIRCRAFT_LOADED
        EVENT_CRASH_RESET
        EVENT_FLIGHT_LOAD
        EVENT_FLIGHT_SAVE
        EVENT_FLIGHTPLAN_ACTIVATED
        EVENT_PANEL_SPEED_UP
        EVENT_PANEL_SPEED_DOWN
        EVENT_SIM_SECONDS
        ''' <summary>
        ''' The members before this count from 0 up to 13 at EVENT_SIM_SECONDS. The explicit 16
        ''' skips 14 and 15, so EVENT_TEXT is 18 and EVENT_CRASHED is 19.
        ''' </summary>
        EVENT_PAUSED = 16
        EVENT_UNPAUSED = 17
        EVENT_TEXT
        EVENT_CRASHED
    End Enum


    ''' <summary>
    ''' Used as a shortcut to the lights, is linked into a integer to nicely display the lights value
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LIGHT_STATES
        ''' <summary>
        ''' Each light is a distinct power of two, so several lights combine into one integer: Nav,
        ''' Beacon and Strobe give 1 + 2 + 16 = 19.
        ''' </summary>
        None = 0
        Nav = 1
        Beacon = 2
        Landing = 4
        Taxi = 8
        Strobe = &H10
        Panel = &H20
        Recognition = &H40
        Wing = &H80
        Logo = &H100
        Cabin = &H200
    End Enum

    Public Enum AIRCRAFT_EVENTS
        KEY_TOGGLE_ENGINE1_FAILURE
        KEY_TOGGLE_ENGINE2_FAILURE
        KEY_TOGGLE_ENGINE3_FAILURE
        KEY_TOGGLE_ENGINE4_FAILURE
        KEY_TOGGLE_STATIC_PORT_BLOCKAGE
        KEY_TOGGLE_PITOT_BLOCKAGE
        KEY_TOGGLE_ELECTRICAL_FAILURE
        KEY_TOGGLE_VACUUM_FAILURE
        KEY_TOGGLE_HYDRAULIC_FAILURE
        KEY_TOGGLE_TOTAL_BRAKE_FAILURE
        KEY_TOGGLE_AIRCRAFT_EXIT
        KEY_TOGGLE_JETWAY
        KEY_SMOKE_ON
        KEY_SMOKE_OFF
        KEY_HEADING_BUG_INC
        KEY_HEADING_BUG_DEC
    End Enum

    ''' <summary>
    ''' These names match the structure names in SimConnectStructs, and their ids run from 0 to 7.
    ''' </summary>
    Public Enum DEFINITIONS
        Struct1
        Struct2
        Struct3
        Struct4
        Struct5
        Struct6
        Struct7
        Struct8
    End Enum
End Class
