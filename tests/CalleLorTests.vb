Imports System.Text
Imports CalleLor
Imports Xunit

''' <summary>
''' Tests FSUIPC_Main against a simulated simulator whose memory is the byte array
''' FSUIPC_Declares.SimMemory. The constructor subscribes to the link's events, storing each payload
''' into a field, and starts the simulator. Dispose closes the link after every test. Tests Poke
''' values at offsets before Connect, then wait with Pump until the polled structures or flags
''' arrive, and assert the decoded values. Writes go the other way: tests call a send method and
''' read the bytes back from SimMemory.
''' </summary>
Public Class CalleLorTests
    Implements IDisposable

    Private ReadOnly fsuipc As New FSUIPC_Main
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly connected As New List(Of Boolean)
    Private general As FSUIPC_Structs.Struct1
    Private payload As FSUIPC_Structs.Struct7
    ''' <summary>
    ''' payloads counts payload events, so a test can wait for the first complete poll before
    ''' reading any structure.
    ''' </summary>
    Private payloads As Integer

    Public Sub New()
        AddHandler fsuipc.sendSimMessage, Sub(value) messages.Add(value)
        AddHandler fsuipc.simConnected, Sub(value) connected.Add(value)
        AddHandler fsuipc.sendGeneralData, Sub(value) general = value
        AddHandler fsuipc.sendPayloadData, Sub(value)
                                               payload = value
                                               payloads += 1
                                           End Sub
        FSUIPC_Declares.StartSimulator()
        ' Flap detents every 4095 give five settings; FS always reports some.
        Poke(15354, BitConverter.GetBytes(4095S))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fsuipc.FSUIPC_Close()
    End Sub

    ''' <summary>
    ''' Bytes from BitConverter are in the machine's byte order, and SimMemory is read with the same
    ''' converter, so the values round-trip.
    ''' </summary>
    Private Shared Sub Poke(ByVal offset As Integer, ByVal bytes() As Byte)
        bytes.CopyTo(FSUIPC_Declares.SimMemory, offset)
    End Sub

    <Fact>
    Sub ConnectWithoutTheSimulatorFails()
        ' Stopping the simulator first means Connect must report exactly one message and one
        ' False, with no retry.
        FSUIPC_Declares.StopSimulator()

        fsuipc.Connect()

        Assert.Equal({"FSUIPC Cannot Be initialized, please ensure that FS9 is running"}, messages)
        Assert.Equal({False}, connected)
    End Sub

    <Fact>
    Sub ThePollCarriesTheValuesSetInTheOffsets()
        Dim lights As FSUIPC_Structs.Struct2, instruments As FSUIPC_Structs.Struct3, engines As FSUIPC_Structs.Struct4
        Dim environment As FSUIPC_Structs.Struct5, controls As FSUIPC_Structs.Struct6, cofg As FSUIPC_Structs.Struct8
        Dim crashed As Boolean
        AddHandler fsuipc.sendLightingData, Sub(value) lights = value
        AddHandler fsuipc.sendInstrumentData, Sub(value) instruments = value
        AddHandler fsuipc.sendEngineData, Sub(value) engines = value
        AddHandler fsuipc.sendEnvironmentData, Sub(value) environment = value
        AddHandler fsuipc.sendControlData, Sub(value) controls = value
        AddHandler fsuipc.sendCofGData, Sub(value) cofg = value
        AddHandler fsuipc.simCrashed, Sub() crashed = True
        Poke(&H3D00, Encoding.ASCII.GetBytes("Test Jet"))
        ' Half of 10001750·2^32 decodes to 45 degrees of latitude, so the full value stands for 90
        ' degrees.
        Poke(&H560, BitConverter.GetBytes(10001750L * 65536 * 65536 \ 2))
        ' The value 5 sets bits 0 and 2. The asserts expect nav and landing lights on and the
        ' beacon off.
        Poke(&HD0C, BitConverter.GetBytes(5S))
        ' Indicated airspeed is stored times 128, so 32000 decodes to 250 knots.
        Poke(&H2BC, BitConverter.GetBytes(250 * 128))
        Poke(&H894, BitConverter.GetBytes(1S))
        ' 8192 is half of 16384, so engine 4's throttle reads as 50.
        Poke(&HA54, BitConverter.GetBytes(8192S))
        Poke(11944, BitConverter.GetBytes(0.25))
        Poke(1550, BitConverter.GetBytes(1))
        Poke(12024, BitConverter.GetBytes(0.3))
        Poke(&H13FC, BitConverter.GetBytes(2))
        Poke(&H1430, BitConverter.GetBytes(200.0))
        ' Each field is followed by a set neighbour that a too-wide read would take in.
        Poke(&H36C, {1, 1})
        Poke(&H570, BitConverter.GetBytes(1000L * 65536 * 65536))
        ' 100 in the high 16 bits is 100 m above ground, which converts to 328.084 ft.
        Poke(&H31E4, BitConverter.GetBytes(100 * 65536))
        ' 0xC0000000 is three quarters of 2^32, and 0.75 × 360 gives a heading of 270.
        Poke(&H580, BitConverter.GetBytes(&HC0000000UI))
        Poke(&H584, BitConverter.GetBytes(7))
        ' 16384 out of 65536 is a quarter turn, so the wind direction is 90 degrees.
        Poke(&HE92, BitConverter.GetBytes(16384S))
        Poke(&HE94, BitConverter.GetBytes(5S))

        fsuipc.Connect()

        Assert.True(Pump(Function() payloads > 0))
        Assert.Equal("Test Jet", general.title)
        Assert.Equal(45.0, general.latitude, 6)
        Assert.Equal(5, lights.lightsStates)
        Assert.True(lights.navOn And lights.landingOn And Not lights.beaconOn)
        Assert.Equal(250.0F, instruments.airspeedIndicated)
        Assert.True(engines.engine1Running)
        Assert.Equal(50, engines.engineThrottleLeverPosn4)
        Assert.Equal(45.0, environment.latitude, 6)
        Assert.Equal(328.084, environment.altitudeAboveGround, 3)
        Assert.Equal(270.0F, environment.heading)
        Assert.Equal(90.0F, environment.windDirection)
        Assert.True(instruments.stallWarning And instruments.overspeedWarning)
        Assert.Equal(0.25, controls.aileronDeflection)
        Assert.True(controls.gearRetractable)
        Assert.Equal(5, controls.numFlapSettings)
        Assert.Equal(0.3, cofg.CofGPerc)
        Assert.Equal(200.0F, payload.payloadStationweight01)
        Assert.Contains(True, connected)

        ' The crash flag is set only after the link is up, so the test checks the event raised
        ' while polling.
        Poke(&H840, BitConverter.GetBytes(1S))
        Assert.True(Pump(Function() crashed))
    End Sub

    <Fact>
    Sub AnAircraftWithoutFlapsStillSendsItsControls()
        Dim controls As FSUIPC_Structs.Struct6
        Dim sent As Boolean
        AddHandler fsuipc.sendControlData, Sub(value)
                                               controls = value
                                               sent = True
                                           End Sub
        ' Zero flap increments must still send controls with zero settings, and the link must stay
        ' open.
        Poke(15354, BitConverter.GetBytes(0S))

        fsuipc.Connect()

        Assert.True(Pump(Function() sent))
        Assert.Equal(0, controls.numFlapSettings)
        Assert.DoesNotContain("Sim Msg: Connection closed", messages)
    End Sub

    <Fact>
    Sub SendEventsWriteTheirOffsets()
        fsuipc.Connect()

        fsuipc.SendEvents(0)
        fsuipc.SendEvents(16, "123.45")
        fsuipc.SendEvents(19, "110.50")

        ' The COM frequency 123.45 is written as 0x2345: the digits in hex without the leading 1.
        ' NAV 110.50 is written the same way as 0x1050.
        Assert.Equal(&H10309, BitConverter.ToInt32(FSUIPC_Declares.SimMemory, &H3110))
        Assert.Equal(&H2345S, BitConverter.ToInt16(FSUIPC_Declares.SimMemory, &H34E))
        Assert.Equal(&H1050S, BitConverter.ToInt16(FSUIPC_Declares.SimMemory, &H352))
    End Sub

    <Fact>
    Sub PayloadWritesReachTheStationsAndTheNextPollReadsThemBack()
        Poke(&H13FC, BitConverter.GetBytes(2))
        fsuipc.Connect()

        fsuipc.SetPayloadData({100.0, 200.0}, 2, 1000.0)

        ' Station weights are doubles 0x30 bytes apart, starting at 0x1400.
        Assert.Equal(100.0, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, &H1400))
        Assert.Equal(200.0, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, &H1430))
        ' 12480 receives the total of 300, and 12488 receives that total divided by 32.174. 15356
        ' receives the given 1000 plus 300 × 256.
        Assert.Equal(300.0, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, 12480))
        Assert.Equal(300 / 32.174, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, 12488), 6)
        Assert.Equal(1000.0 + 300 * 256, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, 15356))

        ' RefreshPayloadData rewrites only the total (50 + 25 = 75) and leaves the stations as set
        ' before.
        fsuipc.RefreshPayloadData({50.0, 25.0}, 2, 0.0)
        Assert.Equal(75.0, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, 12480))
        Assert.Equal(100.0, BitConverter.ToDouble(FSUIPC_Declares.SimMemory, &H1400))

        Assert.True(Pump(Function() payloads > 0))
        Assert.Equal(100.0F, payload.payloadStationweight00)
        Assert.Equal(200.0F, payload.payloadStationweight01)
    End Sub

    <Fact>
    Sub SendScrollMessageWritesTheTextAndScrollParameter()
        fsuipc.Connect()

        fsuipc.SendScrollMessage("Hello FS")

        ' The text is followed by a zero terminator, and -10 is written as the scroll parameter at
        ' 13050.
        Assert.Equal("Hello FS" & ChrW(0), Encoding.ASCII.GetString(FSUIPC_Declares.SimMemory, 13184, 9))
        Assert.Equal(-10S, BitConverter.ToInt16(FSUIPC_Declares.SimMemory, 13050))
    End Sub

    <Fact>
    Sub CloseAndASilentSimulatorEndTheLink()
        Poke(&H3D00, Encoding.ASCII.GetBytes("Test Jet"))
        fsuipc.Connect()
        Assert.True(Pump(Function() connected.Contains(True)))

        ' The simulator still runs after a close, and a new link polls it again.
        fsuipc.FSUIPC_Close()
        general = Nothing
        fsuipc.Connect()
        Assert.True(Pump(Function() general.title = "Test Jet"), String.Join("|", messages))

        FSUIPC_Declares.StopSimulator()

        ' Once the simulator stops, the poll drops the view, raises a final False and reports the
        ' close.
        Assert.True(Pump(Function() FSUIPC_Data.m_pView = 0))
        Assert.Equal(False, connected(connected.Count - 1))
        Assert.Contains("Sim Msg: Connection closed", messages)
        fsuipc.FSUIPC_Close()
    End Sub

    <Fact>
    Sub TheQueueFailsBeforeOpenAndWhenFullAndServesSeveralReads()
        Dim functions As New FSUIPC_Functions
        Dim token, result As Integer
        ' A read queued before any Connect fails with result 9.
        Assert.False(functions.FSUIPC_Read(&H3304, 4, token, result))
        Assert.Equal(9, result)

        fsuipc.Connect()
        ' Asking for 40000 bytes fails with result 15.
        Assert.False(functions.FSUIPC_Read(0, 40000, token, result))
        Assert.Equal(15, result)

        Dim version, fsVersion As Integer, first, second As Integer
        Poke(&H2BC, BitConverter.GetBytes(777))
        Assert.True(functions.FSUIPC_Read(&H3304, 4, first, result))
        Assert.True(functions.FSUIPC_Read(&H2BC, 4, second, result))
        ' FSUIPC_Get fails until FSUIPC_Process has run. After that, both queued reads are served
        ' from one Process call.
        Assert.False(functions.FSUIPC_Get(first, fsVersion))
        Assert.True(functions.FSUIPC_Process(result))
        Assert.True(functions.FSUIPC_Get(first, fsVersion))
        Assert.True(functions.FSUIPC_Get(second, version))
        Assert.Equal(&H39990000, fsVersion)
        Assert.Equal(777, version)
    End Sub
End Class
