''' <summary>
''' Writes the player aircraft's payload into FSUIPC offsets. Every method works through the shared
''' fields result, dwFSReq, dwOffset, dwSize, token and dwResult. Two of these calls must not run at
''' the same time, or one would overwrite the other's offset and status. FSUIPC_Write only queues a
''' value, and nothing reaches the simulator until FSUIPC_Process runs.
''' </summary>
Public Class FSUIPC_Write_Payload

    ''' <summary>
    ''' Stations are queued and sent first, then the totals are worked out from the same array and
    ''' sent in a second batch. stationArray must hold at least numStations elements, because
    ''' RefreshPayloadData sums all of them even where fewer are written to stations.
    ''' </summary>
    Friend Sub WriteData(ByVal stationArray() As Double, ByVal numStations As Integer, ByVal emptyWeight As Double)

        ' pops data into fsuipc memory of main aircraft
        PopMainAircraftStations(numStations, stationArray)

        ' process fsuipc writes
        result = mFSUIPCFunctions.FSUIPC_Process(dwResult)

        ' This runs whatever the Process above returned, since result is not checked and is
        ' overwritten by the next call.
        RefreshPayloadData(stationArray, numStations, emptyWeight)

    End Sub

    ''' <summary>
    ''' Sums the first numStations entries and queues three values from them: the total load, that
    ''' load in slugs (divided by 32.174), and a zero-fuel figure built on emptyWeight. With numStations of zero or
    ''' less the loop does not run, the load is 0, and all three values are still written.
    ''' </summary>
    Public Sub RefreshPayloadData(stationArray() As Double, numStations As Integer, emptyWeight As Double)


        ' The sum uses the array values exactly as given, with no conversion before the loop, so
        ' all three totals queued below are in the caller's units.
        Dim totalLoad As Double = 0.0
        ' This starts at 0 and gets one addition below, so it ends as totalLoad / 32.174. With a
        ' load of 0 it stays 0, and 0 is still queued.
        Dim totalMass As Double = 0.0
        ' The load is multiplied by 256 before it is added here. For example, a load of 150 adds
        ' 38400, so emptyWeight has to arrive on that same scale for the sum to be one quantity.
        Dim zfw As Double = emptyWeight

        ' There is no cap at 61 here, unlike the station writes. A count above 61 adds weights to
        ' the totals that no station offset received.
        For i As Integer = 0 To numStations - 1
            ' The loop is not inside a Try. If the array is shorter than numStations, this throws
            ' IndexOutOfRangeException after WriteData has already processed the station batch,
            ' and none of the three totals get queued.
            totalLoad += stationArray(i)
        Next


        ' Push total loaded weight
        PopCurrLoadedWeight(totalLoad)

        ' Example: a total load of 1000 lb gives 1000 / 32.174 = 31.08 slugs.
        totalMass += totalLoad / 32.174

        ' Push total mass (slugs)
        PopCurrMass(totalMass)

        ' Push zero-fuel weight
        zfw += totalLoad * 256
        ' Worked example on the 256 scale: an emptyWeight of 640000 plus a load of 1000 gives
        ' 640000 + 256000 = 896000 at 15356. Each Pop call sets the shared offset fields and then
        ' writes straight away, so the three calls do not disturb one another when they run in
        ' sequence.
        PopCurrZFW(zfw)

        ' From here on, stationArray in this method refers to a new one-element array. The sum has
        ' already been read from the passed values, and because the array came in ByVal, the
        ' caller's own reference is not changed by this statement.
        ReDim stationArray(0)

        ' process fsuipc writes
        result = mFSUIPCFunctions.FSUIPC_Process(dwResult)

    End Sub

    ''' <summary>
    ''' Reads the aircraft's station count from offset 5116, the four bytes just before station 0 at
    ''' 5120. Each step runs only if the one before it succeeded. The value stays 0 when
    ''' mFSUIPCFunctions is Nothing or when the read or process step fails.
    ''' </summary>
    Private Function requestNumStations() As Double

        ' This has no initial value, so it is 0 unless FSUIPC_Get fills it or the Catch sets it.
        ' The Function returns it as a Double, while mStruct1 receives an Integer.
        Dim numStations As Double
        ' Starting at False lets each If below act as a gate. A skipped or failed step leaves
        ' result False, and every later step is then bypassed.
        result = False
        dwFSReq = 0
        ' The count is read as a 4-byte value, so dwSize must stay 4 here, although every write in
        ' this class uses 8.
        dwOffset = 5116
        dwSize = 4
        ' Like every writer, this method resets token to 0 before its FSUIPC calls, so no value
        ' from an earlier request goes into FSUIPC_Read.
        token = 0

        ' This is the only method whose FSUIPC calls sit inside a Try. An exception in any writer
        ' or in RefreshPayloadData goes straight to its caller.
        Try
            ' With no mFSUIPCFunctions object, nothing is read, result stays False, dwResult is
            ' left alone and 0 is returned.
            If mFSUIPCFunctions IsNot Nothing Then

                ' Request number of stations in main aircraft
                result = mFSUIPCFunctions.FSUIPC_Read(dwOffset, dwSize, token, dwResult)

                ' process fsuipc reads
                If result Then
                    ' The queued read is carried out here. FSUIPC_Get can only copy the value into
                    ' numStations after this has succeeded.
                    result = mFSUIPCFunctions.FSUIPC_Process(dwResult)
                End If

                ' Transfer to token
                If result Then
                    ' Get takes the token field that Read was given. Read, Process and Get must
                    ' stay together, with no other method resetting token between them.
                    result = mFSUIPCFunctions.FSUIPC_Get(token, numStations)
                End If

                ' Retrieve num stations
                If result Then
                    ' mStruct1.numStations changes only when read, process and get all succeed; on
                    ' any failure it keeps its earlier value. CInt rounds a fractional count to
                    ' the nearest integer, with .5 going to the even one.
                    mStruct1.numStations = CInt(numStations)
                End If

            End If

        Catch ex As System.Exception
            ' dwResult of -1 marks the failure. Return still runs after the Catch, so the caller
            ' gets 0 instead of an exception.
            dwResult = -1
            ' On this path the assignment to mStruct1.numStations is its last statement and has
            ' not completed, so that field keeps its earlier value.
            numStations = 0
        End Try

        ' When Read or Process fails, numStations was never assigned and 0 comes back. When Get
        ' fails, the return is whatever FSUIPC_Get left in numStations, and mStruct1.numStations
        ' is not updated.
        Return numStations

    End Function

#Region "Loaded Weight"
    ''' <summary>
    ''' Queues the total loaded weight at offset 12480. It only reaches the simulator with the next
    ''' FSUIPC_Process.
    ''' </summary>
    Private Sub PopCurrLoadedWeight(ByVal LoadedWeight As Double)

        ' result is cleared first so that a Nothing mFSUIPCFunctions leaves it False.
        ' RefreshPayloadData does not read it, and PopCurrMass overwrites it next.
        result = False
        dwFSReq = 0
        ' 12480 and 12488 form one 16-byte block: 12480 + 8 = 12488, which is where PopCurrMass
        ' writes.
        dwOffset = 12480
        ' Eight bytes is the size of the Double being written, and every write in this class sets
        ' the same size.
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' The status goes into result and the shared dwResult. PopCurrMass overwrites both
            ' right away, so only the status of the last queued call is left.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, LoadedWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Mass"
    ''' <summary>
    ''' Offset 12488 is 8 bytes after the loaded weight, so the two Double values sit side by side
    ''' and go out in the same batch.
    ''' </summary>
    Private Sub PopCurrMass(ByVal Mass As Double)

        ' This reset follows the same pattern as the loaded-weight writer, so a skipped write
        ' still reads as False.
        result = False
        dwFSReq = 0
        ' This slot receives totalLoad / 32.174. For example, a load of 3217.4 queues exactly 100
        ' here.
        dwOffset = 12488
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' The value is only queued here. It is sent by the FSUIPC_Process at the end of
            ' RefreshPayloadData, together with the loaded weight and the ZFW.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, Mass, token, dwResult)

        End If

    End Sub
#End Region

#Region "ZFW"
    ''' <summary>
    ''' Queued at offset 15356, apart from the other two totals, and sent by the same Process call
    ''' in RefreshPayloadData.
    ''' </summary>
    Private Sub PopCurrZFW(ByVal ZFW As Double)

        ' result is cleared so that, when mFSUIPCFunctions is Nothing, this last total reads as
        ' not written.
        result = False
        dwFSReq = 0
        ' 15356 - 12488 = 2868 bytes past the mass slot, so this value does not sit next to the
        ' other two totals.
        dwOffset = 15356
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' The value written is emptyWeight plus 256 times the load. For example, an
            ' emptyWeight of 512000 with a load of 20 gives 512000 + 5120 = 517120.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, ZFW, token, dwResult)

        End If

    End Sub
#End Region

#Region "Station Writes"

    ' writes the current array of weights into fsuipc memory for the main aircraft
    Private Sub PopMainAircraftStations(ByVal numStations As Integer, ByVal stationArray() As Double)

        ' Station n is written at offset 5120 + 48 × n, 8 bytes each. For example, station 2 goes
        ' to 5216 and station 60 to 8000. Each If stands alone, so only the first numStations
        ' entries are written, at most 61 of them, and a count of zero or less writes nothing.
        If numStations >= 1 Then
            ' Station 0 is checked first, so a count of 1 writes only offset 5120. stationArray
            ' needs at least one element here, or the index throws before anything is queued.
            WriteStation0(stationArray(0))
        End If
        If numStations >= 2 Then
            ' The Ifs run one after another instead of nesting, so the writes are queued in
            ' ascending station order, and each one stops being reached once the count runs out.
            WriteStation1(stationArray(1))
        End If
        If numStations >= 3 Then
            WriteStation2(stationArray(2))
        End If
        If numStations >= 4 Then
            WriteStation3(stationArray(3))
        End If
        If numStations >= 5 Then
            WriteStation4(stationArray(4))
        End If
        If numStations >= 6 Then
            WriteStation5(stationArray(5))
        End If
        If numStations >= 7 Then
            WriteStation6(stationArray(6))
        End If
        If numStations >= 8 Then
            WriteStation7(stationArray(7))
        End If
        If numStations >= 9 Then
            ' WriteStation48 also runs FSUIPC_Process. Everything queued up to and including
            ' station 48 is sent at that point, and stations 49 to 60 go out with the later
            ' Process in WriteData. Moving this step changes how the writes are split into
            ' batches.
            WriteStation8(stationArray(8))
        End If
        ' With numStations of 49 or more, stations 9 to 47 go out with the Process inside
        ' WriteStation48. With a smaller count, they wait for the single Process in WriteData.
        If numStations >= 10 Then
            WriteStation9(stationArray(9))
        End If
        If numStations >= 11 Then
            WriteStation10(stationArray(10))
        End If
        If numStations >= 12 Then
            WriteStation11(stationArray(11))
        End If
        If numStations >= 13 Then
            WriteStation12(stationArray(12))
        End If
        If numStations >= 14 Then
            WriteStation13(stationArray(13))
        End If
        If numStations >= 15 Then
            WriteStation14(stationArray(14))
        End If
        If numStations >= 16 Then
            WriteStation15(stationArray(15))
        End If
        If numStations >= 17 Then
            WriteStation16(stationArray(16))
        End If
        If numStations >= 18 Then
            WriteStation17(stationArray(17))
        End If
        If numStations >= 19 Then
            WriteStation18(stationArray(18))
        End If
        If numStations >= 20 Then
            WriteStation19(stationArray(19))
        End If
        If numStations >= 21 Then
            WriteStation20(stationArray(20))
        End If
        If numStations >= 22 Then
            WriteStation21(stationArray(21))
        End If
        If numStations >= 23 Then
            WriteStation22(stationArray(22))
        End If
        If numStations >= 24 Then
            WriteStation23(stationArray(23))
        End If
        ' For a count of 25, this is the last If that writes: stations 0 to 24 at offsets 5120 to
        ' 6272 are queued and all go out in the one Process in WriteData.
        If numStations >= 25 Then
            WriteStation24(stationArray(24))
        End If
        If numStations >= 26 Then
            WriteStation25(stationArray(25))
        End If
        If numStations >= 27 Then
            WriteStation26(stationArray(26))
        End If
        If numStations >= 28 Then
            WriteStation27(stationArray(27))
        End If
        If numStations >= 29 Then
            WriteStation28(stationArray(28))
        End If
        If numStations >= 30 Then
            WriteStation29(stationArray(29))
        End If
        If numStations >= 31 Then
            WriteStation30(stationArray(30))
        End If
        If numStations >= 32 Then
            WriteStation31(stationArray(31))
        End If
        If numStations >= 33 Then
            WriteStation32(stationArray(32))
        End If
        If numStations >= 34 Then
            WriteStation33(stationArray(33))
        End If
        If numStations >= 35 Then
            WriteStation34(stationArray(34))
        End If
        If numStations >= 36 Then
            WriteStation35(stationArray(35))
        End If
        If numStations >= 37 Then
            WriteStation36(stationArray(36))
        End If
        If numStations >= 38 Then
            WriteStation37(stationArray(37))
        End If
        If numStations >= 39 Then
            WriteStation38(stationArray(38))
        End If
        If numStations >= 40 Then
            WriteStation39(stationArray(39))
        End If
        If numStations >= 41 Then
            WriteStation40(stationArray(40))
        End If
        If numStations >= 42 Then
            WriteStation41(stationArray(41))
        End If
        If numStations >= 43 Then
            WriteStation42(stationArray(42))
        End If
        If numStations >= 44 Then
            WriteStation43(stationArray(43))
        End If
        If numStations >= 45 Then
            WriteStation44(stationArray(44))
        End If
        If numStations >= 46 Then
            WriteStation45(stationArray(45))
        End If
        If numStations >= 47 Then
            WriteStation46(stationArray(46))
        End If
        If numStations >= 48 Then
            WriteStation47(stationArray(47))
        End If
        If numStations >= 49 Then
            ' The batch splits here. With numStations = 49, the Process inside WriteStation48
            ' sends all 49 stations, and the later Process in WriteData finds no further station
            ' writes from this class.
            WriteStation48(stationArray(48))
        End If
        If numStations >= 50 Then
            ' From station 49 on, the writes make up a second batch that stays queued until
            ' WriteData calls FSUIPC_Process.
            WriteStation49(stationArray(49))
        End If
        If numStations >= 51 Then
            WriteStation50(stationArray(50))
        End If
        If numStations >= 52 Then
            WriteStation51(stationArray(51))
        End If
        If numStations >= 53 Then
            WriteStation52(stationArray(52))
        End If
        If numStations >= 54 Then
            WriteStation53(stationArray(53))
        End If
        If numStations >= 55 Then
            WriteStation54(stationArray(54))
        End If
        If numStations >= 56 Then
            WriteStation55(stationArray(55))
        End If
        If numStations >= 57 Then
            WriteStation56(stationArray(56))
        End If
        If numStations >= 58 Then
            WriteStation57(stationArray(57))
        End If
        If numStations >= 59 Then
            WriteStation58(stationArray(58))
        End If
        If numStations >= 60 Then
            WriteStation59(stationArray(59))
        End If
        If numStations >= 61 Then
            ' With a count of 61 or more, stations 49 to 60 make 12 writes in the second batch.
            ' Array entries past index 60 are never written to a station.
            WriteStation60(stationArray(60))
        End If

    End Sub

#Region "Write Station 0"
    ''' <summary>
    ''' Every station writer follows this pattern. result is reset to False so that a write skipped
    ''' because mFSUIPCFunctions is Nothing still reads as a failure. Then the weight is queued at
    ''' this station's offset and waits for the next FSUIPC_Process.
    ''' </summary>
    Private Sub WriteStation0(ByVal stationWeight As Double)

        result = False
        dwFSReq = 0
        ' Station 0 has no stride added. Only the first 8 bytes of each 48-byte station slot are
        ' written by this class; the other 40 are left alone.
        dwOffset = 5120
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' PopMainAircraftStations never reads result, so a failed queue for one station does
            ' not stop the next station from being queued.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, stationWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 1"
    Private Sub WriteStation1(ByVal stationWeight As Double)

        result = False
        dwFSReq = 0
        ' 48 bytes past station 0, and every later station adds another 48.
        dwOffset = 5168
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' Like every station writer, this one leaves dwOffset, dwSize and token set to its own
            ' values until the next writer resets them.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, stationWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 2"
    Private Sub WriteStation2(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 2 = 5216.
        dwOffset = 5216
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 3"
    Private Sub WriteStation3(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 3 = 5264.
        dwOffset = 5264
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 4"
    Private Sub WriteStation4(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 4 = 5312.
        dwOffset = 5312
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 5"
    Private Sub WriteStation5(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 5 = 5360.
        dwOffset = 5360
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 6"
    Private Sub WriteStation6(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 6 = 5408.
        dwOffset = 5408
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 7"
    Private Sub WriteStation7(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 7 = 5456. For a count of 8, this is the last of the eight writes queued.
        dwOffset = 5456
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 8"
    Private Sub WriteStation8(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 8 = 5504.
        dwOffset = 5504
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 9"
    Private Sub WriteStation9(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 9 = 5552.
        dwOffset = 5552
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 10"
    Private Sub WriteStation10(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 10 = 5600.
        dwOffset = 5600
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 11"
    Private Sub WriteStation11(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 11 = 5648.
        dwOffset = 5648
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 12"
    Private Sub WriteStation12(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 12 = 5696.
        dwOffset = 5696
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 13"
    Private Sub WriteStation13(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 13 = 5744.
        dwOffset = 5744
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 14"
    Private Sub WriteStation14(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 14 = 5792.
        dwOffset = 5792
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 15"
    Private Sub WriteStation15(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 15 = 5840.
        dwOffset = 5840
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 16"
    Private Sub WriteStation16(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 16 = 5888.
        dwOffset = 5888
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 17"
    Private Sub WriteStation17(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 17 = 5936.
        dwOffset = 5936
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 18"
    Private Sub WriteStation18(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 18 = 5984.
        dwOffset = 5984
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 19"
    Private Sub WriteStation19(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 19 = 6032.
        dwOffset = 6032
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 20"
    Private Sub WriteStation20(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 20 = 6080.
        dwOffset = 6080
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 21"
    Private Sub WriteStation21(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 21 = 6128.
        dwOffset = 6128
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 22"
    Private Sub WriteStation22(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 22 = 6176.
        dwOffset = 6176
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 23"
    Private Sub WriteStation23(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 23 = 6224.
        dwOffset = 6224
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 24"
    Private Sub WriteStation24(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 24 = 6272, the last offset written for a count of 25.
        dwOffset = 6272
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 25"
    Private Sub WriteStation25(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 25 = 6320.
        dwOffset = 6320
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 26"
    Private Sub WriteStation26(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 26 = 6368.
        dwOffset = 6368
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 27"
    Private Sub WriteStation27(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 27 = 6416.
        dwOffset = 6416
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 28"
    Private Sub WriteStation28(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 28 = 6464.
        dwOffset = 6464
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 29"
    Private Sub WriteStation29(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 29 = 6512.
        dwOffset = 6512
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 30"
    Private Sub WriteStation30(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 30 = 6560, the middle of the 61 station slots.
        dwOffset = 6560
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 31"
    Private Sub WriteStation31(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 31 = 6608.
        dwOffset = 6608
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 32"
    Private Sub WriteStation32(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 32 = 6656.
        dwOffset = 6656
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 33"
    Private Sub WriteStation33(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 33 = 6704.
        dwOffset = 6704
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 34"
    Private Sub WriteStation34(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 34 = 6752.
        dwOffset = 6752
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 35"
    Private Sub WriteStation35(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 35 = 6800.
        dwOffset = 6800
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 36"
    Private Sub WriteStation36(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 36 = 6848.
        dwOffset = 6848
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 37"
    Private Sub WriteStation37(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 37 = 6896.
        dwOffset = 6896
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 38"
    Private Sub WriteStation38(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 38 = 6944.
        dwOffset = 6944
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 39"
    Private Sub WriteStation39(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 39 = 6992.
        dwOffset = 6992
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 40"
    Private Sub WriteStation40(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 40 = 7040.
        dwOffset = 7040
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 41"
    Private Sub WriteStation41(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 41 = 7088.
        dwOffset = 7088
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 42"
    Private Sub WriteStation42(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 42 = 7136.
        dwOffset = 7136
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 43"
    Private Sub WriteStation43(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 43 = 7184.
        dwOffset = 7184
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 44"
    Private Sub WriteStation44(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 44 = 7232.
        dwOffset = 7232
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 45"
    Private Sub WriteStation45(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 45 = 7280.
        dwOffset = 7280
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 46"
    Private Sub WriteStation46(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 46 = 7328.
        dwOffset = 7328
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 47"
    Private Sub WriteStation47(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 47 = 7376. This write still waits for the Process in WriteStation48 when the
        ' count is at least 49.
        dwOffset = 7376
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 48"
    Private Sub WriteStation48(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 48 = 7424, the last offset in the first batch.
        dwOffset = 7424
        dwSize = 8
        token = 0

        'process so 43/3 are processed correctly
        If mFSUIPCFunctions IsNot Nothing Then
            If mFSUIPCFunctions IsNot Nothing Then

                ' The station 48 write is queued before the Process below, so it goes out with
                ' stations 0 to 47 and not with 49 onward.
                result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

                ' Sends the whole queue in one batch. From here result holds the Process status,
                ' not the status of the station 48 write.
                result = mFSUIPCFunctions.FSUIPC_Process(dwResult)

            End If
        End If

    End Sub
#End Region

#Region "Write Station 49"
    Private Sub WriteStation49(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 49 = 7472, the first offset in the second batch.
        dwOffset = 7472
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' This write stays queued until the FSUIPC_Process call in WriteData, which runs
            ' before RefreshPayloadData queues the totals.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 50"
    Private Sub WriteStation50(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 50 = 7520.
        dwOffset = 7520
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 51"
    Private Sub WriteStation51(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 51 = 7568.
        dwOffset = 7568
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 52"
    Private Sub WriteStation52(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 52 = 7616.
        dwOffset = 7616
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 53"
    Private Sub WriteStation53(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 53 = 7664.
        dwOffset = 7664
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 54"
    Private Sub WriteStation54(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 54 = 7712.
        dwOffset = 7712
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 55"
    Private Sub WriteStation55(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 55 = 7760.
        dwOffset = 7760
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 56"
    Private Sub WriteStation56(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 56 = 7808.
        dwOffset = 7808
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 57"
    Private Sub WriteStation57(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 57 = 7856.
        dwOffset = 7856
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 58"
    Private Sub WriteStation58(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 58 = 7904.
        dwOffset = 7904
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 59"
    Private Sub WriteStation59(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' 5120 + 48 × 59 = 7952, the second-to-last station slot.
        dwOffset = 7952
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#Region "Write Station 60"
    Private Sub WriteStation60(ByVal payloadWeight As Double)

        result = False
        dwFSReq = 0
        ' This is the last slot: 5120 + 48 × 60 = 8000. A 62nd station would need both a new
        ' writer and a matching If in PopMainAircraftStations.
        dwOffset = 8000
        dwSize = 8
        token = 0

        If mFSUIPCFunctions IsNot Nothing Then

            ' This is the last station write of the second batch. WriteData's Process sends it
            ' together with stations 49 to 59, and only after that are the totals worked out and
            ' queued.
            result = mFSUIPCFunctions.FSUIPC_Write(dwOffset, payloadWeight, token, dwResult)

        End If

    End Sub
#End Region

#End Region

End Class
