''' <summary>
''' Polls each value in turn through the shared FSUIPC_Data fields. It raises sendData with mStruct3
''' only after every read in the sequence has left dwResult at FSUIPC_ERR_OK.
''' </summary>
Public Class FSUIPC_Instruments

#Region "Events"
    ''' <summary>
    ''' Raised at most once per requestData call, and only when all eight reads have passed their
    ''' dwResult check.
    ''' </summary>
    Event sendData(ByVal value As FSUIPC_Structs.Struct3)
    ''' <summary>
    ''' A read that throws raises this itself and sets dwResult to -1, which also stops the sequence
    ''' in requestData at its next check.
    ''' </summary>
    Event connectionClosed()
#End Region

#Region "Public Methods"

    '''<summary>
    ''' Request and collect data from FSUIPC
    '''</summary>
    Friend Sub requestData()
        '+++++	Request and read Ground Speed +++++++++++++++++++++++++++++++++++++++++++++++++++++++
        requestGroundSpeed()

        ' Each check tests the dwResult left by the read just before it. The first non-OK result
        ' stops the poll before any later read and before sendData.
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            ' True Airspeed
            requestAirspeedTrue()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        ' This check covers the true airspeed read, the next one the indicated airspeed read, and
        ' so on down the list.
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            ' Indicated Airspeed (Indicated Airspeed is never negative)
            requestAirspeedIndicated()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        '+++++	Request and read Gears ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Brakes
            requestBrakes()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        '+++++	Request and read Warning lights ++++++++++++++++++++++++++++++++++++++++++++++++++++++

        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Stall warning 
            requestStallWarning()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Overspeed warning
            requestOverspeedWarning()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        ' +++++ Sim is on ground ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Sim on ground
            requestSimOnGround()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        ' +++++ Vertical Speed ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Vertical speed
            requestVerticalSpeed()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        ' +++++ Indicated Altitude ++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Indicated Altitude
            requestIndicatedAltitude()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        ' +++++ Everything looks OK, so send data to the instruments forms
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Send data
            RaiseEvent sendData(FSUIPC_Data.mStruct3)

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()

        End If
    End Sub

#End Region

#Region "Private Methods"
    Private Sub requestGroundSpeed()
        Dim gndSpeed As Integer
        Dim tmpVar As Decimal

        'Prepare the for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' 692 is decimal, the same offset as &H2B4, four bytes before the true airspeed offset
        ' &H2B8.
        FSUIPC_Data.dwOffset = 692
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        gndSpeed = 0
        Try
            ' When mFSUIPCFunctions is Nothing no read is made, dwResult is left as it was, and
            ' the field keeps its old value.
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    ' If any of Read, Process or Get returns False, the mStruct3 field below is
                    ' not written and keeps the previous poll's value.
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, gndSpeed)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Multiplying by a Decimal keeps the product out of Integer range, so a large
                    ' raw value cannot overflow here. The raw value is treated as metres per
                    ' second scaled by 65536: times 3600 gives per hour, divide by 1852 metres per
                    ' nautical mile. Example: raw 3371469 gives about 185200 metres per hour,
                    ' about 100 knots.
                    tmpVar = (gndSpeed * CDec(3600)) / CDec(65536)
                    ' display knots (nautical miles per hour)
                    FSUIPC_Data.mStruct3.groundSpeed = CSng(tmpVar / CDec(1852))
                End If
            End If
        Catch ex As System.Exception
            ' -1 can never equal FSUIPC_ERR_OK, so the next dwResult check in requestData fails
            ' and the poll ends.
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' The raw value is knots times 128. / on Integers yields a Double, so fractions survive: 19200
    ''' gives 150.0 and 200 gives 1.5625.
    ''' </summary>
    Private Sub requestAirspeedTrue()
        Dim airSpdTrue As Integer

        'Prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H2B8
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        airSpdTrue = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, airSpdTrue)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' display knots
                    FSUIPC_Data.mStruct3.airspeedTrue = CSng(airSpdTrue / 128)
                End If
            End If
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    ''' <summary>
    ''' Same scale as true airspeed: raw divided by 128 gives knots, for example 12800 gives 100.0.
    ''' </summary>
    Private Sub requestAirspeedIndicated()

        Dim airSpdInd As Int32

        'Prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H2BC
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        airSpdInd = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, airSpdInd)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' display knots
                    FSUIPC_Data.mStruct3.airspeedIndicated = CSng(airSpdInd / 128)
                End If
            End If
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    Private Sub requestVerticalSpeed()

        Dim vertSpeed As Int32

        'Prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H2C8
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        vertSpeed = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, vertSpeed)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Divide by 256, then multiply by 3.2808399 feet per metre. The signed Int32
                    ' keeps descents negative, for example -512 gives about -6.56.
                    FSUIPC_Data.mStruct3.verticalSpeed = CSng((vertSpeed / 256) * 3.2808399)

                End If
            End If

        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try


    End Sub

    Private Sub requestBrakes()
        Dim parkingBrake As Short

        'prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &HBC8
        ' dwSize matches the 2-byte Short handed to FSUIPC_Get, so change both together.
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        parkingBrake = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, parkingBrake)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Any positive value counts as set. Zero and negative values read as released.
                    FSUIPC_Data.mStruct3.ParkingBrake = IIf(parkingBrake > 0, True, False)
                End If
            End If
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestStallWarning()
        Dim stallWarning As Byte

        'prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H36C
        FSUIPC_Data.dwSize = 1
        FSUIPC_Data.token = 0
        stallWarning = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, stallWarning)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Only exactly 1 counts as a warning. Any other non-zero value reads as False.
                    FSUIPC_Data.mStruct3.stallWarning = IIf(stallWarning = 1, True, False)
                End If
            End If
            
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestOverspeedWarning()

        Dim overSpeedWarning As Byte

        'prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H36D
        FSUIPC_Data.dwSize = 1
        FSUIPC_Data.token = 0
        overSpeedWarning = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, overSpeedWarning)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Only exactly 1 counts as an overspeed warning. Other non-zero values read as
                    ' False.
                    FSUIPC_Data.mStruct3.overspeedWarning = IIf(overSpeedWarning = 1, True, False)
                End If
            End If
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    Private Sub requestSimOnGround()

        Dim simGround As Short
        'prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H366
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        simGround = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, simGround)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Only exactly 1 means on the ground. Any other value reads as airborne.
                    FSUIPC_Data.mStruct3.simOnGround = IIf(simGround = 1, True, False)
                End If
            End If
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestIndicatedAltitude()

        Dim indicAlt As Int32
        'prepare for the Read
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H574
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        indicAlt = 0
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, indicAlt)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    ' Multiplying by feet per metre turns the raw value into feet, for example
                    ' 1000 gives about 3280.84. The product is a Double before it is stored.
                    FSUIPC_Data.mStruct3.indicatedAltitude = indicAlt * 3.2808399
                End If
            End If
        Catch ex As System.Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
#End Region

End Class
