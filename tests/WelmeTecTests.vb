Imports Microsoft.FlightSimulator.SimConnect
Imports WelmeTec
Imports WelmeTec.SimConnectStructs
Imports Xunit

''' <summary>
''' xUnit builds a new instance for every test, so the constructor below runs once per test and
''' Dispose closes the connection afterwards.
''' </summary>
Public Class WelmeTecTests
    Implements IDisposable

    ''' <summary>
    ''' The connection under test; its handle is read through the shared
    ''' SimConnect_Main.fsx_simconnect, which tests compare with Nothing to tell whether a
    ''' connection is open.
    ''' </summary>
    Private ReadOnly fsx As New SimConnect_Main
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Records each simConnected value in order, so a connect followed by the simulator exiting
    ''' shows as True, False.
    ''' </summary>
    Private ReadOnly connected As New List(Of Boolean)
    Private general As Struct1
    ''' <summary>
    ''' generals and payloads count arrivals, so a test can take a count before an action and then
    ''' Pump until the count rises past it, rather than waiting for any value at all.
    ''' </summary>
    Private generals As Integer
    Private payload As Struct7
    Private payloads As Integer
    ''' <summary>
    ''' Stays Nothing until a weather reply arrives; tests set it back to Nothing before each
    ''' request so Pump waits for the new reply.
    ''' </summary>
    Private weather As String

    Public Sub New()
        ' Handlers are attached before any connect, so the first message and the first data after
        ' connecting are captured.
        AddHandler fsx.sendSimconnectMessage, Sub(value) messages.Add(value)
        AddHandler fsx.simConnected, Sub(value) connected.Add(value)
        AddHandler fsx.sendGeneralData, Sub(value)
                                            general = value
                                            generals += 1
                                        End Sub
        AddHandler fsx.sendPayloadData, Sub(value)
                                            payload = value
                                            payloads += 1
                                        End Sub
        AddHandler fsx.sendWeatherData, Sub(value) weather = value.METAR_Str
        SimConnect.StartSimulator()
        SimConnect.SimVariables("TITLE") = "Test Jet"
        SimConnect.SimVariables("PLANE LATITUDE") = 47.45
        SimConnect.SimVariables("PAYLOAD STATION COUNT") = 2
        ' Station numbers in variable names count from 1 while the struct fields count from 00:
        ' weight :2 = 180 is asserted as payloadStationweight01, and :1 written as 150 as
        ' payloadStationweight00.
        SimConnect.SimVariables("PAYLOAD STATION WEIGHT:2") = 180
        ' Two stations at different positions: a request by coordinates 47.4, -122.2 is expected
        ' to return KSEA, the one nearer than KPDX.
        SimConnect.SetStation("KSEA", 47.45, -122.3, "KSEA 151853Z 18010KT 10SM FEW020 08/04 A3002")
        SimConnect.SetStation("KPDX", 45.59, -122.6, "KPDX 151853Z 00000KT 10SM CLR 10/02 A3010")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after every test, including ones that never connected or already closed;
        ' closeConnection is shown to tolerate repeated calls.
        fsx.closeConnection()
    End Sub

    Private Sub Connect()
        fsx.connect()
        ' Connecting is asynchronous, so this waits for the first payload data; on timeout the
        ' failure text lists every collected message joined by |.
        Assert.True(Pump(Function() payloads > 0), String.Join("|", messages))
    End Sub

    <Fact>
    Sub ConnectWithoutTheSimulatorFails()
        ' With the simulator stopped, connect fails at once: messages are checked without pumping,
        ' and no handle is stored.
        SimConnect.QuitSimulator()

        fsx.connect()

        Assert.Equal({"Sim Msg: Failed to connect - Please ensure FS is running"}, messages)
        Assert.Null(SimConnect_Main.fsx_simconnect)
    End Sub

    <Fact>
    Sub ConnectedDataCarriesTheSimulatorsValues()
        Dim lights As Struct2, instruments As Struct3, engines As Struct4, environment As Struct5, controls As Struct6, cofg As Struct8
        AddHandler fsx.sendLightingData, Sub(value) lights = value
        AddHandler fsx.sendInstrumentData, Sub(value) instruments = value
        AddHandler fsx.sendEngineData, Sub(value) engines = value
        AddHandler fsx.sendEnvironmentData, Sub(value) environment = value
        AddHandler fsx.sendControlData, Sub(value) controls = value
        AddHandler fsx.sendCofGData, Sub(value) cofg = value
        SimConnect.SimVariables("LIGHT ON STATES") = 5
        SimConnect.SimVariables("AIRSPEED INDICATED") = 250.5
        SimConnect.SimVariables("GENERAL ENG COMBUSTION:2") = 1
        SimConnect.SimVariables("HYDRAULIC PRESSURE:2") = 3000
        SimConnect.SimVariables("PLANE HEADING DEGREES MAGNETIC") = 270
        SimConnect.SimVariables("FLAPS HANDLE INDEX") = 2
        SimConnect.SimVariables("CG PERCENT") = 0.25

        Connect()

        Assert.Contains("Sim Msg: Connected to FS", messages)
        Assert.Equal("Test Jet", general.title)
        Assert.Equal(47.45F, general.latitude)
        Assert.Equal(2, general.numStations)
        Assert.Equal({True}, connected)
        Assert.True(lights.navOn And lights.landingOn And Not lights.beaconOn)
        Assert.Equal(250.5F, instruments.airspeedIndicated)
        Assert.True(engines.engine2Running)
        Assert.Equal(3000, engines.hydraulic2pressure)
        Assert.Equal(270.0F, environment.heading)
        Assert.Equal(2, controls.flapsPosn)
        Assert.Equal(0.25, cofg.CofGPerc)
        Assert.Equal(180.0F, payload.payloadStationweight01)
    End Sub

    <Fact>
    Sub EventsReachTheSimulatorAndSystemEventsComeBack()
        Dim crashed As Boolean
        AddHandler fsx.simCrashed, Sub() crashed = True
        Connect()

        ' Thirteen ids, 0 to 12, are sent, but only twelve names are expected in SentEvents.
        For id As Integer = 0 To 12
            fsx.SendEvents(id)
        Next
        SimConnect.RaiseSystemEvent("Paused")
        ' Waiting for two more general-data deliveries past this count gives both the jetway
        ' toggle and the Paused event time to show up in general.
        Dim seen As Integer = generals
        Assert.True(Pump(Function() generals > seen + 1))

        Assert.Equal({"TOGGLE_ENGINE1_FAILURE", "TOGGLE_ENGINE2_FAILURE", "TOGGLE_ENGINE3_FAILURE", "TOGGLE_ENGINE4_FAILURE",
                      "TOGGLE_STATIC_PORT_BLOCKAGE", "TOGGLE_PITOT_BLOCKAGE", "TOGGLE_ELECTRICAL_FAILURE", "TOGGLE_VACUUM_FAILURE",
                      "TOGGLE_HYDRAULIC_FAILURE", "TOGGLE_TOTAL_BRAKE_FAILURE", "TOGGLE_AIRCRAFT_EXIT", "TOGGLE_JETWAY"}, SimConnect.SentEvents)
        Assert.True(general.jetwayOpen)
        Assert.True(general.simPaused)

        ' A crash is reported through simCrashed rather than in general data, so it gets its own
        ' flag.
        SimConnect.RaiseSystemEvent("Crashed")
        Assert.True(Pump(Function() crashed))
    End Sub

    <Fact>
    Sub WeatherComesFromTheStationAskedForOrTheNearest()
        Connect()

        fsx.RequestWx("KPDX")
        Assert.True(Pump(Function() weather IsNot Nothing))
        Assert.StartsWith("KPDX", weather)

        weather = Nothing
        fsx.RequestWx(47.4F, -122.2F)
        Assert.True(Pump(Function() weather IsNot Nothing))
        Assert.StartsWith("KSEA", weather)

        ' An unknown station yields no weather reply; the simulator's exception comes back as a
        ' message instead.
        fsx.RequestWx("XXXX")
        Assert.True(Pump(Function() messages.Contains("Sim Msg: Exception received: SIMCONNECT_EXCEPTION_WEATHER_UNABLE_TO_GET_OBSERVATION")))
    End Sub

    <Fact>
    Sub SendMetarSetsWhatALaterRequestReturns()
        Dim wx As New SimConnect_Wx_Main
        Dim wxMessages As New List(Of String)
        AddHandler wx.sendData, Sub(value) wxMessages.Add(value)
        ' With Nothing as the connection, SendMETAR reports through its own sendData event that FS
        ' is not connected.
        wx.SendMETAR(Nothing, "KSEA 151900Z 36005KT")
        Assert.Equal({"Unable to send METAR String to FS because FS is not connected"}, wxMessages)
        Connect()

        ' The METAR goes over the connection fsx opened, so the later request through fsx returns
        ' exactly this string.
        wx.SendMETAR(SimConnect_Main.fsx_simconnect, "KSEA 151900Z 36005KT")
        fsx.RequestWx("KSEA")

        Assert.True(Pump(Function() weather IsNot Nothing))
        Assert.Equal("KSEA 151900Z 36005KT", weather)
    End Sub

    <Fact>
    Sub SetPayloadDataWritesTheStations()
        Connect()
        ' Starts from the last payload received, so only station 00 changes and 01 keeps 180.
        Dim stations As Struct7 = payload
        stations.payloadStationweight00 = 150

        fsx.SetPayloadData(stations)

        ' The write is checked without pumping, so it reaches the simulator during the call; field
        ' 00 lands on station :1.
        Assert.Equal(150.0F, SimConnect.SimVariables("PAYLOAD STATION WEIGHT:1"))
        Dim seen As Integer = payloads
        Assert.True(Pump(Function() payloads > seen))
        Assert.Equal(150.0F, payload.payloadStationweight00)
        Assert.Equal(180.0F, payload.payloadStationweight01)
    End Sub

    <Fact>
    Sub TextsShowAndAQuitClosesTheConnection()
        Connect()

        fsx.SendScrollMessage("Scrolling")
        fsx.SendPrintMessage("Printed")
        ' The quit is noticed asynchronously, so the test pumps until the handle is cleared.
        SimConnect.QuitSimulator()

        Assert.True(Pump(Function() SimConnect_Main.fsx_simconnect Is Nothing))
        Assert.Equal({"Scrolling", "Printed"}, SimConnect.ShownTexts)
        Assert.Contains("Sim Msg: FS has exited", messages)
        Assert.Equal({True, False}, connected)
        ' Two more closes after the connection has already dropped must not throw.
        fsx.closeConnection()
        fsx.closeConnection()

        ' A new connection to the restarted simulator registers the payload stations again.
        SimConnect.StartSimulator()
        SimConnect.SimVariables("PAYLOAD STATION COUNT") = 1
        SimConnect.SimVariables("PAYLOAD STATION WEIGHT:1") = 90
        ' Reset so that Connect waits for payload data from the new connection and not from
        ' earlier deliveries.
        payloads = 0
        Connect()
        ' With a station count of 1, field 00 carries weight :1 = 90.
        Assert.Equal(90.0F, payload.payloadStationweight00)
    End Sub
End Class
