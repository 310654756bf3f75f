Imports WelmeTec
Imports CalleLor

''' <summary>
''' Puts two simulator libraries behind one class. The constructor picks one from the version
''' string, and the public methods forward commands to it. The private handlers copy each library's
''' event structs into Sim_Structs values and re-raise them as this class's own events. Callers
''' subscribe to one set of events and call one set of methods whichever library is loaded. Several
''' methods work in only one of the two modes, though, so a caller must know which mode it asked
''' for.
''' </summary>
Public Class Sim_Main

    ''' <summary>
    ''' Starts False, as every Boolean field does. It is read here only to pass it on in the
    ''' simConnected event, and no property exposes it, so callers learn the connection state only
    ''' by subscribing to that event.
    ''' </summary>
    Private mConnected As Boolean
    ''' <summary>
    ''' Written once in the constructor and never changed afterwards. Every later "FSX" test in this
    ''' class therefore gives the same answer the constructor got, and each call reaches the one
    ''' library object that was actually created.
    ''' </summary>
    Private mFSVersion As String

    ''' <summary>
    ''' fsVersion is fixed for the life of the object. To switch libraries, create a new Sim_Main.
    ''' </summary>
    Public Sub New(ByVal fsVersion As String)

        'set the sim type
        mFSVersion = fsVersion

        ' Exactly one library object is created, and the other field stays Nothing for the life of
        ' the instance. Any value but "FSX", including Nothing, selects FSUIPC. Every method that
        ' touches a library must repeat this same test, or it reaches the Nothing field.
        If mFSVersion = "FSX" Then
            ''initialze a version of simconnect
            mSimConnect = New SimConnect_Main
        Else
            mFSUIPC = New FSUIPC_Main
        End If
    End Sub
    ''' <summary>
    ''' mConnected is updated only by the simConnected handlers, never here.
    ''' </summary>
    Public Sub FSConnect()
        ' Subscribe to simConnected before calling this. The outcome of the attempt comes back
        ' only through that event, since this method returns nothing. If the library raises the
        ' event while its connect call is still running, a handler added afterwards misses it.
        If mFSVersion = "FSX" Then
            mSimConnect.connect()
        Else
            mFSUIPC.Connect()
        End If
    End Sub
    ''' <summary>
    ''' The library close is called without checking mConnected, so it runs even if no connection
    ''' was made.
    ''' </summary>
    Public Sub FSClose()
        ' mConnected is not reset here. It keeps the last value a library reported, so True can
        ' stay stored after this returns until a library raises simConnected again.
        If mFSVersion = "FSX" Then
            mSimConnect.closeConnection()
        Else
            mFSUIPC.FSUIPC_Close()
        End If
    End Sub
    ''' <summary>
    ''' Both libraries take scroll messages, so unlike weather this works in either mode.
    ''' </summary>
    Public Sub SendScrollMessage(ByVal value As String)
        ' The same string goes unchanged to whichever library was chosen. No length or content
        ' check is made here, so any limit on message text is enforced, if at all, by the library.
        If mFSVersion = "FSX" Then
            mSimConnect.SendScrollMessage(value)
        Else
            mFSUIPC.SendScrollMessage(value)
        End If
    End Sub
    ''' <summary>
    ''' Weather requests go only to SimConnect. Under FSUIPC both overloads return without doing
    ''' anything, and sendWeatherData never fires.
    ''' </summary>
    Public Sub RequestWeather(ByVal ICAO As String)
        ' Nothing is returned from this call. Any reply reaches callers only as the
        ' sendWeatherData event, raised by mSimConnect_sendWeatherData further down, so subscribe
        ' before requesting. The ICAO string is passed through unchecked, including Nothing or an
        ' empty string.
        If mFSVersion = "FSX" Then
            mSimConnect.RequestWx(ICAO)
        End If
    End Sub
    ''' <summary>
    ''' The coordinates go through as Single with no range check, so a latitude of 95 or a longitude
    ''' of -200 reaches the library exactly as given.
    ''' </summary>
    Public Sub RequestWeather(ByVal lat As Single, ByVal lon As Single)
        If mFSVersion = "FSX" Then
            mSimConnect.RequestWx(lat, lon)
        End If
    End Sub
    ''' <summary>
    ''' value reaches only FSUIPC. SimConnect receives the event id alone, so anything passed in
    ''' value is dropped in "FSX" mode.
    ''' </summary>
    Public Sub FSSendEvents(ByVal eventid As Int32, Optional ByVal value As String = Nothing)
        ' eventid is the same Int32 on both paths. When a caller omits value, FSUIPC receives
        ' Nothing, because that is the optional parameter's default.
        If mFSVersion = "FSX" Then
            mSimConnect.SendEvents(eventid)
        Else
            mFSUIPC.SendEvents(eventid, value)
        End If
    End Sub
    ''' <summary>
    ''' Only the SimConnect library is called here, with no version test, so this overload needs an
    ''' "FSX" instance. Under FSUIPC mSimConnect is Nothing and the call throws
    ''' NullReferenceException. The FSUIPC path uses the array overload below.
    ''' </summary>
    Public Sub UpdatePayloadData(ByVal value As Object)

        ' value is late bound, so it must expose members payloadStationweight00 through
        ' payloadStationweight60, sixty-one stations, or the read fails at run time. Each weight
        ' is narrowed to Single, so a Double of 1234.56789 becomes about 1234.5679.
        Dim dataStruct As New SimConnectStructs.Struct7

        ' Each assignment looks up one member by name at run time. value may therefore be any
        ' object with these sixty-one members, including a Sim_Structs.Struct7 taken from
        ' sendPayloadData. If value is Nothing, the first read throws. If a member is missing, a
        ' MissingMemberException is raised at the first station the object lacks.
        dataStruct.payloadStationweight00 = value.payloadStationweight00
        dataStruct.payloadStationweight01 = value.payloadStationweight01
        dataStruct.payloadStationweight02 = value.payloadStationweight02
        dataStruct.payloadStationweight03 = value.payloadStationweight03
        dataStruct.payloadStationweight04 = value.payloadStationweight04
        dataStruct.payloadStationweight05 = value.payloadStationweight05
        dataStruct.payloadStationweight06 = value.payloadStationweight06
        dataStruct.payloadStationweight07 = value.payloadStationweight07
        dataStruct.payloadStationweight08 = value.payloadStationweight08
        dataStruct.payloadStationweight09 = value.payloadStationweight09
        dataStruct.payloadStationweight10 = value.payloadStationweight10
        dataStruct.payloadStationweight11 = value.payloadStationweight11
        dataStruct.payloadStationweight12 = value.payloadStationweight12
        dataStruct.payloadStationweight13 = value.payloadStationweight13
        dataStruct.payloadStationweight14 = value.payloadStationweight14
        dataStruct.payloadStationweight15 = value.payloadStationweight15
        dataStruct.payloadStationweight16 = value.payloadStationweight16
        dataStruct.payloadStationweight17 = value.payloadStationweight17
        dataStruct.payloadStationweight18 = value.payloadStationweight18
        dataStruct.payloadStationweight19 = value.payloadStationweight19
        dataStruct.payloadStationweight20 = value.payloadStationweight20
        dataStruct.payloadStationweight21 = value.payloadStationweight21
        dataStruct.payloadStationweight22 = value.payloadStationweight22
        dataStruct.payloadStationweight23 = value.payloadStationweight23
        dataStruct.payloadStationweight24 = value.payloadStationweight24
        dataStruct.payloadStationweight25 = value.payloadStationweight25
        dataStruct.payloadStationweight26 = value.payloadStationweight26
        dataStruct.payloadStationweight27 = value.payloadStationweight27
        dataStruct.payloadStationweight28 = value.payloadStationweight28
        dataStruct.payloadStationweight29 = value.payloadStationweight29
        dataStruct.payloadStationweight30 = value.payloadStationweight30
        dataStruct.payloadStationweight31 = value.payloadStationweight31
        dataStruct.payloadStationweight32 = value.payloadStationweight32
        dataStruct.payloadStationweight33 = value.payloadStationweight33
        dataStruct.payloadStationweight34 = value.payloadStationweight34
        dataStruct.payloadStationweight35 = value.payloadStationweight35
        dataStruct.payloadStationweight36 = value.payloadStationweight36
        dataStruct.payloadStationweight37 = value.payloadStationweight37
        dataStruct.payloadStationweight38 = value.payloadStationweight38
        dataStruct.payloadStationweight39 = value.payloadStationweight39
        dataStruct.payloadStationweight40 = value.payloadStationweight40
        dataStruct.payloadStationweight41 = value.payloadStationweight41
        dataStruct.payloadStationweight42 = value.payloadStationweight42
        dataStruct.payloadStationweight43 = value.payloadStationweight43
        dataStruct.payloadStationweight44 = value.payloadStationweight44
        dataStruct.payloadStationweight45 = value.payloadStationweight45
        dataStruct.payloadStationweight46 = value.payloadStationweight46
        dataStruct.payloadStationweight47 = value.payloadStationweight47
        dataStruct.payloadStationweight48 = value.payloadStationweight48
        dataStruct.payloadStationweight49 = value.payloadStationweight49
        dataStruct.payloadStationweight50 = value.payloadStationweight50
        dataStruct.payloadStationweight51 = value.payloadStationweight51
        dataStruct.payloadStationweight52 = value.payloadStationweight52
        dataStruct.payloadStationweight53 = value.payloadStationweight53
        dataStruct.payloadStationweight54 = value.payloadStationweight54
        dataStruct.payloadStationweight55 = value.payloadStationweight55
        dataStruct.payloadStationweight56 = value.payloadStationweight56
        dataStruct.payloadStationweight57 = value.payloadStationweight57
        dataStruct.payloadStationweight58 = value.payloadStationweight58
        dataStruct.payloadStationweight59 = value.payloadStationweight59
        dataStruct.payloadStationweight60 = value.payloadStationweight60

        ' The struct is handed over only after all sixty-one reads above succeed. An exception
        ' part way through therefore sends nothing, rather than a partly filled struct.
        mSimConnect.SetPayloadData(dataStruct)
    End Sub
    ''' <summary>
    ''' This overload is FSUIPC only. Under "FSX" mFSUIPC is Nothing, so both array overloads throw.
    ''' numStations and emptyWeight are passed through without being checked against the array
    ''' length.
    ''' </summary>
    Public Sub UpdatePayloadData(ByVal stationArray As Double(), ByVal numStations As Integer, _
                                 ByVal emptyWeight As Double)

        ' The three arguments go through unchanged. Arrays are reference types, so the library
        ' receives the caller's own array object, not a copy made by this method.
        mFSUIPC.SetPayloadData(stationArray, numStations, emptyWeight)
    End Sub
    ''' <summary>
    ''' Takes the same three arguments as the array overload of UpdatePayloadData, but calls the
    ''' library's RefreshPayloadData instead. It has no version test either. stationArray is the
    ''' caller's own array, so any values the library writes into it are visible to the caller once
    ''' this returns.
    ''' </summary>
    Public Sub RefreshPayloadData(ByVal stationArray As Double(), ByVal numStations As Integer, _
                                 ByVal emptyWeight As Double)

        mFSUIPC.RefreshPayloadData(stationArray, numStations, emptyWeight)
    End Sub

#Region "Events"

    ''' <summary>
    ''' These events carry only Sim_Structs types, so subscribers never see either library's
    ''' structs. They behave the same whichever library is loaded.
    ''' </summary>
    Public Event simConnected(ByVal value As Boolean)
    ''' <summary>
    ''' Raised only by the two crash handlers below. Neither handler touches mConnected, so after a
    ''' crash the stored state stays whatever the last simConnected notification reported.
    ''' </summary>
    Public Event simCrashed()
    ''' <summary>
    ''' Carries the message text unchanged. An empty or Nothing string from a library is passed on
    ''' as it is.
    ''' </summary>
    Public Event sendGeneralMessage(ByVal value As String)
    ''' <summary>
    ''' Each Sim_Structs type is filled by two handlers, one per library. A field added to a struct
    ''' must be copied in both handlers, or it keeps its default value on the path that skips it.
    ''' </summary>
    Public Event sendGeneralData(ByVal value As Sim_Structs.Struct1)
    ''' <summary>
    ''' The libraries raise an event named sendLightingData, but subscribers must handle this one,
    ''' sendLightsData. The two lighting handlers map one name to the other.
    ''' </summary>
    Public Event sendLightsData(ByVal value As Sim_Structs.Struct2)
    Public Event sendInstrumentData(ByVal value As Sim_Structs.Struct3)
    Public Event sendEngineData(ByVal value As Sim_Structs.Struct4)
    Public Event sendEnvironmentData(ByVal value As Sim_Structs.Struct5)
    ''' <summary>
    ''' Fed by the libraries' sendControlData events. Note the extra s in this class's event name
    ''' when subscribing.
    ''' </summary>
    Public Event sendControlsData(ByVal value As Sim_Structs.Struct6)
    ''' <summary>
    ''' Raised only when a library reports payload. It is separate from UpdatePayloadData, which
    ''' sends payload the other way, and nothing in this class raises it as a result of sending.
    ''' </summary>
    Public Event sendPayloadData(ByVal value As Sim_Structs.Struct7)
    Public Event sendCofGData(ByVal value As Sim_Structs.Struct8)
    Public Event sendWeatherData(ByVal value As Sim_Structs.StructWeather)

#End Region

#Region "WelmeTec"

    ''' <summary>
    ''' WithEvents wires the Handles clauses below when the constructor assigns this field.
    ''' Assigning another object would move the handlers to it.
    ''' </summary>
    Private WithEvents mSimConnect As SimConnect_Main

    ''' <summary>
    ''' Every handler in this region has the same shape: build a new Sim_Structs value, copy each
    ''' field by name from the library struct, then raise the matching public event. A fresh value
    ''' per notification means a subscriber that keeps one is not changed by the next notification.
    ''' jetwayOpen is copied only on this path.
    ''' </summary>
    Private Sub mSimConnect_sendGeneralData(ByVal value As SimConnectStructs.Struct1) Handles mSimConnect.sendGeneralData

        Dim dataStruct As New Sim_Structs.Struct1

        dataStruct.exitPctOpen = value.exitPctOpen
        dataStruct.gForce = value.gForce
        dataStruct.latitude = value.latitude
        dataStruct.longitude = value.longitude
        dataStruct.title = value.title
        dataStruct.electronics = value.electronics
        dataStruct.avionics = value.avionics
        dataStruct.simPaused = value.simPaused
        dataStruct.jetwayOpen = value.jetwayOpen
        dataStruct.numStations = value.numStations

        ' RaiseEvent calls every subscriber synchronously on the thread running this handler. A
        ' slow subscriber therefore delays the return to the library that raised the original
        ' event.
        RaiseEvent sendGeneralData(dataStruct)
    End Sub
    ''' <summary>
    ''' Subscribers that read the ten separate light flags get the same data in both modes. Only
    ''' code that reads lightsStates depends on which library is loaded.
    ''' </summary>
    Private Sub mSimConnect_sendLightingData(ByVal value As SimConnectStructs.Struct2) Handles mSimConnect.sendLightingData

        Dim dataStruct As New Sim_Structs.Struct2

        dataStruct.beaconOn = value.beaconOn
        dataStruct.cabinOn = value.cabinOn
        dataStruct.landingOn = value.landingOn
        dataStruct.lightsStates = value.lightsStates
        dataStruct.logoOn = value.logoOn
        dataStruct.navOn = value.navOn
        dataStruct.panelOn = value.panelOn
        dataStruct.recognitionOn = value.recognitionOn
        dataStruct.strobeOn = value.strobeOn
        dataStruct.taxiOn = value.taxiOn
        dataStruct.wingOn = value.wingOn

        RaiseEvent sendLightsData(dataStruct)
    End Sub
    ''' <summary>
    ''' The same nine instrument fields are copied on both paths, so sendInstrumentData carries one
    ''' set of values in either mode. Only the order of the assignments differs between the two
    ''' handlers, and each assignment sets a separate field, so the order has no effect.
    ''' </summary>
    Private Sub mSimConnect_sendInstrumentData(ByVal value As SimConnectStructs.Struct3) Handles mSimConnect.sendInstrumentData

        Dim dataStruct As New Sim_Structs.Struct3

        dataStruct.groundSpeed = value.groundSpeed
        dataStruct.airspeedTrue = value.airspeedTrue
        dataStruct.airspeedIndicated = value.airspeedIndicated
        dataStruct.simOnGround = value.simOnGround
        dataStruct.indicatedAltitude = value.indicatedAltitude
        dataStruct.overspeedWarning = value.overspeedWarning
        dataStruct.ParkingBrake = value.ParkingBrake
        dataStruct.stallWarning = value.stallWarning
        dataStruct.verticalSpeed = value.verticalSpeed

        RaiseEvent sendInstrumentData(dataStruct)
    End Sub
    ''' <summary>
    ''' The engine fields have four fixed slots whatever numEngines says. Slots beyond numEngines
    ''' are copied as the library filled them and are not cleared here, so consumers should use
    ''' numEngines to decide which slots to read.
    ''' </summary>
    Private Sub mSimConnect_sendEngineData(ByVal value As SimConnectStructs.Struct4) Handles mSimConnect.sendEngineData

        Dim dataStruct As New Sim_Structs.Struct4

        dataStruct.engineType = value.engineType
        dataStruct.numEngines = value.numEngines
        dataStruct.engine1Running = value.engine1Running
        dataStruct.engine2Running = value.engine2Running
        dataStruct.engine3Running = value.engine3Running
        dataStruct.engine4Running = value.engine4Running
        dataStruct.hydraulic1pressure = value.hydraulic1pressure
        dataStruct.hydraulic2pressure = value.hydraulic2pressure
        dataStruct.hydraulic3pressure = value.hydraulic3pressure
        dataStruct.hydraulic4pressure = value.hydraulic4pressure
        dataStruct.engineThrottleLeverPosn1 = value.engineThrottleLeverPosn1
        dataStruct.engineThrottleLeverPosn2 = value.engineThrottleLeverPosn2
        dataStruct.engineThrottleLeverPosn3 = value.engineThrottleLeverPosn3
        dataStruct.engineThrottleLeverPosn4 = value.engineThrottleLeverPosn4

        RaiseEvent sendEngineData(dataStruct)
    End Sub
    ''' <summary>
    ''' Latitude and longitude also travel in the general-data struct. The two events are raised
    ''' separately, so a subscriber to both can hold two copies of the position taken from different
    ''' notifications.
    ''' </summary>
    Private Sub mSimConnect_sendEnvironmentData(ByVal value As SimConnectStructs.Struct5) Handles mSimConnect.sendEnvironmentData

        Dim dataStruct As New Sim_Structs.Struct5

        dataStruct.altitude = value.altitude
        dataStruct.altitudeAboveGround = value.altitudeAboveGround
        dataStruct.bank = value.bank
        dataStruct.heading = value.heading
        dataStruct.latitude = value.latitude
        dataStruct.longitude = value.longitude
        dataStruct.magVar = value.magVar
        dataStruct.pitch = value.pitch
        dataStruct.timeOfDay = value.timeOfDay
        dataStruct.windDirection = value.windDirection
        dataStruct.windSpeed = value.windSpeed

        RaiseEvent sendEnvironmentData(dataStruct)
    End Sub
    ''' <summary>
    ''' Gear, flap and deflection values are copied with no unit or range conversion, so consumers
    ''' get them in whatever units the library reports.
    ''' </summary>
    Private Sub mSimConnect_sendControlData(ByVal value As SimConnectStructs.Struct6) Handles mSimConnect.sendControlData

        Dim dataStruct As New Sim_Structs.Struct6

        dataStruct.brakePosition = value.brakePosition
        dataStruct.flapsAvailable = value.flapsAvailable
        dataStruct.flapsPosn = value.flapsPosn
        dataStruct.gearPosn = value.gearPosn
        dataStruct.gearRetractable = value.gearRetractable
        dataStruct.numFlapSettings = value.numFlapSettings
        dataStruct.aileronDeflection = value.aileronDeflection
        dataStruct.rudderDeflection = value.rudderDeflection
        dataStruct.elevatorDeflection = value.elevatorDeflection

        RaiseEvent sendControlsData(dataStruct)
    End Sub
    ''' <summary>
    ''' Both centre-of-gravity values come from the library here. A non-zero CofGPercLat can
    ''' therefore appear only in "FSX" mode.
    ''' </summary>
    Private Sub mSimConnect_sendCofGData(ByVal value As SimConnectStructs.Struct8) Handles mSimConnect.sendCofGData

        Dim dataStruct As New Sim_Structs.Struct8

        dataStruct.CofGPerc = value.CofGPerc
        dataStruct.CofGPercLat = value.CofGPercLat

        RaiseEvent sendCofGData(dataStruct)
    End Sub
    ''' <summary>
    ''' SimConnect text messages and FSUIPC sim messages both surface as sendGeneralMessage, so
    ''' subscribers can't tell which library sent them.
    ''' </summary>
    Private Sub mSimConnect_sendSimconnectMessage(ByVal value As String) Handles mSimConnect.sendSimconnectMessage
        RaiseEvent sendGeneralMessage(value)
    End Sub
    ''' <summary>
    ''' Only the METAR text is carried over into the common weather struct.
    ''' </summary>
    Private Sub mSimConnect_sendWeatherData(ByVal value As SimConnectStructs.StructWeather) Handles mSimConnect.sendWeatherData

        ' Nothing here links a reply to the RequestWeather call that caused it. A subscriber sees
        ' only the METAR text, so any matching of replies to requests has to be done from that
        ' text.
        Dim dataStruct As New Sim_Structs.StructWeather

        dataStruct.METAR_Str = value.METAR_Str

        RaiseEvent sendWeatherData(dataStruct)
    End Sub
    ''' <summary>
    ''' All sixty-one stations, 00 to 60, are copied one to one, and the order of assignment has no
    ''' effect.
    ''' </summary>
    Private Sub mSimConnect_sendPayloadData(ByVal value As SimConnectStructs.Struct7) Handles mSimConnect.sendPayloadData

        ' Station n of the library struct goes to station n here. The resulting
        ' Sim_Structs.Struct7 has exactly the member names that UpdatePayloadData(Object) reads,
        ' so a received payload can be edited and passed back to that overload in "FSX" mode.
        Dim dataStruct As New Sim_Structs.Struct7

        dataStruct.payloadStationweight00 = value.payloadStationweight00
        dataStruct.payloadStationweight01 = value.payloadStationweight01
        dataStruct.payloadStationweight02 = value.payloadStationweight02
        dataStruct.payloadStationweight03 = value.payloadStationweight03
        dataStruct.payloadStationweight04 = value.payloadStationweight04
        dataStruct.payloadStationweight05 = value.payloadStationweight05
        dataStruct.payloadStationweight06 = value.payloadStationweight06
        dataStruct.payloadStationweight07 = value.payloadStationweight07
        dataStruct.payloadStationweight08 = value.payloadStationweight08
        dataStruct.payloadStationweight09 = value.payloadStationweight09
        dataStruct.payloadStationweight10 = value.payloadStationweight10
        dataStruct.payloadStationweight11 = value.payloadStationweight11
        dataStruct.payloadStationweight12 = value.payloadStationweight12
        dataStruct.payloadStationweight13 = value.payloadStationweight13
        dataStruct.payloadStationweight14 = value.payloadStationweight14
        dataStruct.payloadStationweight15 = value.payloadStationweight15
        dataStruct.payloadStationweight16 = value.payloadStationweight16
        dataStruct.payloadStationweight17 = value.payloadStationweight17
        dataStruct.payloadStationweight18 = value.payloadStationweight18
        dataStruct.payloadStationweight19 = value.payloadStationweight19
        dataStruct.payloadStationweight20 = value.payloadStationweight20
        dataStruct.payloadStationweight21 = value.payloadStationweight21
        dataStruct.payloadStationweight22 = value.payloadStationweight22
        dataStruct.payloadStationweight23 = value.payloadStationweight23
        dataStruct.payloadStationweight24 = value.payloadStationweight24
        dataStruct.payloadStationweight25 = value.payloadStationweight25
        dataStruct.payloadStationweight26 = value.payloadStationweight26
        dataStruct.payloadStationweight27 = value.payloadStationweight27
        dataStruct.payloadStationweight28 = value.payloadStationweight28
        dataStruct.payloadStationweight29 = value.payloadStationweight29
        dataStruct.payloadStationweight30 = value.payloadStationweight30
        dataStruct.payloadStationweight31 = value.payloadStationweight31
        dataStruct.payloadStationweight32 = value.payloadStationweight32
        dataStruct.payloadStationweight33 = value.payloadStationweight33
        dataStruct.payloadStationweight34 = value.payloadStationweight34
        dataStruct.payloadStationweight35 = value.payloadStationweight35
        dataStruct.payloadStationweight36 = value.payloadStationweight36
        dataStruct.payloadStationweight37 = value.payloadStationweight37
        dataStruct.payloadStationweight38 = value.payloadStationweight38
        dataStruct.payloadStationweight39 = value.payloadStationweight39
        dataStruct.payloadStationweight40 = value.payloadStationweight40
        dataStruct.payloadStationweight41 = value.payloadStationweight41
        dataStruct.payloadStationweight42 = value.payloadStationweight42
        dataStruct.payloadStationweight43 = value.payloadStationweight43
        dataStruct.payloadStationweight44 = value.payloadStationweight44
        dataStruct.payloadStationweight45 = value.payloadStationweight45
        dataStruct.payloadStationweight46 = value.payloadStationweight46
        dataStruct.payloadStationweight47 = value.payloadStationweight47
        dataStruct.payloadStationweight48 = value.payloadStationweight48
        dataStruct.payloadStationweight49 = value.payloadStationweight49
        dataStruct.payloadStationweight50 = value.payloadStationweight50
        dataStruct.payloadStationweight51 = value.payloadStationweight51
        dataStruct.payloadStationweight52 = value.payloadStationweight52
        dataStruct.payloadStationweight53 = value.payloadStationweight53
        dataStruct.payloadStationweight54 = value.payloadStationweight54
        dataStruct.payloadStationweight55 = value.payloadStationweight55
        dataStruct.payloadStationweight56 = value.payloadStationweight56
        dataStruct.payloadStationweight57 = value.payloadStationweight57
        dataStruct.payloadStationweight58 = value.payloadStationweight58
        dataStruct.payloadStationweight59 = value.payloadStationweight59
        dataStruct.payloadStationweight60 = value.payloadStationweight60

        RaiseEvent sendPayloadData(dataStruct)
    End Sub
    ''' <summary>
    ''' mConnected is set before the event is raised, so the stored state already matches what
    ''' subscribers receive. Both libraries update this same field.
    ''' </summary>
    Private Sub mSimConnect_simConnected(ByVal value As Boolean) Handles mSimConnect.simConnected
        ''mainly from fs
        mConnected = value
        ' Raised with mConnected rather than value. The two are equal at this point, so
        ' subscribers get the library's report unchanged.
        RaiseEvent simConnected(mConnected)

    End Sub
    ''' <summary>
    ''' Crash notices from either library reach subscribers as the same parameterless event.
    ''' </summary>
    Private Sub mSimConnect_simCrashed() Handles mSimConnect.simCrashed
        RaiseEvent simCrashed()
    End Sub

#End Region

#Region "CalleLor"

    ''' <summary>
    ''' Dim at class level makes this field Private. WithEvents here works the same as for
    ''' mSimConnect.
    ''' </summary>
    Dim WithEvents mFSUIPC As FSUIPC_Main

    ''' <summary>
    ''' This path never sets jetwayOpen, so under FSUIPC it always keeps its default value.
    ''' </summary>
    Private Sub mFSUIPC_sendGeneralData(ByVal value As FSUIPC_Structs.Struct1) Handles mFSUIPC.sendGeneralData

        ' Nine fields are set here, against ten in the SimConnect handler. Every field is copied
        ' as it is except the two coordinates, which get an explicit CSng narrowing.
        Dim dataStruct As New Sim_Structs.Struct1

        dataStruct.exitPctOpen = value.exitPctOpen
        dataStruct.gForce = value.gForce
        ' Latitude and longitude are converted to Single, which keeps about seven significant
        ' digits. Near 51 degrees latitude one step is 2^-18 degrees, about 0.4 m. Near 170
        ' degrees longitude it is 2^-16 degrees, about 1.7 m at the equator.
        dataStruct.latitude = CSng(value.latitude)
        dataStruct.longitude = CSng(value.longitude)
        dataStruct.title = value.title
        dataStruct.electronics = value.electronics
        dataStruct.avionics = value.avionics
        dataStruct.simPaused = value.simPaused
        dataStruct.numStations = value.numStations

        RaiseEvent sendGeneralData(dataStruct)
    End Sub
    ''' <summary>
    ''' lightsStates is not copied on this path and keeps its default value, unlike in the
    ''' SimConnect handler.
    ''' </summary>
    Private Sub mFSUIPC_sendLightingData(ByVal value As FSUIPC_Structs.Struct2) Handles mFSUIPC.sendLightingData

        ' The ten light flags are copied in a different order from the SimConnect handler. Each
        ' assignment sets a separate field, so the order changes nothing in the result.
        Dim dataStruct As New Sim_Structs.Struct2

        dataStruct.navOn = value.navOn
        dataStruct.beaconOn = value.beaconOn
        dataStruct.landingOn = value.landingOn
        dataStruct.taxiOn = value.taxiOn
        dataStruct.strobeOn = value.strobeOn
        dataStruct.panelOn = value.panelOn
        dataStruct.recognitionOn = value.recognitionOn
        dataStruct.wingOn = value.wingOn
        dataStruct.logoOn = value.logoOn
        dataStruct.cabinOn = value.cabinOn

        RaiseEvent sendLightsData(dataStruct)
    End Sub
    Private Sub mFSUIPC_sendInstrumentData(ByVal value As FSUIPC_Structs.Struct3) Handles mFSUIPC.sendInstrumentData

        Dim dataStruct As New Sim_Structs.Struct3

        dataStruct.airspeedIndicated = value.airspeedIndicated
        dataStruct.airspeedTrue = value.airspeedTrue
        dataStruct.groundSpeed = value.groundSpeed
        dataStruct.indicatedAltitude = value.indicatedAltitude
        dataStruct.overspeedWarning = value.overspeedWarning
        dataStruct.ParkingBrake = value.ParkingBrake
        dataStruct.simOnGround = value.simOnGround
        dataStruct.stallWarning = value.stallWarning
        dataStruct.verticalSpeed = value.verticalSpeed

        RaiseEvent sendInstrumentData(dataStruct)
    End Sub
    ''' <summary>
    ''' The same fourteen engine fields as the SimConnect handler, in the same order, so
    ''' sendEngineData looks the same in both modes.
    ''' </summary>
    Private Sub mFSUIPC_sendEngineData(ByVal value As FSUIPC_Structs.Struct4) Handles mFSUIPC.sendEngineData

        Dim dataStruct As New Sim_Structs.Struct4

        dataStruct.engineType = value.engineType
        dataStruct.numEngines = value.numEngines
        dataStruct.engine1Running = value.engine1Running
        dataStruct.engine2Running = value.engine2Running
        dataStruct.engine3Running = value.engine3Running
        dataStruct.engine4Running = value.engine4Running
        dataStruct.hydraulic1pressure = value.hydraulic1pressure
        dataStruct.hydraulic2pressure = value.hydraulic2pressure
        dataStruct.hydraulic3pressure = value.hydraulic3pressure
        dataStruct.hydraulic4pressure = value.hydraulic4pressure
        dataStruct.engineThrottleLeverPosn1 = value.engineThrottleLeverPosn1
        dataStruct.engineThrottleLeverPosn2 = value.engineThrottleLeverPosn2
        dataStruct.engineThrottleLeverPosn3 = value.engineThrottleLeverPosn3
        dataStruct.engineThrottleLeverPosn4 = value.engineThrottleLeverPosn4

        RaiseEvent sendEngineData(dataStruct)
    End Sub
    ''' <summary>
    ''' Unlike the general-data handler in this region, latitude and longitude are assigned here
    ''' with no explicit CSng. Any conversion is whatever the assignment itself performs.
    ''' </summary>
    Private Sub mFSUIPC_sendEnvironmentData(ByVal value As FSUIPC_Structs.Struct5) Handles mFSUIPC.sendEnvironmentData

        Dim dataStruct As New Sim_Structs.Struct5

        dataStruct.altitude = value.altitude
        dataStruct.latitude = value.latitude
        dataStruct.longitude = value.longitude
        dataStruct.altitudeAboveGround = value.altitudeAboveGround
        dataStruct.bank = value.bank
        dataStruct.heading = value.heading
        dataStruct.magVar = value.magVar
        dataStruct.pitch = value.pitch
        dataStruct.timeOfDay = value.timeOfDay
        dataStruct.windDirection = value.windDirection
        dataStruct.windSpeed = value.windSpeed

        RaiseEvent sendEnvironmentData(dataStruct)
    End Sub
    ''' <summary>
    ''' The same nine control fields as the SimConnect path. The library's sendControlData is
    ''' re-raised here as sendControlsData.
    ''' </summary>
    Private Sub mFSUIPC_sendControlData(ByVal value As FSUIPC_Structs.Struct6) Handles mFSUIPC.sendControlData

        Dim dataStruct As New Sim_Structs.Struct6

        dataStruct.brakePosition = value.brakePosition
        dataStruct.flapsAvailable = value.flapsAvailable
        dataStruct.flapsPosn = value.flapsPosn
        dataStruct.gearPosn = value.gearPosn
        dataStruct.gearRetractable = value.gearRetractable
        dataStruct.numFlapSettings = value.numFlapSettings
        dataStruct.aileronDeflection = value.aileronDeflection
        dataStruct.rudderDeflection = value.rudderDeflection
        dataStruct.elevatorDeflection = value.elevatorDeflection

        RaiseEvent sendControlsData(dataStruct)
    End Sub
    ''' <summary>
    ''' Only the longitudinal value is taken from the library on this path.
    ''' </summary>
    Private Sub mFSUIPC_sendCofGData(ByVal value As FSUIPC_Structs.Struct8) Handles mFSUIPC.sendCofGData

        Dim dataStruct As New Sim_Structs.Struct8

        dataStruct.CofGPerc = value.CofGPerc
        ' The lateral value is always 0 on this path, so consumers can't tell a centred load
        ' from a missing reading.
        dataStruct.CofGPercLat = 0

        RaiseEvent sendCofGData(dataStruct)
    End Sub
    ''' <summary>
    ''' The same one-to-one mapping of stations 00 to 60 as the SimConnect handler, so payload
    ''' subscribers see one struct shape in either mode.
    ''' </summary>
    Private Sub mFSUIPC_sendPayloadData(ByVal value As FSUIPC_Structs.Struct7) Handles mFSUIPC.sendPayloadData

        Dim dataStruct As New Sim_Structs.Struct7

        dataStruct.payloadStationweight00 = value.payloadStationweight00
        dataStruct.payloadStationweight01 = value.payloadStationweight01
        dataStruct.payloadStationweight02 = value.payloadStationweight02
        dataStruct.payloadStationweight03 = value.payloadStationweight03
        dataStruct.payloadStationweight04 = value.payloadStationweight04
        dataStruct.payloadStationweight05 = value.payloadStationweight05
        dataStruct.payloadStationweight06 = value.payloadStationweight06
        dataStruct.payloadStationweight07 = value.payloadStationweight07
        dataStruct.payloadStationweight08 = value.payloadStationweight08
        dataStruct.payloadStationweight09 = value.payloadStationweight09
        dataStruct.payloadStationweight10 = value.payloadStationweight10
        dataStruct.payloadStationweight11 = value.payloadStationweight11
        dataStruct.payloadStationweight12 = value.payloadStationweight12
        dataStruct.payloadStationweight13 = value.payloadStationweight13
        dataStruct.payloadStationweight14 = value.payloadStationweight14
        dataStruct.payloadStationweight15 = value.payloadStationweight15
        dataStruct.payloadStationweight16 = value.payloadStationweight16
        dataStruct.payloadStationweight17 = value.payloadStationweight17
        dataStruct.payloadStationweight18 = value.payloadStationweight18
        dataStruct.payloadStationweight19 = value.payloadStationweight19
        dataStruct.payloadStationweight20 = value.payloadStationweight20
        dataStruct.payloadStationweight21 = value.payloadStationweight21
        dataStruct.payloadStationweight22 = value.payloadStationweight22
        dataStruct.payloadStationweight23 = value.payloadStationweight23
        dataStruct.payloadStationweight24 = value.payloadStationweight24
        dataStruct.payloadStationweight25 = value.payloadStationweight25
        dataStruct.payloadStationweight26 = value.payloadStationweight26
        dataStruct.payloadStationweight27 = value.payloadStationweight27
        dataStruct.payloadStationweight28 = value.payloadStationweight28
        dataStruct.payloadStationweight29 = value.payloadStationweight29
        dataStruct.payloadStationweight30 = value.payloadStationweight30
        dataStruct.payloadStationweight31 = value.payloadStationweight31
        dataStruct.payloadStationweight32 = value.payloadStationweight32
        dataStruct.payloadStationweight33 = value.payloadStationweight33
        dataStruct.payloadStationweight34 = value.payloadStationweight34
        dataStruct.payloadStationweight35 = value.payloadStationweight35
        dataStruct.payloadStationweight36 = value.payloadStationweight36
        dataStruct.payloadStationweight37 = value.payloadStationweight37
        dataStruct.payloadStationweight38 = value.payloadStationweight38
        dataStruct.payloadStationweight39 = value.payloadStationweight39
        dataStruct.payloadStationweight40 = value.payloadStationweight40
        dataStruct.payloadStationweight41 = value.payloadStationweight41
        dataStruct.payloadStationweight42 = value.payloadStationweight42
        dataStruct.payloadStationweight43 = value.payloadStationweight43
        dataStruct.payloadStationweight44 = value.payloadStationweight44
        dataStruct.payloadStationweight45 = value.payloadStationweight45
        dataStruct.payloadStationweight46 = value.payloadStationweight46
        dataStruct.payloadStationweight47 = value.payloadStationweight47
        dataStruct.payloadStationweight48 = value.payloadStationweight48
        dataStruct.payloadStationweight49 = value.payloadStationweight49
        dataStruct.payloadStationweight50 = value.payloadStationweight50
        dataStruct.payloadStationweight51 = value.payloadStationweight51
        dataStruct.payloadStationweight52 = value.payloadStationweight52
        dataStruct.payloadStationweight53 = value.payloadStationweight53
        dataStruct.payloadStationweight54 = value.payloadStationweight54
        dataStruct.payloadStationweight55 = value.payloadStationweight55
        dataStruct.payloadStationweight56 = value.payloadStationweight56
        dataStruct.payloadStationweight57 = value.payloadStationweight57
        dataStruct.payloadStationweight58 = value.payloadStationweight58
        dataStruct.payloadStationweight59 = value.payloadStationweight59
        dataStruct.payloadStationweight60 = value.payloadStationweight60

        RaiseEvent sendPayloadData(dataStruct)
    End Sub
    ''' <summary>
    ''' This handler is empty, so sendWeatherData is raised only from the SimConnect handler.
    ''' </summary>
    Private Sub mFSUIPC_sendWeatherData(ByVal value As String) Handles mFSUIPC.sendWeatherData
        ''fsuipc does not send weather back
    End Sub
    ''' <summary>
    ''' Passes the library's message text straight on, unchanged.
    ''' </summary>
    Private Sub mFSUIPC_sendSimMessage(ByVal value As String) Handles mFSUIPC.sendSimMessage
        RaiseEvent sendGeneralMessage(value)
    End Sub
    ''' <summary>
    ''' This handler mirrors the SimConnect one, so connection state looks the same to subscribers
    ''' in either mode.
    ''' </summary>
    Private Sub mFSUIPC_simConnected(ByVal value As Boolean) Handles mFSUIPC.simConnected
        ''mainly from fs
        mConnected = value
        RaiseEvent simConnected(mConnected)

    End Sub
    ''' <summary>
    ''' Raises the shared simCrashed event with no data, as the SimConnect handler does, and changes
    ''' no stored state.
    ''' </summary>
    Private Sub mFSUIPC_SimCrashed() Handles mFSUIPC.simCrashed
        RaiseEvent simCrashed()
    End Sub

#End Region

End Class
