' Reads one snapshot of aircraft position, attitude, wind and time of day through the shared
' FSUIPC_Data object and hands it to listeners as a Struct5. requestData is the entry point. It
' calls the private readers in a fixed order. Each reader loads an offset, size and token into
' FSUIPC_Data, runs FSUIPC_Read, FSUIPC_Process and FSUIPC_Get on mFSUIPCFunctions, and scales the
' raw integer into FSUIPC_Data.mStruct5 or into a private field. Heading and wind direction stay
' in fields until magnetic variation and the wind ceiling are known; they are then corrected,
' wrapped and stored before sendData fires.
Imports System.Net.Sockets

''' <summary>
''' Every reader overwrites FSUIPC_Data's result, dwOffset, dwSize and token when it starts, so each
''' reader depends only on values it set itself, plus dwResult as left by the FSUIPC calls.
''' </summary>
Public Class FSUIPC_Environment

    ''' <summary>
    ''' Altitude in feet, copied from mStruct5 in requestData and compared against SuWindCeiling.
    ''' </summary>
    Private mAlt As Double
    ''' <summary>
    ''' Height of the secondary wind layer in feet, set by requestSuWindCeiling; it decides whether
    ''' the wind direction gets the magVar correction.
    ''' </summary>
    Private SuWindCeiling As Single
    Private mWindSpd As Single
    ''' <summary>
    ''' Wind direction in true degrees as read, in the signed range -180 up to 180; it is kept out
    ''' of mStruct5 until requestData has corrected and wrapped it.
    ''' </summary>
    Private mWindDir As Single
    ''' <summary>
    ''' Heading in true degrees as read, in the same signed range; requestData subtracts magVar and
    ''' wraps it before storing it in mStruct5.heading.
    ''' </summary>
    Private mHeading As Single

#Region "Events"

    ''' <summary>
    ''' Raised at the end of a requestData cycle in which every reader left dwResult at zero,
    ''' carrying the completed mStruct5.
    ''' </summary>
    Public Event sendData(ByVal value As CalleLor.FSUIPC_Structs.Struct5)
    ''' <summary>
    ''' Raised when a reader leaves a nonzero dwResult or throws; mStruct5 then holds this cycle's
    ''' values only up to the failing reader.
    ''' </summary>
    Public Event connectionClosed()

#End Region

    ''' <summary>
    ''' The readers run in sequence, and the order matters for the final step: altitude,
    ''' SuWindCeiling, wind direction, heading and magVar must all be read before the correction
    ''' below uses them.
    ''' </summary>
    Friend Sub requestData()
        requestLatitude()
        ' Each check reads the dwResult left by the reader just called: either what the FSUIPC
        ' calls reported, or -1 set in that reader's catch. A reader that threw has already raised
        ' connectionClosed itself, so listeners receive the event from both places.
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestLongitude()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestAltitude()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestAltitudeAboveGround()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestHeading()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestPitch()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestBank()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        ' Read before the correction step, which compares altitude against this ceiling.
        requestSuWindCeiling()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestWindSpeed()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestWindDirection()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        ' Read last of the correction inputs, so heading and wind direction are corrected with
        ' this cycle's variation.
        requestMagVar()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If

        requestTimeOfDay()
        If Not FSUIPC_Data.dwResult = 0 Then
            RaiseEvent connectionClosed()
            Exit Sub
        End If


        'correct the Wind Direction relative to True North and FreeFlight compass
        If FSUIPC_Data.dwResult = 0 Then

            ' get the altitude
            mAlt = FSUIPC_Data.mStruct5.altitude

            ' test for > Ceiling
            If mAlt <= SuWindCeiling Then
                ' no correction is required for altitude below the wind layer
                FSUIPC_Data.mStruct5.windDirection = mWindDir
            Else
                ' correct for angle due to wind turning with altitude
                FSUIPC_Data.mStruct5.windDirection = mWindDir - FSUIPC_Data.mStruct5.magVar
            End If

            ' test for > 360 or < 0
            If FSUIPC_Data.mStruct5.windDirection > 360 Then
                ' Example: raw wind -16384 gives -90 degrees. With magVar 10 above the ceiling,
                ' -90 - 10 = -100, and the +360 branch turns that into 260. Only one wrap is
                ' applied, and exactly 360 stays 360.
                FSUIPC_Data.mStruct5.windDirection -= 360
            ElseIf FSUIPC_Data.mStruct5.windDirection < 0 Then
                FSUIPC_Data.mStruct5.windDirection += 360
            End If

            ' and correct the Heading
            FSUIPC_Data.mStruct5.heading = mHeading - FSUIPC_Data.mStruct5.magVar

            ' test for > 360 or < 0
            If FSUIPC_Data.mStruct5.heading > 360 Then
                ' Example: raw heading 2^30 gives 90 degrees; with magVar -5 the heading becomes
                ' 95. A raw heading of -2^30 gives -90, and with magVar 5 that is -95, which wraps
                ' to 265.
                FSUIPC_Data.mStruct5.heading -= 360
            ElseIf FSUIPC_Data.mStruct5.heading < 0 Then
                FSUIPC_Data.mStruct5.heading += 360
            End If
            ' Reached only after all twelve readers left dwResult at zero, so every field of
            ' mStruct5 that is read here was written in this cycle.
            RaiseEvent sendData(FSUIPC_Data.mStruct5)
        Else
            RaiseEvent connectionClosed()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as every reader below. Set offset and size, queue the read, process, then get
    ''' the value. Each step runs only if the previous one succeeded. When mFSUIPCFunctions is
    ''' Nothing, nothing is read, and both mStruct5 and dwResult keep their earlier values.
    ''' </summary>
    Private Sub requestLatitude()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Offset 0x560, an 8-byte signed value read into Int64.
        FSUIPC_Data.dwOffset = 1376
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim value As Int64   ' declared here 20090927
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                ' FSUIPC_Read only queues the request and returns the token. FSUIPC_Process
                ' performs the exchange and reports its status through dwResult. FSUIPC_Get then
                ' copies the bytes for that token into value.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' Latitude is coded as degrees * 10001750 * 65536 * 65536 / 90
                    ' Result is accurate to 90 / 10001750 degrees (0.000009 degrees)
                    FSUIPC_Data.mStruct5.latitude = CDec(value) * 90 / (10001750D * 65536 * 65536)
                End If
            End If
        Catch ex As Exception
            ' Setting -1 makes requestData's dwResult check stop the cycle after this reader.
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestLongitude()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Offset 0x568, the 8-byte value that follows latitude.
        FSUIPC_Data.dwOffset = 1384
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim value As Int64  ' declared here 20090927
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                If FSUIPC_Data.result Then
                    ' Longitude is coded as 360 degrees = 65536*65536*65536*65536
                    ' Result is accurate to 360/(65536*65536*65536*65536) degrees
                    FSUIPC_Data.mStruct5.longitude = CDec(value) * 360 / (65536D * 65536 * 65536 * 65536)
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestAltitude()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Offset 0x570, the 8-byte value that follows longitude.
        FSUIPC_Data.dwOffset = 1392
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim value As Int64     ' declared here 20090927
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' User Altitude (true altitude)
                    ' Authentic metres * (65536*65536), converted to feet
                    FSUIPC_Data.mStruct5.altitude = value * 3.28084 / 4294967296.0
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestAltitudeAboveGround()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Read into Int32, so the largest height this can give is about 32767 metres.
        FSUIPC_Data.dwOffset = 12772             ' Radio altitude 0x31E4
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0

        Dim value As Int32
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                ' Metres * 65536, converted to feet as in requestAltitude.
                If FSUIPC_Data.result Then
                    'altitude above ground level
                    FSUIPC_Data.mStruct5.altitudeAboveGround = (value * 3.28084) / 65536.0
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestHeading()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Offset 0x580, 4 bytes.
        FSUIPC_Data.dwOffset = 1408
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0

        Dim value As Int32     ' declared here 20090927
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                ' 2^32 is a full turn; a raw value of 2^30 gives 90 degrees. Read signed, a heading
                ' past 180 comes out negative, and requestData wraps it when it applies magVar.
                If FSUIPC_Data.result Then
                    ' Aircraft heading in True degrees
                    ' Authentic 65536*65536 = 360 degrees
                    ' Result is accurate to 360/(65536*65536) degrees
                    mHeading = CDec(value) * 360 / (65536D * 65536)
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestPitch()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Offset 0x578, 4 bytes.
        FSUIPC_Data.dwOffset = 1400      ' 1402 for 8-bit
        FSUIPC_Data.dwSize = 4       ' 1   for 8-bit
        FSUIPC_Data.token = 0

        Dim value As Int32       ' 16-bit for 8-bit
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' Aircraft Pitch in True degrees
                    ' Authentic +-65536*65536 = 360 degrees
                    ' Result is accurate to 360/(65536*65536) degrees
                    FSUIPC_Data.mStruct5.pitch = CDec(value) * 360 / (65536D * 65536)        ' (* 360.0 / 256.0) for 8-bit
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestBank()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Offset 0x57C, the 4 bytes that follow pitch.
        FSUIPC_Data.dwOffset = 1404
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0

        Dim value As Int32
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' Aircraft Banking in True degrees
                    ' Authentic +-65536*65536 = 360 degrees
                    ' Result is accurate to 360/(65536*65536) degrees
                    FSUIPC_Data.mStruct5.bank = CDec(value) * 360 / (65536D * 65536)
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestWindSpeed()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 3728            ' wind speed offset 0E90
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0

        Dim value As Short
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' Stored as read, with no scaling; the signed 16-bit read limits it to 32767.
                    FSUIPC_Data.mStruct5.windSpeed = value
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestWindDirection()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 3730              ' Wind Direction offset 0E92
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0

        Dim value As Short

        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                ' Example: 16384 gives 90 degrees. Read signed, a direction past 180 comes out
                ' negative; requestData wraps it once it decides whether magVar applies.
                If FSUIPC_Data.result Then
                    'Wind Direction is True degrees, not magnetic
                    ' Range: 0=Y, 16384=X, 32768=-Y, 49152=-X whilst 65536=360 degrees.
                    mWindDir = CDec(value) * 360 / 65536D                   ' Result is accurate to 360 / (256*256) degrees
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestSuWindCeiling()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 3822             ' Secondary wind layer 0x0EEE
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0

        Dim value As Short
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' and convert to Feet
                    SuWindCeiling = CSng(value * 3.28084)
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestMagVar()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Read as a signed 16-bit value, so variation in one direction comes out negative.
        FSUIPC_Data.dwOffset = 672          ' magnetic variation offset 02A0
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0

        Dim value As Short
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    ' 65536 is a full turn, so 16384 gives 90 degrees and -1820 gives about -10.0
                    ' degrees. requestData subtracts this from heading and wind direction, so it
                    ' must be read before that step runs.
                    FSUIPC_Data.mStruct5.magVar = CDec(value) * 360 / 65536D
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

    Private Sub requestTimeOfDay()
        ' Render variables
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 4446           ' 115E
        ' A single byte, read into a Byte.
        FSUIPC_Data.dwSize = 1
        FSUIPC_Data.token = 0

        Dim value As Byte
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                If FSUIPC_Data.result Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                End If
                If FSUIPC_Data.result Then
                    'Time of Day (0=Dawn, 1=Day, 2=Dusk, 3=Night)
                    FSUIPC_Data.mStruct5.timeOfDay = value
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

End Class
