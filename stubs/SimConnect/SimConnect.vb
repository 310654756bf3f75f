' STAND-IN: FSX and its managed SimConnect client are a host this machine lacks. This assembly
' simulates them in-process with only the members WelmeTec calls. The caller starts the simulator,
' sets its named variables and weather stations, and reads back the events and texts it was sent;
' every answer comes from that state.
Imports System.Collections.Generic
Imports System.Reflection

Namespace Microsoft.FlightSimulator.SimConnect

    Public Enum SIMCONNECT_DATATYPE
        INT32 = 1
        INT64
        FLOAT32
        FLOAT64
        STRING256 = 8
    End Enum

    Public Enum SIMCONNECT_PERIOD
        SECOND = 4
    End Enum

    Public Enum SIMCONNECT_DATA_REQUEST_FLAG
        [DEFAULT] = 0
    End Enum

    Public Enum SIMCONNECT_DATA_SET_FLAG
        [DEFAULT] = 0
    End Enum

    Public Enum SIMCONNECT_EVENT_FLAG
        GROUPID_IS_PRIORITY = 16
    End Enum

    Public Enum SIMCONNECT_TEXT_TYPE
        SCROLL_WHITE = 2
        PRINT_WHITE = &H100
    End Enum

    Public Class SIMCONNECT_RECV
    End Class

    Public Class SIMCONNECT_RECV_OPEN
        Inherits SIMCONNECT_RECV
    End Class

    Public Class SIMCONNECT_RECV_EXCEPTION
        Inherits SIMCONNECT_RECV
        Public dwException As UInteger
    End Class

    Public Class SIMCONNECT_RECV_SIMOBJECT_DATA
        Inherits SIMCONNECT_RECV
        Public dwRequestID As UInteger
        Public dwData() As Object
    End Class

    Public Class SIMCONNECT_RECV_WEATHER_OBSERVATION
        Inherits SIMCONNECT_RECV
        Public dwRequestID As UInteger
        Public szMetar As String
    End Class

    Public Class SIMCONNECT_RECV_EVENT
        Inherits SIMCONNECT_RECV
        Public uEventID As UInteger
    End Class

    Public Class SimConnect
        Implements IDisposable

        Public Const SIMCONNECT_OBJECT_ID_USER As UInteger = 0
        Private Const EXCEPTION_WEATHER_UNABLE_TO_GET_OBSERVATION As UInteger = 15

        Public Event OnRecvOpen(ByVal sender As SimConnect, ByVal data As SIMCONNECT_RECV_OPEN)
        Public Event OnRecvQuit(ByVal sender As SimConnect, ByVal data As SIMCONNECT_RECV)
        Public Event OnRecvException(ByVal sender As SimConnect, ByVal data As SIMCONNECT_RECV_EXCEPTION)
        Public Event OnRecvSimobjectData(ByVal sender As SimConnect, ByVal data As SIMCONNECT_RECV_SIMOBJECT_DATA)
        Public Event OnRecvWeatherObservation(ByVal sender As SimConnect, ByVal data As SIMCONNECT_RECV_WEATHER_OBSERVATION)
        Public Event OnRecvEvent(ByVal sender As SimConnect, ByVal data As SIMCONNECT_RECV_EVENT)

#Region "The simulated FSX, set and read by the caller"
        ''' <summary>
        ''' Simulation variables by name ("TITLE", "PAYLOAD STATION WEIGHT:3"), case ignored.
        ''' </summary>
        Public Shared ReadOnly SimVariables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' The sim event names of the client events transmitted, in order.
        ''' </summary>
        Public Shared ReadOnly SentEvents As New List(Of String)
        ''' <summary>
        ''' The texts shown on the simulator's screen, in order.
        ''' </summary>
        Public Shared ReadOnly ShownTexts As New List(Of String)
        Public Shared WeatherMode As String
        Private Shared ReadOnly mStations As New Dictionary(Of String, Double())(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly mMetars As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly mConnections As New List(Of SimConnect)
        Private Shared mRunning As Boolean

        ''' <summary>
        ''' Starts the simulator with no variables, stations, events or texts.
        ''' </summary>
        Public Shared Sub StartSimulator()
            SimVariables.Clear()
            SentEvents.Clear()
            ShownTexts.Clear()
            mStations.Clear()
            mMetars.Clear()
            WeatherMode = Nothing
            mRunning = True
        End Sub

        ''' <summary>
        ''' Quits the simulator: each open connection gets OnRecvQuit on its next ReceiveMessage.
        ''' </summary>
        Public Shared Sub QuitSimulator()
            mRunning = False
            For Each connection As SimConnect In mConnections
                connection.mPending.Enqueue(Nothing)
            Next
        End Sub

        ''' <summary>
        ''' Adds a weather station at a position with its METAR.
        ''' </summary>
        Public Shared Sub SetStation(ByVal icao As String, ByVal latitude As Double, ByVal longitude As Double, ByVal metar As String)
            mStations(icao) = New Double() {latitude, longitude}
            mMetars(icao) = metar
        End Sub

        ''' <summary>
        ''' A system event ("Paused", "Unpaused", "Crashed") reaches each connection subscribed to it.
        ''' </summary>
        Public Shared Sub RaiseSystemEvent(ByVal name As String)
            For Each connection As SimConnect In mConnections
                If connection.mSubscriptions.ContainsKey(name) Then
                    connection.mPending.Enqueue(New SIMCONNECT_RECV_EVENT With {.uEventID = connection.mSubscriptions(name)})
                End If
            Next
        End Sub
#End Region

        Private ReadOnly mDefinitions As New Dictionary(Of Integer, List(Of KeyValuePair(Of String, SIMCONNECT_DATATYPE)))
        Private ReadOnly mStructs As New Dictionary(Of Integer, Type)
        Private ReadOnly mRequests As New Dictionary(Of Integer, Integer)
        Private ReadOnly mClientEvents As New Dictionary(Of Integer, String)
        Private ReadOnly mSubscriptions As New Dictionary(Of String, UInteger)(StringComparer.OrdinalIgnoreCase)
        ' Messages waiting for ReceiveMessage; Nothing stands for the quit.
        Private ReadOnly mPending As New Queue(Of SIMCONNECT_RECV)
        Private mOpened, mDisposed As Boolean

        Public Sub New(ByVal szName As String, ByVal hWnd As IntPtr, ByVal UserEventWin32 As UInteger, ByVal hEventHandle As Threading.WaitHandle, ByVal ConfigIndex As UInteger)
            If Not mRunning Then Throw New Global.System.Runtime.InteropServices.COMException("Error HRESULT E_FAIL has been returned from a call to a COM component.")
            mConnections.Add(Me)
        End Sub

        Public Sub AddToDataDefinition(ByVal DefineID As [Enum], ByVal DatumName As String, ByVal UnitsName As String,
                                       ByVal DatumType As SIMCONNECT_DATATYPE, ByVal fEpsilon As Single, ByVal DatumID As UInteger)
            If Not mDefinitions.ContainsKey(Convert.ToInt32(DefineID)) Then mDefinitions(Convert.ToInt32(DefineID)) = New List(Of KeyValuePair(Of String, SIMCONNECT_DATATYPE))
            mDefinitions(Convert.ToInt32(DefineID)).Add(New KeyValuePair(Of String, SIMCONNECT_DATATYPE)(DatumName, DatumType))
        End Sub

        Public Sub RegisterDataDefineStruct(Of T)(ByVal dwID As [Enum])
            mStructs(Convert.ToInt32(dwID)) = GetType(T)
        End Sub

        ''' <summary>
        ''' Only the pairing of request to definition is kept; period, flags, object, origin,
        ''' interval and limit are ignored. As a result, every ReceiveMessage call returns one
        ''' record per request. SimConnect with SIMCONNECT_PERIOD.SECOND sends one record a second,
        ''' however often messages are received.
        ''' </summary>
        Public Sub RequestDataOnSimObject(ByVal RequestID As [Enum], ByVal DefineID As [Enum], ByVal ObjectID As UInteger, ByVal Period As SIMCONNECT_PERIOD,
                                          ByVal Flags As SIMCONNECT_DATA_REQUEST_FLAG, ByVal origin As UInteger, ByVal interval As UInteger, ByVal limit As UInteger)
            mRequests(Convert.ToInt32(RequestID)) = Convert.ToInt32(DefineID)
        End Sub

        ''' <summary>
        ''' Writes each field of data, in definition order, to the variable of its datum.
        ''' </summary>
        Public Sub SetDataOnSimObject(ByVal DefineID As [Enum], ByVal ObjectID As UInteger, ByVal Flags As SIMCONNECT_DATA_SET_FLAG, ByVal pDataSet As Object)
            Dim definition = mDefinitions(Convert.ToInt32(DefineID))
            Dim fields() As FieldInfo = FieldsOf(pDataSet.GetType)
            For i As Integer = 0 To Math.Min(definition.Count, fields.Length) - 1
                SimVariables(definition(i).Key) = fields(i).GetValue(pDataSet)
            Next
        End Sub

        Public Sub SubscribeToSystemEvent(ByVal EventID As [Enum], ByVal SystemEventName As String)
            mSubscriptions(SystemEventName) = CUInt(Convert.ToInt32(EventID))
        End Sub

        Public Sub MapClientEventToSimEvent(ByVal EventID As [Enum], ByVal EventName As String)
            mClientEvents(Convert.ToInt32(EventID)) = EventName
        End Sub

        ''' <summary>
        ''' Only the mapped event name is recorded, and dwData, object, group and flags are dropped.
        ''' SimConnect passes dwData with the event to the simulator, so the value an event carried
        ''' cannot be seen here.
        ''' </summary>
        Public Sub TransmitClientEvent(ByVal ObjectID As UInteger, ByVal EventID As [Enum], ByVal dwData As UInteger, ByVal GroupID As [Enum], ByVal Flags As SIMCONNECT_EVENT_FLAG)
            SentEvents.Add(mClientEvents(Convert.ToInt32(EventID)))
        End Sub

        ''' <summary>
        ''' The type and duration are ignored and the text is only logged. SimConnect uses them to
        ''' choose scrolling or printed display and how long the text stays.
        ''' </summary>
        Public Sub Text(ByVal type As SIMCONNECT_TEXT_TYPE, ByVal fTimeSeconds As Single, ByVal EventID As [Enum], ByVal pDataSet As Object)
            ShownTexts.Add(CStr(pDataSet))
        End Sub

        Public Sub WeatherRequestObservationAtStation(ByVal RequestID As [Enum], ByVal szICAO As String)
            AnswerWeather(RequestID, szICAO)
        End Sub

        Public Sub WeatherRequestObservationAtNearestStation(ByVal RequestID As [Enum], ByVal lat As Single, ByVal lon As Single)
            AnswerWeather(RequestID, NearestStation(lat, lon))
        End Sub

        ''' <summary>
        ''' Altitude is ignored and the nearest station's METAR is returned as it stands. SimConnect
        ''' instead interpolates an observation for the position and altitude.
        ''' </summary>
        Public Sub WeatherRequestInterpolatedObservation(ByVal RequestID As [Enum], ByVal lat As Single, ByVal lon As Single, ByVal alt As Single)
            AnswerWeather(RequestID, NearestStation(lat, lon))
        End Sub

        ''' <summary>
        ''' Sets the METAR of the station its first word names.
        ''' </summary>
        Public Sub WeatherSetObservation(ByVal Seconds As UInteger, ByVal szMETAR As String)
            mMetars(szMETAR.Trim.Split(" "c)(0)) = szMETAR
        End Sub

        Public Sub WeatherSetModeCustom()
            WeatherMode = "Custom"
        End Sub

        Public Sub WeatherSetModeGlobal()
            WeatherMode = "Global"
        End Sub

        ''' <summary>
        ''' The port and interval are ignored and only the mode label changes. SimConnect instead
        ''' takes its weather from a server on that port.
        ''' </summary>
        Public Sub WeatherSetModeServer(ByVal dwPort As UInteger, ByVal dwSeconds As UInteger)
            WeatherMode = "Server"
        End Sub

        ''' <summary>
        ''' Delivers OnRecvOpen once, then the waiting messages, then one data record for each
        ''' active request.
        ''' </summary>
        Public Sub ReceiveMessage()
            If Not mOpened Then
                mOpened = True
                RaiseEvent OnRecvOpen(Me, New SIMCONNECT_RECV_OPEN)
            End If
            Do While mPending.Count > 0 And Not mDisposed
                Dim message As SIMCONNECT_RECV = mPending.Dequeue
                If message Is Nothing Then
                    RaiseEvent OnRecvQuit(Me, New SIMCONNECT_RECV)
                ElseIf TypeOf message Is SIMCONNECT_RECV_EVENT Then
                    RaiseEvent OnRecvEvent(Me, message)
                ElseIf TypeOf message Is SIMCONNECT_RECV_EXCEPTION Then
                    RaiseEvent OnRecvException(Me, message)
                Else
                    RaiseEvent OnRecvWeatherObservation(Me, message)
                End If
            Loop
            For Each request As KeyValuePair(Of Integer, Integer) In New List(Of KeyValuePair(Of Integer, Integer))(mRequests)
                If mDisposed Then Exit Sub
                Dim data As New SIMCONNECT_RECV_SIMOBJECT_DATA With {.dwRequestID = CUInt(request.Key)}
                data.dwData = New Object() {ReadStruct(request.Value)}
                RaiseEvent OnRecvSimobjectData(Me, data)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mDisposed = True
            mConnections.Remove(Me)
        End Sub

        ''' <summary>
        ''' Fills the registered structure's fields in definition order from the variables, each
        ''' converted to its datum's type and then to the field's type. An unset variable leaves
        ''' its field at the default.
        ''' </summary>
        Private Function ReadStruct(ByVal defineID As Integer) As Object
            ' Held as ValueType, not Object, so Visual Basic passes this box itself, not a copy, to SetValue.
            Dim result As ValueType = CType(Activator.CreateInstance(mStructs(defineID)), ValueType)
            Dim definition = mDefinitions(defineID)
            Dim fields() As FieldInfo = FieldsOf(result.GetType)
            For i As Integer = 0 To Math.Min(definition.Count, fields.Length) - 1
                If SimVariables.ContainsKey(definition(i).Key) Then
                    Dim value As Object = SimVariables(definition(i).Key)
                    Select Case definition(i).Value
                        Case SIMCONNECT_DATATYPE.INT32 : value = CInt(Fix(Convert.ToDouble(value)))
                        Case SIMCONNECT_DATATYPE.INT64 : value = CLng(Fix(Convert.ToDouble(value)))
                        Case SIMCONNECT_DATATYPE.FLOAT32 : value = Convert.ToSingle(value)
                        Case SIMCONNECT_DATATYPE.FLOAT64 : value = Convert.ToDouble(value)
                        Case Else : value = Left(CStr(value), 255)
                    End Select
                    fields(i).SetValue(result, Convert.ChangeType(value, fields(i).FieldType))
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' The structure's fields in declaration order.
        ''' </summary>
        Private Shared Function FieldsOf(ByVal structType As Type) As FieldInfo()
            Dim fields() As FieldInfo = structType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            Array.Sort(fields, Function(a, b) a.MetadataToken.CompareTo(b.MetadataToken))
            Return fields
        End Function

        Private Function NearestStation(ByVal lat As Single, ByVal lon As Single) As String
            Dim nearest As String = Nothing
            Dim best As Double = Double.MaxValue
            For Each station As KeyValuePair(Of String, Double()) In mStations
                Dim distance As Double = (station.Value(0) - lat) ^ 2 + (station.Value(1) - lon) ^ 2
                If distance < best Then
                    best = distance
                    nearest = station.Key
                End If
            Next
            Return nearest
        End Function

        Private Sub AnswerWeather(ByVal RequestID As [Enum], ByVal icao As String)
            If icao IsNot Nothing AndAlso mMetars.ContainsKey(icao) Then
                mPending.Enqueue(New SIMCONNECT_RECV_WEATHER_OBSERVATION With {.dwRequestID = CUInt(Convert.ToInt32(RequestID)), .szMetar = mMetars(icao)})
            Else
                mPending.Enqueue(New SIMCONNECT_RECV_EXCEPTION With {.dwException = EXCEPTION_WEATHER_UNABLE_TO_GET_OBSERVATION})
            End If
        End Sub
    End Class
End Namespace
