''' <summary>
''' Link state lives in FSUIPC_Data rather than in this instance. Each constructor replaces
''' FSUIPC_Data.mFSUIPCFunctions.
''' </summary>
Public Class FSUIPC_Main
    ' events
    Public Event simConnected(ByVal value As Boolean)
    Public Event simCrashed()
    Public Event sendSimMessage(ByVal value As String)
    Public Event sendWeatherData(ByVal value As String)
    Public Event sendControlData(ByVal value As FSUIPC_Structs.Struct6)
    Public Event sendEnvironmentData(ByVal value As FSUIPC_Structs.Struct5)
    Public Event sendEngineData(ByVal value As FSUIPC_Structs.Struct4)
    Public Event sendInstrumentData(ByVal value As FSUIPC_Structs.Struct3)
    Public Event sendLightingData(ByVal value As FSUIPC_Structs.Struct2)
    Public Event sendGeneralData(ByVal value As FSUIPC_Structs.Struct1)
    Public Event sendPayloadData(ByVal value As FSUIPC_Structs.Struct7)
    Public Event sendCofGData(ByVal value As FSUIPC_Structs.Struct8)
    ' object instances
    Private WithEvents mTimer As New System.Windows.Forms.Timer
    Private WithEvents mFSUIPCBaseData As New FSUIPC_BaseData
    Private WithEvents mFSUIPCInstruments As New FSUIPC_Instruments
    Private WithEvents mFSUIPCLights As New FSUIPC_Lights
    Private WithEvents mFSUIPCEngines As New FSUIPC_Engines
    Private WithEvents mFSUIPCEnvironment As New FSUIPC_Environment
    Private WithEvents mFSUIPCControls As New FSUIPC_Controls
    Private WithEvents mFSUIPCCofG As New FSUIPC_CofG
    Private WithEvents mFSUIPCReadPayload As New FSUIPC_Read_Payload
    Private mFSUIPC_Write_Payload As New FSUIPC_Write_Payload
    Private mFSUIPC_Send_Event As New FSUIPC_Send_Event
    Private mConnected As Boolean
    ''' <summary>
    ''' The timer is only configured here and is started by Connect. 500 ms gives two polls a
    ''' second.
    ''' </summary>
    Public Sub New()
        ' initialize interface to FSUIPC
        FSUIPC_Data.mFSUIPCFunctions = New FSUIPC_Functions
        ' setup timer
        mTimer.Interval = 500
    End Sub


    ' Timer  - processes sending data to clients
    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        ' if connected, get data from sim and update clients
        If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            Try
                ' bring data up from sim
                mFSUIPCBaseData.requestData()
                ' Each step runs only if the previous one left dwResult at 0. The first failure
                ' closes the link, reports it disconnected and ends this tick.
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCEnvironment.requestData() Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                ' only communicate with sim if general connect is working
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCInstruments.requestData() Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCLights.requestData() Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCControls.requestData() Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCEngines.requestData() Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCCofG.requestData() Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                ' Reads payload for the station count currently held in FSUIPC_Data.mStruct1.
                If (FSUIPC_Data.dwResult = 0) Then mFSUIPCReadPayload.requestData(FSUIPC_Data.mStruct1.numStations) Else FSUIPC_Close() : RaiseEvent simConnected(False) : Exit Sub
                ' Raised on every successful tick, not just once per connection.
                If (FSUIPC_Data.dwResult = 0) Then RaiseEvent simConnected(True)
            Catch ex As Exception
                ' The exception is swallowed and the timer keeps running, so the next tick polls
                ' again with the map still open.
                RaiseEvent simConnected(False)
            End Try
        End If
    End Sub

    ' Public Sub
    Public Sub Connect()
        ' Buffers and handles are cleared before opening. The timer starts only after FSUIPC_Open
        ' succeeds.
        FSUIPC_Initialization()
        If FSUIPC_Open(0, FSUIPC_Data.dwResult) = False Then
            RaiseEvent sendSimMessage("FSUIPC Cannot Be initialized, please ensure that FS9 is running")
            RaiseEvent simConnected(False)
        Else
            RaiseEvent sendSimMessage("Sim Msg: Connection request sent ...")
            mTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Zero becomes 1, and any nonzero value, negatives included, becomes 0. The caller's variable
    ''' is changed through ByRef.
    ''' </summary>
    Public Sub Toggle(ByRef value As Byte)
        If (value = 0) Then
            value = 1
        Else
            value = 0
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the Byte overload.
    ''' </summary>
    Public Sub Toggle(ByRef value As Short)
        If (value = 0) Then
            value = 1
        Else
            value = 0
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the Byte overload.
    ''' </summary>
    Public Sub Toggle(ByRef value As Integer)
        If (value = 0) Then
            value = 1
        Else
            value = 0
        End If
    End Sub

    ''' <summary>
    ''' Each handle is released only when nonzero and then reset to 0, so repeated calls are
    ''' harmless. The "connection closed" message is raised on every call.
    ''' </summary>
    Public Sub FSUIPC_Close()
        ' Close		: Close the client link and release the memory map.

        ' Free Up the Client link
        RaiseEvent sendSimMessage("Sim Msg: Connection closed")

        ' Stopped first so no tick polls while the link is torn down.
        mTimer.Stop()
        FSUIPC_Data.m_hWnd = 0
        FSUIPC_Data.m_msg = 0
        FSUIPC_Data.m_pNext = 0

        ' remove atom
        If (FSUIPC_Data.m_atom <> 0) Then
            FSUIPC_Declares.GlobalDeleteAtom(FSUIPC_Data.m_atom)
            FSUIPC_Data.m_atom = 0
        End If

        ' close map view
        If (FSUIPC_Data.m_pView <> 0) Then
            Dim p As System.IntPtr
            p = New System.IntPtr(FSUIPC_Data.m_pView)
            ' The view is unmapped before the mapping handle is closed.
            FSUIPC_Declares.UnmapViewOfFile(p)
            FSUIPC_Data.m_pView = 0
        End If

        ' close handle
        If (FSUIPC_Data.m_hMap <> 0) Then
            FSUIPC_Declares.CloseHandle(FSUIPC_Data.m_hMap)
            FSUIPC_Data.m_hMap = 0
        End If

        ' fire event to report sim disconnected 
        If (mConnected) Then
            mConnected = False
            RaiseEvent simConnected(mConnected)
        End If
    End Sub

    Private Sub FSUIPC_Initialization()
        ' Initialize these variables to prevent the timer event crashing
        Dim i As Integer
        ' Clears indices 0 through 65568 inclusive (65569 entries), so IPC and IPCdr must each
        ' hold at least that many elements.
        For i = 0 To 65568
            FSUIPC_Data.IPC(i) = 0
            FSUIPC_Data.IPCdr(i) = False
        Next

        FSUIPC_Data.IPCAlloc = 0

        FSUIPC_Data.m_hWnd = 0
        FSUIPC_Data.m_msg = 0
        FSUIPC_Data.m_atom = 0
        FSUIPC_Data.m_hMap = 0
        FSUIPC_Data.m_pView = 0
        FSUIPC_Data.m_pNext = 0
    End Sub

    ''' <summary>
    ''' dwResult codes: 0 success, 1 already open, 2 no server window, 3 message registration
    ''' failed, 4 atom, 5 mapping, 6 view, 7 or 14 version check, 8 version mismatch. Read, write
    ''' and process failures keep the code those calls set.
    ''' </summary>
    Public Function FSUIPC_Open(ByVal dwFSReq As Integer, ByRef dwResult As Integer) As Boolean
        ' Open		: Open the FSUIPC IPC path to FS2000

        ' If already open, return an error

        Dim atomName As String

        Dim fsVersionToken, libVersionToken, Time, versionToken As Integer
        Dim FS98 As Boolean
        Dim Atom_iter As Integer

        FS98 = False
        Time = 0
        FSUIPC_Data.FSUIPC_Version = 0
        FSUIPC_Data.FSUIPC_FS_Version = 0

        ' A mapped view means a link is already open. dwResult 1 reports that.
        If (FSUIPC_Data.m_pView <> 0) Then
            dwResult = 1
            FSUIPC_Open = False
            Exit Function
        End If

        ' Use IPC link :
        ' Firstly find the window (we do this fresh each time in case FS is
        ' re-loaded).

        FSUIPC_Data.m_hWnd = FSUIPC_Declares.FindWindowEx(0, 0, "UIPCMAIN", VbNullString)

        ' If that fails, maybe we're dealing with FS98...  try its classname

        If (FSUIPC_Data.m_hWnd = 0) Then
            ' The FS98 flag only selects error 14 instead of 7 later.
            FSUIPC_Data.m_hWnd = FSUIPC_Declares.FindWindowEx(0, 0, "FS98MAIN", VbNullString)
            FS98 = True

            If (FSUIPC_Data.m_hWnd = 0) Then
                dwResult = 2
                FSUIPC_Open = False
                Exit Function
            End If
        End If

        ' Now get the atom and the message for this
        ' and build an IPC atom name and message ID.

        FSUIPC_Data.m_msg = FSUIPC_Declares.RegisterWindowMessage("FSASMLIB:IPC")
        If (FSUIPC_Data.m_msg = 0) Then
            dwResult = 3
            FSUIPC_Open = False
            Exit Function
        End If

        Atom_iter = 0

        Atom_iter += 1
        ' For process id &H1A2C this gives "FSASMLIB:IPC:1A2C:1" plus a null. Atom_iter is always
        ' 1 here.
        atomName = "FSASMLIB:IPC:" + Hex(FSUIPC_Declares.GetCurrentProcessId) + ":" + Hex(Atom_iter) + ControlChars.NullChar

        ' Keeps at most 23 characters before the terminating null.
        If (atomName.Length > 23) Then
            atomName = atomName.Substring(0, 23) + ControlChars.NullChar
        End If
        FSUIPC_Data.m_atom = FSUIPC_Declares.GlobalAddAtom(atomName)    ' WARNING: Atom names are CASE SENSITIVE
        If (FSUIPC_Data.m_atom = 0) Then
            dwResult = 4
            FSUIPC_Close()
            FSUIPC_Open = False
            Exit Function
        End If

        'Use new data method :
        FSUIPC_Data.m_hMap = FSUIPC_Declares.CreateFileMapping(-1, 0, FSUIPC_Declares.PAGE_READWRITE, 0, 32768, atomName)

        ' Since re-using the same Atomname after a program or server restart means the
        ' memory-map already exists, we'll get an error of ALREADY_EXISTS in this case,
        ' but a valid m_hMap value.

        If (FSUIPC_Data.m_hMap = 0 Or FSUIPC_Declares.GetLastError = FSUIPC_Declares.ERROR_ALREADY_EXISTS) Then
            ' Also reached when the mapping already existed, even though m_hMap is then valid.
            ' FSUIPC_Close releases that handle.
            dwResult = 5
            FSUIPC_Close()
            FSUIPC_Open = False
            Exit Function
        End If

        ' otherwise we're OK -- create the view
        FSUIPC_Data.m_pView = FSUIPC_Declares.MapViewOfFile(FSUIPC_Data.m_hMap, FSUIPC_Declares.FILE_MAP_WRITE, 0, 0, 0)
        If (FSUIPC_Data.m_pView = 0) Then
            dwResult = 6
            FSUIPC_Close()
            FSUIPC_Open = False
            Exit Function
        End If

        FSUIPC_Data.m_pNext = FSUIPC_Data.m_pView
        ' next empty space

        ' Finally, try a round trip comms to the server,
        ' just to check that it really is there.

        Do

            Time = Time + 1

            ' Request server version and if FS is connected

            If Not (FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(13060, 4, versionToken, dwResult)) Then
                FSUIPC_Close()
                FSUIPC_Open = False
                Exit Function
            End If

            If Not (FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(13064, 4, fsVersionToken, dwResult)) Then
                FSUIPC_Close()
                FSUIPC_Open = False
                Exit Function
            End If

            ' VB's And does not short-circuit, so FSUIPC_Write runs on every pass. Only a write
            ' failure on the first pass (Time = 1) aborts the open.
            If (Time < 2 And Not (FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(13066, 2, libVersionToken, dwResult))) Then
                FSUIPC_Close()
                FSUIPC_Open = False
                Exit Function
            End If

            ' Process sends the queued reads and writes in one round trip. The FSUIPC_Get calls
            ' below copy the answers only after that.
            If Not (FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(dwResult)) Then
                FSUIPC_Close()
                FSUIPC_Open = False
                Exit Function
            End If

            FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(versionToken, FSUIPC_Data.FSUIPC_Version)

            FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(fsVersionToken, FSUIPC_Data.FSUIPC_FS_Version)

            FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(libVersionToken, FSUIPC_Data.FSUIPC_Lib_Version)

            ' At most five passes with 100 ms sleeps, so a silent server costs roughly half a
            ' second before the version check fails.
            FSUIPC_Declares.Sleep(100)
            ' wait 100 ms for response

        Loop While (Time < 5 And ((FSUIPC_Data.FSUIPC_Version = 0) Or (FSUIPC_Data.FSUIPC_FS_Version = 0)))

        ' If it didn't work, then FS isn't connected or server isn't there
        If ((FSUIPC_Data.FSUIPC_Version < 429391877) Or ((FSUIPC_Data.FSUIPC_FS_Version And &HFFFF0000) <> &HFADE0000)) Then
            ' Both the server version and the high word of the FS version must pass, or the open
            ' fails. Code 14 marks a link found through the FS98 window class, 7 any other.
            If (FS98 = True) Then
                dwResult = 14
            Else
                dwResult = 7
            End If
            FSUIPC_Close()
            FSUIPC_Open = False
            Exit Function
        End If

        ' Keeps only the low 16 bits, so &HFADE0008 becomes 8. The high word was already checked
        ' above.
        FSUIPC_Data.FSUIPC_FS_Version = FSUIPC_Data.FSUIPC_FS_Version And &HFFFF
        ' and get actual value for the user

        ' If	specific version wanted, check it
        If (dwFSReq <> 0 And dwFSReq <> FSUIPC_Data.FSUIPC_FS_Version) Then
            ' If not found, return an error
            dwResult = 8
            FSUIPC_Close()
            FSUIPC_Open = False
            Exit Function
        End If

        ' Link is established....
        ' Set the static dwResult var as required
        dwResult = 0
        FSUIPC_Open = True
    End Function

    Public Sub SendEvents(ByVal eventID As Integer, Optional ByVal value As String = Nothing)
        Me.mFSUIPC_Send_Event.SendEvent(eventID, value)
    End Sub

    Public Sub SetPayloadData(ByVal stationArray() As Double, ByVal numStations As Integer, ByVal emptyWeight As Double)
        Me.mFSUIPC_Write_Payload.WriteData(stationArray, numStations, emptyWeight)
    End Sub
    Public Sub RefreshPayloadData(ByVal stationArray() As Double, ByVal numStations As Integer, ByVal emptyWeight As Double)
        Me.mFSUIPC_Write_Payload.RefreshPayloadData(stationArray, numStations, emptyWeight)
    End Sub
    Public Sub SendScrollMessage(ByVal strMessage As String)
        ' Holds indices 0 to 128. Only the first 128 bytes are written, and bytes past the message
        ' stay zero.
        Dim byteArray(128) As Byte  ' character array
        Dim i As Integer
        Dim intLen As Integer
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 13184
        FSUIPC_Data.dwSize = 128
        FSUIPC_Data.token = 0           ' set the mutually unique message token
        FSUIPC_Data.dwResult = 0
        ' convert to character array
        If (strMessage.Length > 128) Then
            intLen = 128
        Else
            intLen = strMessage.Length
        End If
        For i = 0 To intLen - 1
            ' A character above code 255 makes Convert.ToByte throw OverflowException. A Nothing
            ' message already throws at strMessage.Length.
            byteArray(i) = Convert.ToByte(Convert.ToChar(Mid(strMessage, i + 1, 1)))
        Next i
        ' The text write and the scroll-parameter write are both queued before one Process call
        ' sends them together.
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, byteArray, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        Call SetScrollParam()
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ' Private Subs/functions
    Private Sub SetScrollParam()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 13050
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0           ' set the mutually unique message token
        FSUIPC_Data.dwResult = 0
        ' Written as a 2-byte value at offset 13050, queued alongside the message text.
        Dim intSpeed As Short = -10
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, intSpeed, FSUIPC_Data.token, FSUIPC_Data.dwResult)
    End Sub

    ' event handlers for FSUIPC
    Private Sub mFSUIPCBaseData_sendData(ByVal value As FSUIPC_Structs.Struct1) Handles mFSUIPCBaseData.sendData
        RaiseEvent sendGeneralData(value)
        ' mConnected turns True only on the first base-data event whose title is not Nothing.
        If (mConnected = False) Then
            If Not (value.title Is Nothing) Then
                mConnected = True
                RaiseEvent simConnected(mConnected)
            End If
        End If
    End Sub
    Private Sub mFSUIPCControls_sendData(ByVal value As FSUIPC_Structs.Struct6) Handles mFSUIPCControls.sendData
        RaiseEvent sendControlData(value)
    End Sub
    Private Sub mFSUIPCEngines_sendData(ByVal value As FSUIPC_Structs.Struct4) Handles mFSUIPCEngines.sendData
        RaiseEvent sendEngineData(value)
    End Sub
    Private Sub mFSUIPCEnvironment_sendData(ByVal value As FSUIPC_Structs.Struct5) Handles mFSUIPCEnvironment.sendData
        RaiseEvent sendEnvironmentData(value)
    End Sub
    Private Sub mFSUIPCInstruments_sendData(ByVal value As FSUIPC_Structs.Struct3) Handles mFSUIPCInstruments.sendData
        RaiseEvent sendInstrumentData(value)
    End Sub
    Private Sub mFSUIPCLights_sendData(ByVal value As FSUIPC_Structs.Struct2) Handles mFSUIPCLights.sendData
        RaiseEvent sendLightingData(value)
    End Sub
    Private Sub mFSUIPCCofG_sendData(ByVal value As FSUIPC_Structs.Struct8) Handles mFSUIPCCofG.sendData
        RaiseEvent sendCofGData(value)
    End Sub
    Private Sub mFSUIPCReadPayload_sendData(ByVal value As FSUIPC_Structs.Struct7) Handles mFSUIPCReadPayload.sendData
        RaiseEvent sendPayloadData(value)
    End Sub
    ''' <summary>
    ''' These handlers report disconnection but neither close the link nor clear mConnected, so
    ''' polling continues.
    ''' </summary>
    Private Sub mFSUIPCBaseData_connectionClosed() Handles mFSUIPCBaseData.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub

    Private Sub mFSUIPCLights_connectionClosed() Handles mFSUIPCLights.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub

    Private Sub mFSUIPCInstruments_connectionClosed() Handles mFSUIPCInstruments.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub

    Private Sub mFSUIPCEnvironment_connectionClosed() Handles mFSUIPCEnvironment.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub

    Private Sub mFSUIPCEngines_connectionClosed() Handles mFSUIPCEngines.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub

    Private Sub mFSUIPCControls_connectionClosed() Handles mFSUIPCControls.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub
    Private Sub mFSUIPCCofG_connectionClosed() Handles mFSUIPCCofG.connectionClosed
        ' handle this event here
        RaiseEvent simConnected(False)
    End Sub

    Private Sub mFSUIPCBaseData_crashed() Handles mFSUIPCBaseData.crashed
        ' handle this event here
        RaiseEvent simCrashed()
    End Sub
End Class
