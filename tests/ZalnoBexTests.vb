Imports System.Text
Imports Microsoft.FlightSimulator.SimConnect
Imports Xunit
Imports ZalnoBex

''' <summary>
''' The mode string passed to Start chooses the back end: "FSX" works through SimConnect, and "FS9"
''' reads and writes the bytes of FSUIPC_Declares.SimMemory.
''' </summary>
Public Class ZalnoBexTests
    Implements IDisposable

    ''' <summary>
    ''' Not ReadOnly because Start replaces it, and a test may Start more than once; Dispose closes
    ''' only the last one created.
    ''' </summary>
    Private sim As Sim_Main
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly connected As New List(Of Boolean)
    Private general As Sim_Structs.Struct1, lights As Sim_Structs.Struct2, instruments As Sim_Structs.Struct3
    Private engines As Sim_Structs.Struct4, environment As Sim_Structs.Struct5, controls As Sim_Structs.Struct6
    Private payload As Sim_Structs.Struct7, cofg As Sim_Structs.Struct8
    ''' <summary>
    ''' Counts payload deliveries across both connects in a test; the captured fields are never
    ''' cleared between modes.
    ''' </summary>
    Private payloads As Integer
    Private weather As String

    ''' <summary>
    ''' Starts both stand-in simulators with the same aircraft and creates Sim_Main for the mode.
    ''' </summary>
    Private Sub Start(ByVal mode As String)
        ' Both back ends get matching values so one set of assertions holds in either mode: title,
        ' hydraulic 2000 and 3000, airspeed 140, latitude 51.47 and CG 0.2 are set as named
        ' variables and again as bytes at fixed offsets.
        SimConnect.StartSimulator()
        SimConnect.SimVariables("TITLE") = "Test Jet"
        SimConnect.SimVariables("LIGHT ON STATES") = 2
        SimConnect.SimVariables("HYDRAULIC PRESSURE:2") = 2000
        SimConnect.SimVariables("HYDRAULIC PRESSURE:3") = 3000
        SimConnect.SimVariables("PAYLOAD STATION COUNT") = 61
        SimConnect.SimVariables("AIRSPEED INDICATED") = 140
        SimConnect.SimVariables("PLANE LATITUDE") = 51.47
        SimConnect.SimVariables("GEAR HANDLE POSITION") = 1
        SimConnect.SimVariables("CG PERCENT") = 0.2
        SimConnect.SetStation("EGLL", 51.47, -0.45, "EGLL 151850Z 24012KT 9999 BKN025 09/05 Q1012")
        FSUIPC_Declares.StartSimulator()
        Encoding.ASCII.GetBytes("Test Jet").CopyTo(FSUIPC_Declares.SimMemory, &H3D00)
        BitConverter.GetBytes(2S).CopyTo(FSUIPC_Declares.SimMemory, &HD0C)
        BitConverter.GetBytes(8000).CopyTo(FSUIPC_Declares.SimMemory, &H970)
        BitConverter.GetBytes(12000).CopyTo(FSUIPC_Declares.SimMemory, &HA08)
        BitConverter.GetBytes(4095S).CopyTo(FSUIPC_Declares.SimMemory, 15354)
        BitConverter.GetBytes(61).CopyTo(FSUIPC_Declares.SimMemory, &H13FC)
        ' Airspeed is stored as 140 * 128 = 17920, while the FS9 assertion still expects 140.0.
        BitConverter.GetBytes(140 * 128).CopyTo(FSUIPC_Declares.SimMemory, &H2BC)
        ' Latitude 51.47 is scaled by 10001750 / 90 and by 65536 * 65536, then rounded to a Long;
        ' the assertions compare to four decimal places.
        BitConverter.GetBytes(CLng(51.47 / 90 * 10001750.0 * 65536 * 65536)).CopyTo(FSUIPC_Declares.SimMemory, &H560)
        BitConverter.GetBytes(16383).CopyTo(FSUIPC_Declares.SimMemory, 3048)
        BitConverter.GetBytes(0.2).CopyTo(FSUIPC_Declares.SimMemory, 12024)

        ' The object is only created here; handlers are attached before FSConnect so the first
        ' messages are captured.
        sim = New Sim_Main(mode)
        AddHandler sim.sendGeneralMessage, Sub(value) messages.Add(value)
        AddHandler sim.simConnected, Sub(value) connected.Add(value)
        AddHandler sim.sendGeneralData, Sub(value) general = value
        AddHandler sim.sendLightsData, Sub(value) lights = value
        AddHandler sim.sendInstrumentData, Sub(value) instruments = value
        AddHandler sim.sendEngineData, Sub(value) engines = value
        AddHandler sim.sendEnvironmentData, Sub(value) environment = value
        AddHandler sim.sendControlsData, Sub(value) controls = value
        AddHandler sim.sendCofGData, Sub(value) cofg = value
        AddHandler sim.sendPayloadData, Sub(value)
                                            payload = value
                                            payloads += 1
                                        End Sub
        AddHandler sim.sendWeatherData, Sub(value) weather = value.METAR_Str
    End Sub

    Private Sub Connect(ByVal mode As String)
        Start(mode)
        sim.FSConnect()
        ' A payload delivery is the sign that data is flowing in either mode.
        Assert.True(Pump(Function() payloads > 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes whichever Sim_Main was created last.
        If sim IsNot Nothing Then sim.FSClose()
    End Sub

    <Theory>
    <InlineData("FSX")>
    <InlineData("FS9")>
    Sub EitherSimulatorsDataArrivesInTheCommonStructures(ByVal mode As String)
        Connect(mode)

        Assert.Equal("Test Jet", general.title)
        Assert.True(lights.beaconOn And Not lights.navOn)
        Assert.Equal(2000, engines.hydraulic2pressure)
        Assert.Equal(3000, engines.hydraulic3pressure)
        Assert.Equal(140.0F, instruments.airspeedIndicated)
        Assert.Equal(51.47, environment.latitude, 4)
        Assert.Equal(51.47F, general.latitude, 4)
        Assert.True(controls.gearPosn)
        Assert.Equal(0.2, cofg.CofGPerc)
        Assert.Contains(True, connected)
        ' FSX reports a finished connection, while FS9 reports only that a request was sent.
        Assert.Contains(If(mode = "FSX", "Sim Msg: Connected to FS", "Sim Msg: Connection request sent ..."), messages)
    End Sub

    <Theory>
    <InlineData("FSX", "Sim Msg: Failed to connect - Please ensure FS is running")>
    <InlineData("FS9", "FSUIPC Cannot Be initialized, please ensure that FS9 is running")>
    Sub ConnectWithoutASimulatorReportsIt(ByVal mode As String, ByVal message As String)
        Start(mode)
        ' Both simulators are stopped so either mode finds nothing; each mode has its own failure
        ' text.
        SimConnect.QuitSimulator()
        FSUIPC_Declares.StopSimulator()

        sim.FSConnect()

        Assert.Contains(message, messages)
    End Sub

    <Fact>
    Sub EventsReachEitherSimulator()
        Connect("FSX")
        ' Id 5 gives TOGGLE_PITOT_BLOCKAGE, the same name id 5 gives in WelmeTec; under FSX the
        ' text argument plays no part in the result.
        sim.FSSendEvents(5, "ignored")
        Assert.Equal({"TOGGLE_PITOT_BLOCKAGE"}, SimConnect.SentEvents)
        sim.FSClose()

        Connect("FS9")
        ' The text 118.70 is expected at offset &H3118 as &H1870, its digits after the leading 1
        ' read as hex digits.
        sim.FSSendEvents(17, "118.70")
        Assert.Equal(&H1870S, BitConverter.ToInt16(FSUIPC_Declares.SimMemory, &H3118))
    End Sub

    <Fact>
    Sub WeatherIsAskedOnlyUnderFsx()
        Connect("FSX")
        sim.RequestWeather("EGLL")
        Assert.True(Pump(Function() weather IsNot Nothing))
        weather = Nothing
        ' EGLL is the only station set, so the coordinate request must return it.
        sim.RequestWeather(51.5F, -0.5F)
        Assert.True(Pump(Function() weather IsNot Nothing))
        Assert.StartsWith("EGLL", weather)
        sim.FSClose()

        weather = Nothing
        Connect("FS9")
        sim.RequestWeather("EGLL")
        sim.RequestWeather(51.5F, -0.5F)
        ' Under FS9 neither request produces weather, so Pump runs its full one second and returns
        ' False.
        Assert.False(Pump(Function() weather IsNot Nothing, 1))
    End Sub

    <Fact>
    Sub PayloadWritesComeBackInTheNextPayloadData()
        Connect("FSX")
        ' A new structure leaves every other station at 0; only 56 and 57 are written.
        Dim stations As New Sim_Structs.Struct7
        stations.payloadStationweight56 = 56
        stations.payloadStationweight57 = 57
        sim.UpdatePayloadData(stations)
        Dim seen As Integer = payloads
        Assert.True(Pump(Function() payloads > seen))
        Assert.Equal(57.0F, payload.payloadStationweight57)
        sim.FSClose()

        Connect("FS9")
        ' Indexes 0 to 60 give 61 weights, matching the station count passed below.
        Dim weights(60) As Double
        weights(57) = 570
        sim.UpdatePayloadData(weights, 61, 1000)
        weights(57) = 575
        ' The next payload data is expected to show 570 from UpdatePayloadData, while memory at
        ' 12480 holds 575 from RefreshPayloadData.
        sim.RefreshPayloadData(weights, 61, 1000)
        seen = payloads
        Assert.True(Pump(Function() payloads > seen))
        Assert.Equal(570.0F, payload.payloadStationweight57)
        Assert.Equal(575.0, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, 12480))
    End Sub

    <Fact>
    Sub ScrollMessagesAndClosesWorkInBothModes()
        Start("FSX")
        ' FSClose before any FSConnect must not throw.
        sim.FSClose()
        Connect("FSX")
        sim.SendScrollMessage("Boarding")
        Assert.Equal({"Boarding"}, SimConnect.ShownTexts)
        sim.FSClose()
        ' After a close, the last simConnected value must be False.
        Assert.Equal(False, connected(connected.Count - 1))

        Start("FS9")
        sim.FSClose()
        Connect("FS9")
        sim.SendScrollMessage("Boarding")
        ' Under FS9 the scroll text is written as ASCII into SimMemory at 13184, and its first 8
        ' bytes are read back.
        Assert.Equal("Boarding", Encoding.ASCII.GetString(FSUIPC_Declares.SimMemory, 13184, 8))
        sim.FSClose()
        Assert.Equal(False, connected(connected.Count - 1))
    End Sub
End Class
