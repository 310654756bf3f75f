''' <summary>
''' Polls a fixed set of per-engine values through mFSUIPCFunctions and hands them to listeners in
''' one batch. requestData runs twelve private readers in a fixed order, and each reader fills one
''' field of the shared mStruct4 and leaves its status in the shared dwResult. requestData checks
''' dwResult after every reader and stops at the first nonzero value, raising connectionClosed
''' instead of sendData, so a poll ends with either the struct or a closed-connection signal. All
''' readers reuse the same dwOffset, dwSize, token, result and dwResult variables, so they must run
''' one after another and not concurrently.
''' </summary>
Public Class FSUIPC_Engines

    'Declare events
    Public Event sendData(ByVal value As FSUIPC_Structs.Struct4)
    ''' <summary>
    ''' Raised when a reader catches an exception or when requestData finds a nonzero dwResult; no
    ''' data goes with it.
    ''' </summary>
    Public Event connectionClosed()

    ''' <summary>
    ''' Runs one poll. A failed step ends the poll early, so fields read before it keep their new
    ''' values and later fields keep whatever the previous poll left in mStruct4.
    ''' </summary>
    Friend Sub requestData()

        ' Only dwResult is checked here, not the result flag, so a reader that gets False from a
        ' call while dwResult stays zero does not end the poll; its field just stays unchanged.
        requestEngine1Running()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestEngine2Running()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestEngine3Running()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestEngine4Running()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestHydraulic1Pressure()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestHydraulic2Pressure()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestHydraulic3Pressure()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestHydraulic4Pressure()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestThrottle1Postion()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestThrottle2Postion()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestThrottle3Postion()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        requestThrottle4Postion()

        'Check for no offset error
        If dwResult <> 0 Then RaiseEvent connectionClosed() : Exit Sub

        ' Reached only when all twelve readers left dwResult at zero.
        RaiseEvent sendData(mStruct4)

    End Sub

    ''' <summary>
    ''' Every reader follows this pattern: put offset, byte size and token in the shared variables,
    ''' queue a read, process it, then fetch the value by token. The calls are chained on result, so
    ''' a failed Read skips Process and Get, and mStruct4 is written only when all three succeed.
    ''' </summary>
    Private Sub requestEngine1Running()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H894
        ' The size matches the width of fData below: 2 bytes for the Int16 used by the running and
        ' throttle readers, 4 bytes for the Int32 used by the hydraulic readers.
        dwSize = 2
        ' token is cleared before each read and passed to both FSUIPC_Read and FSUIPC_Get, which
        ' ties the fetch to this request.
        token = 0
        Try

            ' When mFSUIPCFunctions is Nothing no call is made, result stays False, dwResult is
            ' left as it was and engine1Running keeps its old value.
            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        ' Any nonzero 16-bit value counts as running; only 0 gives False.
                        mStruct4.engine1Running = Not (fData = 0)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Setting -1 makes dwResult nonzero, so requestData stops at its next check instead of
            ' going on to the remaining readers.
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as requestEngine1Running. The offsets for readers 1 to 4 step by &amp;H98
    ''' (&amp;H894, &amp;H92C, &amp;H9C4, &amp;HA5C), and the hydraulic and throttle offsets below
    ''' follow the same spacing.
    ''' </summary>
    Private Sub requestEngine2Running()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H92C
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.engine2Running = Not (fData = 0)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps, at offset &amp;H9C4, into engine3Running.
    ''' </summary>
    Private Sub requestEngine3Running()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H9C4
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.engine3Running = Not (fData = 0)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Last running-state reader; its failure still lets requestData stop before any hydraulic
    ''' read.
    ''' </summary>
    Private Sub requestEngine4Running()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &HA5C
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.engine4Running = Not (fData = 0)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 4-byte value into an Int32 and stores a quarter of it as hydraulic1pressure.
    ''' </summary>
    Private Sub requestHydraulic1Pressure()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H8D8
        dwSize = 4
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int32
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        ' fData / 4 is a Double and CInt rounds it to the nearest integer, halves
                        ' going to the even one: 1000 gives 250, 1002 (250.5) gives 250 and 1006
                        ' (251.5) gives 252.
                        mStruct4.hydraulic1pressure = CInt(fData / 4)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same as requestHydraulic1Pressure, at offset &amp;H970, into hydraulic2pressure.
    ''' </summary>
    Private Sub requestHydraulic2Pressure()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H970
        dwSize = 4
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int32
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.hydraulic2pressure = CInt(fData / 4)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps and scaling, at offset &amp;HA08, into hydraulic3pressure.
    ''' </summary>
    Private Sub requestHydraulic3Pressure()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &HA08
        dwSize = 4
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int32
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.hydraulic3pressure = CInt(fData / 4)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps and scaling, at offset &amp;HAA0, into hydraulic4pressure.
    ''' </summary>
    Private Sub requestHydraulic4Pressure()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &HAA0
        dwSize = 4
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int32
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.hydraulic4pressure = CInt(fData / 4)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Reads a 16-bit lever value and scales it so that 16384 maps to 100.
    ''' </summary>
    Private Sub requestThrottle1Postion()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H88C
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        ' The 100 literal is an Integer, so fData widens before multiplying and
                        ' even 32767 * 100 fits; the division yields a Double that CInt rounds.
                        ' 16384 gives 100, 8192 gives 50, 1000 gives 6 (6.10) and -4096 gives -25.
                        mStruct4.engineThrottleLeverPosn1 = CInt(fData * 100 / 16384)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps and scaling, at offset &amp;H924, into engineThrottleLeverPosn2.
    ''' </summary>
    Private Sub requestThrottle2Postion()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H924
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.engineThrottleLeverPosn2 = CInt(fData * 100 / 16384)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps and scaling, at offset &amp;H9BC, into engineThrottleLeverPosn3.
    ''' </summary>
    Private Sub requestThrottle3Postion()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &H9BC
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        mStruct4.engineThrottleLeverPosn3 = CInt(fData * 100 / 16384)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Last reader in the poll; if it succeeds requestData goes on to raise sendData.
    ''' </summary>
    Private Sub requestThrottle4Postion()

        'Request FS Data
        result = False
        dwFSReq = 0
        dwOffset = &HA54
        dwSize = 2
        token = 0
        Try

            If Not mFSUIPCFunctions Is Nothing Then
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If
                Dim fData As Int16
                If result Then
                    result = mFSUIPCFunctions.FSUIPC_Get(token, fData)
                    If result Then
                        ' No clamping is done, so values above 16384 give more than 100: 32767
                        ' gives 200 (199.99 rounded).
                        mStruct4.engineThrottleLeverPosn4 = CInt(fData * 100 / 16384)
                    End If
                End If
            End If
        Catch ex As Exception
            dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

End Class
