''' <summary>
''' Reads the aircraft values into mStruct1 in a fixed order and passes them on by sendData. A
''' failure raises connectionClosed, and a positive crash value raises crashed.
''' </summary>
Public Class FSUIPC_BaseData
    Public Event sendData(ByVal value As FSUIPC_Structs.Struct1)
    Public Event connectionClosed()
    Public Event crashed()

    ''' <summary>
    ''' Each read runs only while dwResult is still 0. The first failure raises connectionClosed and
    ''' ends the cycle without sendData, but fields read earlier in the cycle stay updated in
    ''' mStruct1.
    ''' </summary>
    Friend Sub requestData()
        requestTitleData()

        If FSUIPC_Data.dwResult = 0 Then
            requestLatitude()
        Else
            ' A read that failed through an exception has already raised connectionClosed in its
            ' Catch block, so listeners receive the event twice for that failure.
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestLongitude()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestGForce()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestMainExitOpen()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestElectronics()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestAvionics()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestPaused()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            requestNumStations()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        If FSUIPC_Data.dwResult = 0 Then
            ' If crashed is raised, it reaches listeners before sendData for the same cycle. This
            ' step writes nothing into mStruct1.
            requestCrashedStatus()
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        ' This check covers the crash-status read, the last step before the data is sent.
        If FSUIPC_Data.dwResult = 0 Then
            RaiseEvent sendData(FSUIPC_Data.mStruct1)
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If
    End Sub

    Private Sub requestTitleData()
        ' Bounds 0 to 256 give 257 bytes while only 256 are fetched, so the last byte always stays
        ' 0 and the loop below ends there at the latest.
        Dim byt(256) As Byte
        Dim final As String

        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        ' 15616 is the decimal form of the offset. A fixed block of 256 bytes is read.
        FSUIPC_Data.dwOffset = 15616                   ' FSUIPC offset
        FSUIPC_Data.dwSize = 256                       ' Length of byte
        ' Offset, size, token and result are shared FSUIPC_Data fields, so a second request must
        ' not start before this one has finished.
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.

        Try

            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                ' Read queues the request, Process carries it out and sets dwResult, and Get
                ' copies the value for token. A False from any step skips the steps after it.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, 256, byt)
                End If

                If (FSUIPC_Data.result = True) Then
                    ' If the first byte is 0, the loop adds nothing and title is set to Nothing.
                    final = Nothing
                    Dim c As Integer
                    For c = 0 To byt.Length - 1
                        If byt(c) > 0 Then
                            ' Each byte becomes the Char with the same code, 0 to 255; no code
                            ' page is applied.
                            final = final & Convert.ToChar(byt(c)).ToString
                        Else
                            Exit For
                        End If
                    Next
                    FSUIPC_Data.mStruct1.title = final

                End If
            End If
        Catch ex As Exception
            ' Setting dwResult to -1 makes the next check in requestData stop the cycle.
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestLatitude()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        ' 1376 is &H560, so latitude and longitude are two adjacent 8-byte values.
        FSUIPC_Data.dwOffset = 1376                   ' FSUIPC offset
        FSUIPC_Data.dwSize = 8                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim lat As Long

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, lat)
                End If

                ' Decimal arithmetic keeps the 64-bit product exact. A raw value of
                ' 10001750*65536*65536 gives 90 degrees, half of it gives 45, and negative raw
                ' values give negative degrees.
                If (FSUIPC_Data.result = True) Then
                    'Latitude: Lat.   ( value * 90 / (10001750*65536*65536) )
                    FSUIPC_Data.mStruct1.latitude = Convert.ToDouble(((lat * 90D) / (10001750D * 65536D * 65536D)))
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestLongitude()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H568                   ' FSUIPC offset
        FSUIPC_Data.dwSize = 8                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim lon As Long

        Try

            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, lon)
                End If

                ' The divisor is 2^64, which maps the whole Long range onto plus or minus 180. For
                ' example, 2^62 gives 90 and -2^63 gives -180.
                If (FSUIPC_Data.result = True) Then
                    'Longitude: Lon.  ( value * 360 / (65536*65536*65536*65536))
                    FSUIPC_Data.mStruct1.longitude = Convert.ToDouble((((lon * 360D)) / (65536D * 65536D * 65536D * 65536D)))
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestGForce()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H11BA                  ' FSUIPC offset
        FSUIPC_Data.dwSize = 2                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim g As Int16

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, g)
                End If

                If (FSUIPC_Data.result = True) Then
                    ' Dividing the Int16 values gives a floating result: 625 gives 1.0, 1250 gives
                    ' 2.0 and -625 gives -1.0. The Int16 limit caps the result near plus or minus
                    ' 52.4.
                    FSUIPC_Data.mStruct1.gForce = CSng((g / 625))

                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestMainExitOpen()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H3367                  ' FSUIPC offset
        FSUIPC_Data.dwSize = 1                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim retval As Byte

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, retval)
                End If

                ' Any non-zero byte counts as fully open, so exitPctOpen is only ever 0 or 100.
                If (FSUIPC_Data.result = True) Then
                    'Request Exit open/closed info MAIN29.
                    If retval = 0 Then
                        FSUIPC_Data.mStruct1.exitPctOpen = 0
                    Else
                        FSUIPC_Data.mStruct1.exitPctOpen = 100
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestElectronics()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H3102                  ' FSUIPC offset
        FSUIPC_Data.dwSize = 4                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim retval As Byte

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, retval)
                End If

                ' Only the value placed in the Byte retval is tested. Any non-zero value means on.
                If (FSUIPC_Data.result = True) Then
                    'electronics
                    If retval = 0 Then
                        FSUIPC_Data.mStruct1.electronics = False
                    Else
                        FSUIPC_Data.mStruct1.electronics = True
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestAvionics()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H3103                  ' FSUIPC offset
        FSUIPC_Data.dwSize = 4                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim retval As Byte

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, retval)
                End If

                ' As with the electrics, any non-zero value in retval means on.
                If (FSUIPC_Data.result = True) Then
                    'avionics
                    If retval = 0 Then
                        FSUIPC_Data.mStruct1.avionics = False
                    Else
                        FSUIPC_Data.mStruct1.avionics = True
                    End If

                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestPaused()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H264                   ' FSUIPC offset
        FSUIPC_Data.dwSize = 2                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim retval As Short

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, retval)
                End If

                ' Any non-zero value counts as paused.
                If (FSUIPC_Data.result = True) Then
                    'Request sim paused status, or not.
                    If retval = 0 Then
                        FSUIPC_Data.mStruct1.simPaused = False
                    Else
                        FSUIPC_Data.mStruct1.simPaused = True
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestNumStations()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H13FC                  ' FSUIPC offset
        FSUIPC_Data.dwSize = 4                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim retval As Int16

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, retval)
                End If

                If (FSUIPC_Data.result = True) Then
                    ' Stored as read, with no range check, so a negative Int16 passes through
                    ' unchanged.
                    FSUIPC_Data.mStruct1.numStations = retval
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

    Private Sub requestCrashedStatus()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = &H840                   ' FSUIPC offset
        FSUIPC_Data.dwSize = 2                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim retval As Int16

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, retval)
                End If

                If (FSUIPC_Data.result = True) Then
                    ' Only a positive value raises crashed; zero and negative values raise
                    ' nothing.
                    If retval > 0 Then
                        RaiseEvent crashed()
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()

        End Try
    End Sub

End Class
