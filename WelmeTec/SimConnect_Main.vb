' Wraps one SimConnect session with the simulator and turns its callbacks into typed events for
' the rest of the client. connect creates the shared session, has each per-area helper register
' definitions and requests, subscribes to pause and crash events and maps toggle events. A 500 ms
' timer then polls for queued messages, which SimConnect dispatches to the OnRecv handlers here.
' Those handlers cast each payload to its struct, add locally tracked pause and jetway state, and
' raise one send event per area. closeConnection resets the connection flags after a user close, a
' quit message or a failed connect.
Option Compare Text
Imports Microsoft.FlightSimulator.SimConnect
Imports WelmeTec.SimConnectStructs
Imports System.Runtime.InteropServices

Public Class SimConnect_Main
    ''' <summary>
    ''' Windows Forms timer, so Tick runs on the UI thread; New sets the 500 ms interval, connect
    ''' starts the timer and closeConnection stops it.
    ''' </summary>
    Private WithEvents mTimer As New System.Windows.Forms.Timer

    ''' <summary>
    ''' True once general data with a non-null title has arrived on the current connection; it
    ''' guards simConnected so that event is raised once when the connection is established and once
    ''' when it closes.
    ''' </summary>
    Private mConnected As Boolean
    ''' <summary>
    ''' Written by getSimConnectVersion for each matching directory, so after the scan it holds the
    ''' version text of the last directory visited.
    ''' </summary>
    Private mSimConnectVersion As String

    ''' <summary>
    ''' Created only when getSimConnectVersion finds a SimConnect directory whose third version
    ''' component is above zero.
    ''' </summary>
    Private mSimConnectContextHelper As SimConnect_ActivationContextHelper
    'MAIN COMPONENT: Used for communicating with SimConnect Server
    Public Shared fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect = Nothing

    ''' <summary>
    ''' Passed to the SimConnect constructor as its user event ID; because the window handle is
    ''' zero, messages are fetched by polling in Recieve.
    ''' </summary>
    Private Const WM_USER_SIMCONNECT As Integer = &H412
    'HANDLERS FOR SENDING DATA BACK TO IVAO CLIENT
    Private WithEvents mSimconnectBaseData As New SimConnect_BaseData
    ''' <summary>
    ''' Each helper registers its own data definitions and requests on the shared session and
    ''' reports text through its sendData event, which is relayed at the end of the class.
    ''' </summary>
    Private WithEvents mSimconnectInstruments As New SimConnect_Instruments
    Private WithEvents mSimconnectLights As New SimConnect_Lights
    Private WithEvents mSimconnectEngines As New SimConnect_Engines
    Private WithEvents mSimconnectEnvironment As New SimConnect_Environment
    Private WithEvents mSimconnectControls As New SimConnect_Controls
    Private WithEvents mSimconnectWx As New SimConnect_Wx_Main
    Private WithEvents mSimconnectPayload As New SimConnect_Payload
    Private WithEvents mSimconnectCofG As New SimConnect_CofG
    ''' <summary>
    ''' Set once payload stations are registered for this connection, so registration in the
    ''' general-data handler runs only on the first report that has stations; closeConnection resets
    ''' it.
    ''' </summary>
    Private stationsRegistered As Boolean

    ''' <summary>
    ''' Last known position, with altitude from the instruments data; in this class they are read
    ''' only by initDataRequest, so a first connect requests nearest weather at zeros and a
    ''' reconnect uses values from the previous session.
    ''' </summary>
    Private mLat As Single = 0
    Private mLong As Single = 0
    Private mAlt As Single = 0
    ''' <summary>
    ''' Follows the paused and unpaused system events and is copied into each general data struct
    ''' before it is raised.
    ''' </summary>
    Private mPaused As Boolean = False

    ''' <summary>
    ''' Flipped each time the jetway toggle is transmitted without error, never read back from the
    ''' sim, and copied into general data.
    ''' </summary>
    Private mJetwayOpen As Boolean = False


    ''' <summary>
    ''' Raised with True on the first general data that has a title, and with False when an
    ''' established connection closes.
    ''' </summary>
    Public Event simConnected(value As Boolean)
    Public Event simCrashed()
    ''' <summary>
    ''' Single text channel for status lines, SimConnect exception names and all helper sendData
    ''' messages.
    ''' </summary>
    Public Event sendSimconnectMessage(value As String)
    Public Event sendWeatherData(value As StructWeather)
    Public Event sendControlData(value As Struct6)
    Public Event sendEnvironmentData(value As Struct5)
    Public Event sendEngineData(value As Struct4)
    Public Event sendInstrumentData(value As Struct3)
    Public Event sendLightingData(value As Struct2)
    Public Event sendGeneralData(value As Struct1)
    Public Event sendPayloadData(value As Struct7)
    Public Event sendCofGData(value As Struct8)


    ''' <summary>
    ''' The session field is Shared, so clearing it here also drops the session reference for any
    ''' other instance of this class.
    ''' </summary>
    Public Sub New()
        fsx_simconnect = Nothing
        mTimer.Interval = 500

    End Sub

    ''' <summary>
    ''' Each tick processes pending SimConnect messages, which runs the handlers added in
    ''' initDataRequest on this same thread.
    ''' </summary>
    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        'Check for message from SimConnect Server
        If (fsx_simconnect IsNot Nothing) Then
            Recieve()
        End If

    End Sub

    ''' <summary>
    ''' Scans the Windows side-by-side manifest folders for SimConnect directories, picks the one
    ''' whose SimConnect.dll has the highest third version component, and creates the activation
    ''' context helper if any qualifies.
    ''' </summary>
    Private Sub getSimConnectVersion()
        Dim windir As String
        windir = Environment.GetEnvironmentVariable("windir")

        ' Check every directory under WinSxS\Manifests
        Dim di As New IO.DirectoryInfo(windir + "\WinSxS\Manifests")
        Dim diar1 As IO.DirectoryInfo() = di.GetDirectories()

        Dim dra As IO.DirectoryInfo
        Dim versionnum As Integer
        ' Starting at 0 means a directory is chosen only when its third version component is
        ' greater than 0.
        Dim versionmax As Integer = 0
        Dim maxpath As String = Nothing

        Dim fileversion As String
        Dim directoryname As String
        Dim looksatstring As Boolean = False

        For Each dra In diar1
            directoryname = dra.FullName
            ' Option Compare Text makes InStr ignore case, so any directory whose full path
            ' contains simconnect in any casing is examined.
            If InStr(directoryname, "SimConnect") > 0 Then
                ' Check version number of the library

                ' fileversion is of form:
                ' version (xxx)
                ' We just want the version number
                Dim SimConnectDLLInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(directoryname + "\SimConnect.dll")
                fileversion = SimConnectDLLInfo.FileVersion
                Dim fileversionarr As String()
                fileversionarr = fileversion.Split("(")
                mSimConnectVersion = fileversionarr(0).Trim()

                Dim mSimConnectVersionArr As String()
                mSimConnectVersionArr = mSimConnectVersion.Split(".")
                ' The third dotted part is the compared number, 345 in the example above; a
                ' version string with fewer than three parts or a non-numeric third part throws
                ' here, and nothing in this method catches it.
                versionnum = CInt(mSimConnectVersionArr(2))

                If versionmax < versionnum Then
                    versionmax = versionnum
                    maxpath = directoryname
                End If

            End If
        Next

        ' maxpath is only tested for presence; the selected path itself is not passed on to the
        ' helper.
        If maxpath IsNot Nothing Then
            ' Found one
            mSimConnectContextHelper = New SimConnect_ActivationContextHelper
        End If

    End Sub
    ''' <summary>
    ''' A session is opened only when none exists, so calling this while connected does nothing.
    ''' </summary>
    Public Sub connect()
        Try
            If fsx_simconnect Is Nothing Then

                ' The constructor throws when no simulator accepts the connection, which lands in
                ' the Catch below; the zero handle and Nothing event handle leave message delivery
                ' to Recieve.
                fsx_simconnect = New Microsoft.FlightSimulator.SimConnect.SimConnect("XPax Managed Data Request", _
                                                           System.IntPtr.Zero, _
                                                           WM_USER_SIMCONNECT, _
                                                           Nothing, _
                                                           0)
                ' Setup runs before the timer starts, and since messages are processed only in
                ' Recieve, every handler added in initDataRequest is in place before the first
                ' reply is handled.
                initDataRequest()
                RaiseEvent sendSimconnectMessage("Sim Msg: Connection request sent ...")
                'Start Timer for checking messages
                mTimer.Start()

                'Map client events
                MapClientEvents()
            End If

        Catch ex As Exception
            ' A failure in creation, setup or event mapping ends here; closeConnection then
            ' disposes any partly built session and stops the timer.
            RaiseEvent sendSimconnectMessage("Sim Msg: Failed to connect - Please ensure FS is running")
            closeConnection()
        End Try
    End Sub
    ''' <summary>
    ''' With no session only the timer is stopped; otherwise the session is disposed and cleared,
    ''' station registration is reset for the next connection, and simConnected(False) is raised
    ''' only if the connection had been reported as established.
    ''' </summary>
    Public Sub closeConnection()

        If fsx_simconnect IsNot Nothing Then
            ' Dispose serves the same purpose as SimConnect_Close()
            fsx_simconnect.Dispose()
            fsx_simconnect = Nothing
            stationsRegistered = False
            RaiseEvent sendSimconnectMessage("Sim Msg: Connection closed")
            If mConnected = True Then
                mConnected = False
                RaiseEvent simConnected(mConnected)
            End If

        End If
        mTimer.Stop()

    End Sub
    ''' <summary>
    ''' Each helper registers its definitions before the request that uses them; payload is left out
    ''' here because its station count is only known once general data arrives.
    ''' </summary>
    Private Sub initDataRequest()
        '    Create Definitions
        '    Request data structures
        '    Register receipt handler
        '    Request system state change notifications

        ' listen to connect and quit msgs
        AddHandler fsx_simconnect.OnRecvOpen, AddressOf fsx_simconnect_OnRecvOpen
        AddHandler fsx_simconnect.OnRecvQuit, AddressOf fsx_simconnect_OnRecvQuit

        ' listen to exceptions
        AddHandler fsx_simconnect.OnRecvException, AddressOf fsx_simconnect_OnRecvException

        'Register Data Definitions
        mSimconnectBaseData.RegisterBaseDataDefs(fsx_simconnect)
        mSimconnectLights.RegisterLightsDefs(fsx_simconnect)
        mSimconnectInstruments.RegisterInstrumentDefs(fsx_simconnect)
        mSimconnectEngines.RegisterEngineDefs(fsx_simconnect)
        mSimconnectEnvironment.RegisterEnvironmentDefs(fsx_simconnect)
        mSimconnectControls.RegisterControlsDefs(fsx_simconnect)
        mSimconnectCofG.RegisterCofGDefs(fsx_simconnect)

        'Request Data
        mSimconnectBaseData.requestData(fsx_simconnect)
        mSimconnectLights.RequestData(fsx_simconnect)
        mSimconnectInstruments.RequestData(fsx_simconnect)
        mSimconnectEngines.RequestData(fsx_simconnect)
        mSimconnectEnvironment.RequestData(fsx_simconnect)
        mSimconnectEnvironment.RequestNearestWeather(fsx_simconnect, mLat, mLong, mAlt)
        mSimconnectControls.RequestData(fsx_simconnect)
        mSimconnectCofG.requestData(fsx_simconnect)

        ' listen to receive sim object data
        AddHandler fsx_simconnect.OnRecvSimobjectData, AddressOf fsx_simconnect_OnRecvSimobjectData

        ' listen to receive weather observation event
        AddHandler fsx_simconnect.OnRecvWeatherObservation, AddressOf fsx_simconnect_OnRecvWxObs

        ' listen to events
        AddHandler fsx_simconnect.OnRecvEvent, AddressOf fsx_simconnect_OnReceiveEvent

        ' These IDs are the ones matched in fsx_simconnect_OnReceiveEvent, so pause state and
        ' crash notices arrive there.
        fsx_simconnect.SubscribeToSystemEvent(SimConnectEnums.EVENT_ID.EVENT_PAUSED, "Paused")
        fsx_simconnect.SubscribeToSystemEvent(SimConnectEnums.EVENT_ID.EVENT_UNPAUSED, "Unpaused")

        fsx_simconnect.SubscribeToSystemEvent(SimConnectEnums.EVENT_ID.EVENT_CRASHED, "Crashed")
    End Sub

    ''' <summary>
    ''' Binds each AIRCRAFT_EVENTS ID to a sim event name; SendEvents can transmit only IDs bound
    ''' here, and all twelve are bound once per new session.
    ''' </summary>
    Private Sub MapClientEvents()
        If Not (fsx_simconnect Is Nothing) Then
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE1_FAILURE, "TOGGLE_ENGINE1_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE2_FAILURE, "TOGGLE_ENGINE2_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE3_FAILURE, "TOGGLE_ENGINE3_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE4_FAILURE, "TOGGLE_ENGINE4_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_STATIC_PORT_BLOCKAGE, "TOGGLE_STATIC_PORT_BLOCKAGE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_PITOT_BLOCKAGE, "TOGGLE_PITOT_BLOCKAGE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ELECTRICAL_FAILURE, "TOGGLE_ELECTRICAL_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_VACUUM_FAILURE, "TOGGLE_VACUUM_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_HYDRAULIC_FAILURE, "TOGGLE_HYDRAULIC_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_TOTAL_BRAKE_FAILURE, "TOGGLE_TOTAL_BRAKE_FAILURE")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_AIRCRAFT_EXIT, "TOGGLE_AIRCRAFT_EXIT")
            fsx_simconnect.MapClientEventToSimEvent(SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_JETWAY, "TOGGLE_JETWAY")
        End If

    End Sub
    ''' <summary>
    ''' Sends one mapped toggle to object 0, the user aircraft, with data 0 and the priority-group
    ''' flag. eventID 0 to 3 toggle engine 1 to 4 failure, 4 static port, 5 pitot, 6 electrical, 7
    ''' vacuum, 8 hydraulic, 9 total brake, 10 aircraft exit, 11 jetway; other values do nothing.
    ''' </summary>
    Public Sub SendEvents(ByVal eventID As Integer)
        If Not (fsx_simconnect Is Nothing) Then
            Try
                Select Case eventID
                    Case 0
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE1_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 1
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE2_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 2
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE3_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 3
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ENGINE4_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 6
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_ELECTRICAL_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 8
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_HYDRAULIC_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 9
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_TOTAL_BRAKE_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 4
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_STATIC_PORT_BLOCKAGE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 5
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_PITOT_BLOCKAGE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 7
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_VACUUM_FAILURE, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 10
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_AIRCRAFT_EXIT, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                    Case 11
                        fsx_simconnect.TransmitClientEvent(0, SimConnectEnums.AIRCRAFT_EVENTS.KEY_TOGGLE_JETWAY, 0, SimConnectEnums.GROUP_ID.GROUP0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                        ' The flag flips only after the transmit returned without throwing, so a
                        ' failed send leaves it unchanged.
                        If (mJetwayOpen = True) Then
                            mJetwayOpen = False
                        Else
                            mJetwayOpen = True
                        End If
                End Select

            Catch ex As Exception
                ' Transmit errors become messages instead of reaching the caller.
                RaiseEvent sendSimconnectMessage("Sim Error: " & ex.Message)

            End Try


        End If
    End Sub
    ''' <summary>
    ''' Does nothing without a session; the ICAO string is passed to the weather helper unchanged.
    ''' </summary>
    Public Sub RequestWx(ByVal ICAO As String)
        If Not mSimconnectWx Is Nothing And Not fsx_simconnect Is Nothing Then
            'METAR request based on ICAO
            mSimconnectWx.GetMETAR(fsx_simconnect, ICAO)
        End If

    End Sub
    ''' <summary>
    ''' Position-based variant, guarded the same way and passing latitude and longitude to the
    ''' weather helper.
    ''' </summary>
    Public Sub RequestWx(ByVal lat As Single, ByVal lon As Single)
        If Not mSimconnectWx Is Nothing And Not fsx_simconnect Is Nothing Then
            mSimconnectWx.GetMETAR(fsx_simconnect, lat, lon)
        End If
    End Sub

    Private Sub fsx_simconnect_OnRecvOpen(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As SIMCONNECT_RECV_OPEN)
        RaiseEvent sendSimconnectMessage("Sim Msg: Connected to FS")

    End Sub
    ''' <summary>
    ''' A quit from the sim ends the session through the same path as a manual close, including the
    ''' disconnected event.
    ''' </summary>
    Private Sub fsx_simconnect_OnRecvQuit(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As SIMCONNECT_RECV)
        RaiseEvent sendSimconnectMessage("Sim Msg: FS has exited")

        closeConnection()
    End Sub

    ''' <summary>
    ''' Turns the numeric dwException code into its SimConnect exception name for the message
    ''' stream; for example code 3 ends the text with UNRECOGNIZED_ID, and codes above 37 get the
    ''' unknown-error text.
    ''' </summary>
    Private Sub fsx_simconnect_OnRecvException(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As SIMCONNECT_RECV_EXCEPTION)
        Dim errStr As String = "Sim Msg: Exception received: "
        Select Case data.dwException
            Case 0
                errStr += "SIMCONNECT_EXCEPTION_NONE"
            Case 1
                errStr += "SIMCONNECT_EXCEPTION_ERROR"
            Case 2
                errStr += "SIMCONNECT_EXCEPTION_SIZE_MISMATCH"
            Case 3
                errStr += "SIMCONNECT_EXCEPTION_UNRECOGNIZED_ID"
            Case 4
                errStr += "SIMCONNECT_EXCEPTION_UNOPENED"
            Case 5
                errStr += "SIMCONNECT_EXCEPTION_VERSION_MISMATCH"
            Case 6
                errStr += "SIMCONNECT_EXCEPTION_TOO_MANY_GROUPS"
            Case 7
                errStr += "SIMCONNECT_EXCEPTION_NAME_UNRECOGNIZED"
            Case 8
                errStr += "SIMCONNECT_EXCEPTION_TOO_MANY_EVENT_NAMES"
            Case 9
                errStr += "SIMCONNECT_EXCEPTION_EVENT_ID_DUPLICATE"
            Case 10
                errStr += "SIMCONNECT_EXCEPTION_TOO_MANY_MAPS"
            Case 11
                errStr += "SIMCONNECT_EXCEPTION_TOO_MANY_OBJECTS"
            Case 12
                errStr += "SIMCONNECT_EXCEPTION_TOO_MANY_REQUESTS"
            Case 13
                errStr += "SIMCONNECT_EXCEPTION_WEATHER_INVALID_PORT"
            Case 14
                errStr += "SIMCONNECT_EXCEPTION_WEATHER_INVALID_METAR"
            Case 15
                errStr += "SIMCONNECT_EXCEPTION_WEATHER_UNABLE_TO_GET_OBSERVATION"
            Case 16
                errStr += "SIMCONNECT_EXCEPTION_WEATHER_UNABLE_TO_CREATE_STATION"
            Case 17
                errStr += "SIMCONNECT_EXCEPTION_WEATHER_UNABLE_TO_REMOVE_STATION"
            Case 18
                errStr += "SIMCONNECT_EXCEPTION_INVALID_DATA_TYPE"
            Case 19
                errStr += "SIMCONNECT_EXCEPTION_INVALID_DATA_SIZE"
            Case 20
                errStr += "SIMCONNECT_EXCEPTION_DATA_ERROR"
            Case 21
                errStr += "SIMCONNECT_EXCEPTION_INVALID_ARRAY"
            Case 22
                errStr += "SIMCONNECT_EXCEPTION_CREATE_OBJECT_FAILED"
            Case 23
                errStr += "SIMCONNECT_EXCEPTION_LOAD_FLIGHTPLAN_FAILED"
            Case 24
                errStr += "SIMCONNECT_EXCEPTION_OPERATION_INVALID_FOR_OJBECT_TYPE"
            Case 25
                errStr += "SIMCONNECT_EXCEPTION_ILLEGAL_OPERATION"
            Case 26
                errStr += "SIMCONNECT_EXCEPTION_ALREADY_SUBSCRIBED"
            Case 27
                errStr += "SIMCONNECT_EXCEPTION_INVALID_ENUM"
            Case 28
                errStr += "SIMCONNECT_EXCEPTION_DEFINITION_ERROR"
            Case 29
                errStr += "SIMCONNECT_EXCEPTION_DUPLICATE_ID"
            Case 30
                errStr += "SIMCONNECT_EXCEPTION_DATUM_ID"
            Case 31
                errStr += "SIMCONNECT_EXCEPTION_OUT_OF_BOUNDS"
            Case 32
                errStr += "SIMCONNECT_EXCEPTION_ALREADY_CREATED"
            Case 33
                errStr += "SIMCONNECT_EXCEPTION_OBJECT_OUTSIDE_REALITY_BUBBLE"
            Case 34
                errStr += "SIMCONNECT_EXCEPTION_OBJECT_CONTAINER"
            Case 35
                errStr += "SIMCONNECT_EXCEPTION_OBJECT_AI"
            Case 36
                errStr += "SIMCONNECT_EXCEPTION_OBJECT_ATC"
            Case 37
                errStr += "SIMCONNECT_EXCEPTION_OBJECT_SCHEDULE"
            Case Else
                errStr += "UNKOWN ERROR"
        End Select
        RaiseEvent sendSimconnectMessage(errStr)

    End Sub

    ''' <summary>
    ''' Routes each data packet by request ID; the payload sits in dwData(0) and is cast to that
    ''' area's struct, so each struct layout must match the definition its helper registered.
    ''' </summary>
    Private Sub fsx_simconnect_OnRecvSimobjectData(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As SIMCONNECT_RECV_SIMOBJECT_DATA)
        Dim lights As Struct2
        Dim gen As Struct1
        Dim engine As Struct4
        Dim instruments As Struct3
        Dim environment As Struct5
        Dim control As Struct6
        Dim cofg As Struct8

        Dim payload As Struct7

        Select Case data.dwRequestID
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_GENERAL
                gen = CType(data.dwData(0), Struct1)
                ' Pause and jetway come from local tracking and overwrite whatever the packet
                ' carried in those fields.
                gen.simPaused = mPaused
                gen.jetwayOpen = mJetwayOpen

                ' The first general packet with stations on this connection registers and requests
                ' payload data; later packets skip this until closeConnection clears the flag.
                If gen.numStations > 0 AndAlso stationsRegistered = False Then
                    mSimconnectPayload.RegisterPayloadStations(fsx_simconnect, gen.numStations)
                    mSimconnectPayload.requestData(fsx_simconnect)
                    stationsRegistered = True
                End If

                RaiseEvent sendGeneralData(gen)

                'Send event to indicate simconnected
                If mConnected = False AndAlso gen.title IsNot Nothing Then
                    ' Later packets leave mConnected True without raising the event again.
                    mConnected = True
                    RaiseEvent simConnected(mConnected)
                End If

                'Set current lat/long, used for submitting of weather request
                mLat = gen.latitude
                mLong = gen.longitude
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_LIGHTS
                lights = CType(data.dwData(0), Struct2)
                ' SetLights fills the boolean fields in place from the bitmask before the struct
                ' is raised.
                SetLights(lights)
                RaiseEvent sendLightingData(lights)

            Case SimConnectEnums.DATA_REQUESTS.REQUEST_INSTRUMENTS
                instruments = CType(data.dwData(0), Struct3)
                RaiseEvent sendInstrumentData(instruments)
                ' Only place mAlt changes; it feeds the nearest-weather request made in
                ' initDataRequest.
                mAlt = instruments.indicatedAltitude

            Case SimConnectEnums.DATA_REQUESTS.REQUEST_ENGINES
                engine = CType(data.dwData(0), Struct4)
                RaiseEvent sendEngineData(engine)
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_ENVIRONMENT
                environment = CType(data.dwData(0), Struct5)
                RaiseEvent sendEnvironmentData(environment)
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_CONTROLS
                control = CType(data.dwData(0), Struct6)
                RaiseEvent sendControlData(control)
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_PAYLOAD
                payload = CType(data.dwData(0), Struct7)
                RaiseEvent sendPayloadData(payload)
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_COFG
                cofg = CType(data.dwData(0), Struct8)
                RaiseEvent sendCofGData(cofg)
            Case Else
                ' Request IDs not handled above are reported by number.
                RaiseEvent sendSimconnectMessage("Sim Msg: Unknown request ID: " & data.dwRequestID.ToString)
        End Select



    End Sub

    ''' <summary>
    ''' Only REQUEST_WEATHER observations are forwarded, as a StructWeather holding the raw METAR
    ''' text; other request IDs are dropped without a message.
    ''' </summary>
    Private Sub fsx_simconnect_OnRecvWxObs(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As SIMCONNECT_RECV_WEATHER_OBSERVATION)

        Dim rID As SimConnectEnums.DATA_REQUESTS
        rID = data.dwRequestID

        Select Case rID
            Case SimConnectEnums.DATA_REQUESTS.REQUEST_WEATHER
                Dim wx As New StructWeather
                wx.METAR_Str = data.szMetar
                RaiseEvent sendWeatherData(wx)

        End Select



    End Sub

    ''' <summary>
    ''' A crash is forwarded at once; pause and unpause only set mPaused, which consumers see in the
    ''' next general data packet. The remaining listed IDs have empty cases and are ignored.
    ''' </summary>
    Private Sub fsx_simconnect_OnReceiveEvent(ByVal sender As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal data As SIMCONNECT_RECV_EVENT)

        Select Case data.uEventID

            Case SimConnectEnums.EVENT_ID.EVENT_CRASHED

                RaiseEvent simCrashed()

            Case SimConnectEnums.EVENT_ID.EVENT_PAUSED
                mPaused = True
            Case SimConnectEnums.EVENT_ID.EVENT_UNPAUSED
                mPaused = False
                'Other events not currently monitored

            Case SimConnectEnums.EVENT_ID.EVENT_1SEC
            Case SimConnectEnums.EVENT_ID.EVENT_4SEC
            Case SimConnectEnums.EVENT_ID.EVENT_6SEC
            Case SimConnectEnums.EVENT_ID.EVENT_SIM_START
            Case SimConnectEnums.EVENT_ID.EVENT_SIM_STOP
            Case SimConnectEnums.EVENT_ID.EVENT_VIEW
            Case SimConnectEnums.EVENT_ID.EVENT_AIRCRAFT_LOADED
            Case SimConnectEnums.EVENT_ID.EVENT_CRASH_RESET
            Case SimConnectEnums.EVENT_ID.EVENT_FLIGHT_LOAD
            Case SimConnectEnums.EVENT_ID.EVENT_FLIGHT_SAVE
            Case SimConnectEnums.EVENT_ID.EVENT_FLIGHTPLAN_ACTIVATED
            Case SimConnectEnums.EVENT_ID.EVENT_PANEL_SPEED_UP
            Case SimConnectEnums.EVENT_ID.EVENT_PANEL_SPEED_DOWN
            Case SimConnectEnums.EVENT_ID.EVENT_SIM_SECONDS
            Case SimConnectEnums.EVENT_ID.EVENT_TEXT


        End Select

    End Sub
    ''' <summary>
    ''' Shows white scrolling text in the sim for 60 seconds, tagged with the EVENT_TEXT ID; does
    ''' nothing without a session.
    ''' </summary>
    Public Sub SendScrollMessage(ByVal messagestr As String)
        'For printing scroll messages to the FS screen
        If Not (fsx_simconnect Is Nothing) Then
            fsx_simconnect.Text(SIMCONNECT_TEXT_TYPE.SCROLL_WHITE, 60, SimConnectEnums.EVENT_ID.EVENT_TEXT, messagestr)
        End If
    End Sub
    ''' <summary>
    ''' Same as SendScrollMessage, but as white print text.
    ''' </summary>
    Public Sub SendPrintMessage(ByVal messagestr As String)
        'This sends a print message to the FS screen
        If Not (fsx_simconnect Is Nothing) Then
            fsx_simconnect.Text(SIMCONNECT_TEXT_TYPE.PRINT_WHITE, 60, SimConnectEnums.EVENT_ID.EVENT_TEXT, messagestr)
        End If
    End Sub

    ''' <summary>
    ''' Used by the timer and callable directly; ReceiveMessage runs the handlers above on the
    ''' calling thread, and an exception becomes a message so later ticks keep polling.
    ''' </summary>
    Public Sub Recieve()
        If Not (fsx_simconnect Is Nothing) Then
            Try
                fsx_simconnect.ReceiveMessage()
            Catch ex As Exception
                RaiseEvent sendSimconnectMessage("Sim Error: " + ex.Message)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Decodes lightsStates into the ten light flags, bit i setting the flag named in the comment
    ''' below. Example: lightsStates = 5 gives bitState 1, 0, 1, 0 and zeros after, so nav and
    ''' landing are on and the rest off.
    ''' </summary>
    Private Sub SetLights(ByRef value As SimConnectStructs.Struct2)
        ' Resets the array to off (0)
        resetStruct(value)
        ' Split into bit array
        Dim lightStates As Long = value.lightsStates
        Dim bitState(9) As Integer

        Dim i As Integer
        ' Calculate all the powers of 2
        For i = 0 To bitState.Length - 1
            ' (mask And 2^i) is either 0 or 2^i, so dividing by 2^i leaves 0 or 1; with mask 5 and
            ' i = 2, 5 And 4 = 4 and 4 / 4 = 1. Bits above 9 are not read.
            bitState(i) = (lightStates And 2 ^ i) / (2 ^ i)

        Next

        ' LIGHT_NAV = 0
        value.navOn = (bitState(0) <> 0)
        ' LIGHT_BEACON = 1
        value.beaconOn = (bitState(1) <> 0)
        ' LIGHT_LANDING = 2
        value.landingOn = (bitState(2) <> 0)
        ' LIGHT_TAXI = 3
        value.taxiOn = (bitState(3) <> 0)
        ' LIGHT_STROBE = 4
        value.strobeOn = (bitState(4) <> 0)
        ' LIGHT_PANEL = 5
        value.panelOn = (bitState(5) <> 0)
        ' LIGHT_RECOGNITION = 6
        value.recognitionOn = (bitState(6) <> 0)
        ' LIGHT_WING = 7
        value.wingOn = (bitState(7) <> 0)
        ' LIGHT_NAVLOGO = 8
        value.logoOn = (bitState(8) <> 0)
        ' LIGHT_CABIN = 9
        value.cabinOn = (bitState(9) <> 0)

    End Sub
    ''' <summary>
    ''' Sets all ten light flags to False; SetLights then assigns each one from the mask.
    ''' </summary>
    Private Sub resetStruct(ByRef value As SimConnectStructs.Struct2)
        value.beaconOn = False
        value.cabinOn = False
        value.landingOn = False
        value.logoOn = False
        value.navOn = False
        value.panelOn = False
        value.recognitionOn = False
        value.strobeOn = False
        value.taxiOn = False
        value.wingOn = False
    End Sub
    ''' <summary>
    ''' Writes the payload struct to object 0, the user aircraft, using the Struct7 definition; it
    ''' has no session check, so it must only be called while connected.
    ''' </summary>
    Public Sub SetPayloadData(s7 As Struct7)

        ' Transmits data to the sim.
        fsx_simconnect.SetDataOnSimObject(SimConnectEnums.DEFINITIONS.Struct7, 0, Microsoft.FlightSimulator.SimConnect.SIMCONNECT_DATA_SET_FLAG.DEFAULT, s7)

    End Sub
    ''' <summary>
    ''' Each helper's sendData text is relayed unchanged through sendSimconnectMessage, and the
    ''' handlers below do the same for the other helpers, giving consumers one message stream.
    ''' </summary>
    Private Sub mSimconnectBaseData_sendData(value As String) Handles mSimconnectBaseData.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectControls_sendData(value As String) Handles mSimconnectControls.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectEngines_sendData(value As String) Handles mSimconnectEngines.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectEnvironment_sendData(value As String) Handles mSimconnectEnvironment.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectInstruments_sendData(value As String) Handles mSimconnectInstruments.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectLights_sendData(value As String) Handles mSimconnectLights.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectCofG_sendData(value As String) Handles mSimconnectCofG.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectPayload_sendData(value As String) Handles mSimconnectPayload.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub
    Private Sub mSimconnectWx_sendData(value As String) Handles mSimconnectWx.sendData
        RaiseEvent sendSimconnectMessage(value)
    End Sub

End Class
