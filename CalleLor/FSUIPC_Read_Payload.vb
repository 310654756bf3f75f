#Region "Imports"
Imports System
Imports System.Runtime.InteropServices
#End Region

''' <summary>
''' Class for reading payload station weights
''' </summary>
Public Class FSUIPC_Read_Payload
    ' Events handled by the main form
    Public Event sendData(ByVal value As FSUIPC_Structs.Struct7)


    ''' <summary>
    ''' Method to read the payload values
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub requestData(ByVal numStations As Integer)

        ' With zero or a negative count nothing is read and sendData is not raised, so the form
        ' keeps showing what it last received.
        If numStations > 0 Then

            ' Each station below numStations is read, as the station writes do. Each read reports
            ' its outcome through the shared FSUIPC_Data fields instead of a return value, and the
            ' check below reads what the last one left there.
            Call Me.requestStation0()
            ' Station n is read when numStations is at least n + 1, because the count includes
            ' station 0. With numStations = 2 this test passes and stations 0 and 1 are read,
            ' while numStations = 1 reads station 0 only.
            If numStations >= 2 Then Call Me.requestStation1()
            ' Each test is its own If rather than part of an ElseIf chain. With a count of 5, this
            ' test and the next two pass, every test from 6 upward fails, and all sixty conditions
            ' are evaluated either way.
            If numStations >= 3 Then Call Me.requestStation2()
            If numStations >= 4 Then Call Me.requestStation3()
            If numStations >= 5 Then Call Me.requestStation4()
            If numStations >= 6 Then Call Me.requestStation5()
            If numStations >= 7 Then Call Me.requestStation6()
            ' The calls run one after another in ascending order. Each one overwrites the shared
            ' dwOffset, token, result and dwResult that the call before it left.
            If numStations >= 8 Then Call Me.requestStation7()
            If numStations >= 9 Then Call Me.requestStation8()
            If numStations >= 10 Then Call Me.requestStation9()
            If numStations >= 11 Then Call Me.requestStation10()
            If numStations >= 12 Then Call Me.requestStation11()
            ' The station methods run from 0 through 60, and the call for each sits behind its own
            ' numStations test in this list, so the list and the methods must be kept in step.
            If numStations >= 13 Then Call Me.requestStation12()
            If numStations >= 14 Then Call Me.requestStation13()
            If numStations >= 15 Then Call Me.requestStation14()
            If numStations >= 16 Then Call Me.requestStation15()
            If numStations >= 17 Then Call Me.requestStation16()
            ' Whether sendData fires depends on dwResult after the last station that ran. With
            ' numStations = 16 that is station 15, so an earlier failure at, say, station 3 does
            ' not by itself stop the event when station 15 reaches FSUIPC_Read.
            If numStations >= 18 Then Call Me.requestStation17()
            If numStations >= 19 Then Call Me.requestStation18()
            If numStations >= 20 Then Call Me.requestStation19()
            If numStations >= 21 Then Call Me.requestStation20()
            If numStations >= 22 Then Call Me.requestStation21()
            If numStations >= 23 Then Call Me.requestStation22()
            If numStations >= 24 Then Call Me.requestStation23()
            If numStations >= 25 Then Call Me.requestStation24()
            If numStations >= 26 Then Call Me.requestStation25()
            If numStations >= 27 Then Call Me.requestStation26()
            If numStations >= 28 Then Call Me.requestStation27()
            If numStations >= 29 Then Call Me.requestStation28()
            If numStations >= 30 Then Call Me.requestStation29()
            If numStations >= 31 Then Call Me.requestStation30()
            If numStations >= 32 Then Call Me.requestStation31()
            ' Every station call performs a read, process and get exchange of its own. A count of
            ' 32 therefore means 32 separate exchanges, stations 0 through 31, before the event
            ' decision.
            If numStations >= 33 Then Call Me.requestStation32()
            If numStations >= 34 Then Call Me.requestStation33()
            If numStations >= 35 Then Call Me.requestStation34()
            If numStations >= 36 Then Call Me.requestStation35()
            If numStations >= 37 Then Call Me.requestStation36()
            If numStations >= 38 Then Call Me.requestStation37()
            If numStations >= 39 Then Call Me.requestStation38()
            If numStations >= 40 Then Call Me.requestStation39()
            If numStations >= 41 Then Call Me.requestStation40()
            If numStations >= 42 Then Call Me.requestStation41()
            ' Lowering numStations between calls does not clear higher fields. After a call with
            ' 50 and then one with 42, fields 42 through 49 in mStruct7 still hold the values from
            ' the first call.
            If numStations >= 43 Then Call Me.requestStation42()
            If numStations >= 44 Then Call Me.requestStation43()
            If numStations >= 45 Then Call Me.requestStation44()
            If numStations >= 46 Then Call Me.requestStation45()
            If numStations >= 47 Then Call Me.requestStation46()
            If numStations >= 48 Then Call Me.requestStation47()
            If numStations >= 49 Then Call Me.requestStation48()
            If numStations >= 50 Then Call Me.requestStation49()
            If numStations >= 51 Then Call Me.requestStation50()
            If numStations >= 52 Then Call Me.requestStation51()
            ' When mFSUIPCFunctions is Nothing, no station call assigns dwResult, so the event
            ' test below sees whatever status was left there before requestData began.
            If numStations >= 53 Then Call Me.requestStation52()
            If numStations >= 54 Then Call Me.requestStation53()
            If numStations >= 55 Then Call Me.requestStation54()
            If numStations >= 56 Then Call Me.requestStation55()
            If numStations >= 57 Then Call Me.requestStation56()
            If numStations >= 58 Then Call Me.requestStation57()
            If numStations >= 59 Then Call Me.requestStation58()
            If numStations >= 60 Then Call Me.requestStation59()
            ' This is the last test, so a count above 61 reads the same stations as 61 does. For
            ' example, 75 reads stations 0 through 60 and nothing more.
            If numStations >= 61 Then Call Me.requestStation60()
            ' dwResult holds the status from the last FSUIPC_Read or FSUIPC_Process call, and 0
            ' means that call reported no error. When it is not 0, mStruct7 may still hold earlier
            ' values, and skipping the event keeps them from being sent as fresh data.
            If FSUIPC_Data.dwResult = 0 Then
                ' The whole mStruct7 goes out, so any field this call did not refresh carries
                ' whatever value it held before.
                RaiseEvent sendData(FSUIPC_Data.mStruct7)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Method to read the weight of a payload station
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub requestStation0()
        ' result starts False, so when mFSUIPCFunctions is Nothing and no read is attempted, the
        ' shared flag still ends up False.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station offsets start at &H1400 and are &H30 (48 bytes) apart, so offset = &H1400 + n ×
        ' &H30. Station 0 sits at the base itself, bytes &H1400 to &H1407.
        FSUIPC_Data.dwOffset = &H1400&
        ' 8 bytes matches the Double that FSUIPC_Get copies into received. Any other size would
        ' not match that variable.
        FSUIPC_Data.dwSize = 8
        ' token is cleared before every read. The value FSUIPC_Read leaves in it is the one
        ' FSUIPC_Get needs to find this read's data.
        FSUIPC_Data.token = 0

        ' received is local, so a failed step cannot carry over a weight from another station. It
        ' is copied out only when all three steps succeed.
        Dim received As Double

        ' Without an interface object there is nothing to call. result stays False and mStruct7 is
        ' not touched.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            ' FSUIPC_Read only queues the request, and no data moves until FSUIPC_Process runs.
            ' Every station read shares the FSUIPC_Data fields, so two of these methods must not
            ' run at the same time on different threads.
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' Each step runs only if the step before it succeeded, and result carries that outcome
            ' down the chain.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            ' FSUIPC_Get must come after FSUIPC_Process, because before the exchange the queued
            ' buffer holds no simulator data.
            If (FSUIPC_Data.result = True) Then
                ' The token from FSUIPC_Read picks out this read's 8 bytes from the processed
                ' data.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' If any step failed, the field keeps its previous value rather than being set to
            ' zero.
            If (FSUIPC_Data.result = True) Then
                ' The offset set above and the field written here must refer to the same station.
                ' If one changes without the other, this field gets another station's weight.
                FSUIPC_Data.mStruct7.payloadStationweight00 = received
            End If

        End If
    End Sub


    ''' <summary>
    ''' Same sequence as requestStation0. Only the offset and the target field differ.
    ''' </summary>
    Private Sub requestStation1()
        ' Resetting the shared flag here keeps station 0's outcome from lingering in result when
        ' this method skips the read because mFSUIPCFunctions is Nothing.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 1: &H1400 + 1 × &H30 = &H1430 (5120 + 48 = 5168).
        FSUIPC_Data.dwOffset = &H1430&
        ' Only the first 8 of the 48 bytes between &H1430 and station 2's offset &H1460 are
        ' requested.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' A procedure-level Dim gives received the value 0 on every entry. That 0 never reaches
        ' mStruct7, because the store below requires all three calls to succeed.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            ' requestData calls this method only when numStations is 2 or more, right after
            ' station 0 has finished with the shared fields.
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' FSUIPC_Get is not passed dwResult, so a failure here leaves dwResult as
                ' FSUIPC_Process set it. The failure shows up only in result, which requestData
                ' does not check.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                ' The two-digit field suffix, 01 here, has to stay in step with the station number
                ' behind the offset &H1430.
                FSUIPC_Data.mStruct7.payloadStationweight01 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 2 for requestData, which calls it only once numStations is 3 or more. A
    ''' complete exchange ends in payloadStationweight02.
    ''' </summary>
    Private Sub requestStation2()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 2: &H1400 + 2 × &H30 = &H1460 (5120 + 96 = 5216).
        FSUIPC_Data.dwOffset = &H1460&
        ' Only 8 of the 48 bytes from &H1460 up to station 3's offset &H1490 are requested.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight02 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 3 reader, reached when numStations is at least 4. Its value goes to
    ''' payloadStationweight03 and nowhere else.
    ''' </summary>
    Private Sub requestStation3()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 3: &H1400 + 3 × &H30 = &H1490 (5120 + 144 = 5264).
        FSUIPC_Data.dwOffset = &H1490&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' Station 3 gets its own FSUIPC_Process exchange, apart from station 2's, so
            ' numStations = 4 means four exchanges before requestData decides on the event.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight03 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 4, called only for numStations of 5 or more, and writes
    ''' payloadStationweight04 when every step succeeds.
    ''' </summary>
    Private Sub requestStation4()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 4: &H1400 + 4 × &H30 = &H14C0 (5120 + 192 = 5312).
        FSUIPC_Data.dwOffset = &H14C0&
        FSUIPC_Data.dwSize = 8
        ' Clearing token discards the value station 3's read left in the shared field, so the
        ' token used below can only come from this method's FSUIPC_Read.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight04 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 5 when requestData has numStations of at least 6, storing into
    ''' payloadStationweight05 on success.
    ''' </summary>
    Private Sub requestStation5()
        ' With mFSUIPCFunctions set to Nothing, result leaves this method False even if station 4
        ' had ended True.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 5: &H1400 + 5 × &H30 = &H14F0 (5120 + 240 = 5360).
        FSUIPC_Data.dwOffset = &H14F0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight05 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 6 reader, used once numStations reaches 7. payloadStationweight06 is its only target
    ''' in mStruct7.
    ''' </summary>
    Private Sub requestStation6()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 6: &H1400 + 6 × &H30 = &H1520 (5120 + 288 = 5408).
        FSUIPC_Data.dwOffset = &H1520&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' received is 0 on each entry. If FSUIPC_Get fails, that 0 is dropped and
        ' payloadStationweight06 keeps the value from an earlier successful read.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight06 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 7 for any numStations of 8 or more, and writes payloadStationweight07 when the
    ''' read, process and get all return True.
    ''' </summary>
    Private Sub requestStation7()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 7: &H1400 + 7 × &H30 = &H1550 (5120 + 336 = 5456).
        FSUIPC_Data.dwOffset = &H1550&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' After this method returns, result still holds station 7's outcome, but requestData
            ' never reads result. Only dwResult feeds its event test.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight07 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 8, called when numStations is 9 or more. payloadStationweight08 receives the
    ''' weight.
    ''' </summary>
    Private Sub requestStation8()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 8: &H1400 + 8 × &H30 = &H1580 (5120 + 384 = 5504).
        FSUIPC_Data.dwOffset = &H1580&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' The token passed here is the one FSUIPC_Read produced for &H1580 in this same
                ' method, since station 7's token was cleared at the start.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight08 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 9 reader, reached when numStations is 10 or more, with payloadStationweight09 as its
    ''' target.
    ''' </summary>
    Private Sub requestStation9()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 9: &H1400 + 9 × &H30 = &H15B0 (5120 + 432 = 5552).
        FSUIPC_Data.dwOffset = &H15B0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' The offset, size and token fields are set above before this test, so they change even
        ' when mFSUIPCFunctions is Nothing and no read follows.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight09 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 10 once numStations is 11 or more. A full success lands in
    ''' payloadStationweight10.
    ''' </summary>
    Private Sub requestStation10()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 10: &H1400 + 10 × &H30 = &H15E0 (5120 + 480 = 5600).
        FSUIPC_Data.dwOffset = &H15E0&
        ' The 8 requested bytes, &H15E0 to &H15E7, leave the remaining 40 bytes before station 11
        ' at &H1610 unread.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight10 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 11 reader, called for numStations of 12 or more. Its only write is
    ''' payloadStationweight11.
    ''' </summary>
    Private Sub requestStation11()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 11: &H1400 + 11 × &H30 = &H1610 (5120 + 528 = 5648).
        FSUIPC_Data.dwOffset = &H1610&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' This FSUIPC_Process call carries only station 11's queued request, so with
            ' numStations = 12 requestData makes twelve separate exchanges.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight11 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 12 when numStations is at least 13, storing into payloadStationweight12.
    ''' </summary>
    Private Sub requestStation12()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 12: &H1400 + 12 × &H30 = &H1640 (5120 + 576 = 5696).
        FSUIPC_Data.dwOffset = &H1640&
        FSUIPC_Data.dwSize = 8
        ' Station 11 left its own token in this shared field. Resetting it here means FSUIPC_Read
        ' starts from 0 for &H1640.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight12 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 13 for numStations of 14 or more. payloadStationweight13 is updated only on
    ''' full success.
    ''' </summary>
    Private Sub requestStation13()
        ' Because result is shared, leaving out this reset would let station 12's True remain as
        ' the value after this method whenever mFSUIPCFunctions is Nothing.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 13: &H1400 + 13 × &H30 = &H1670 (5120 + 624 = 5744).
        FSUIPC_Data.dwOffset = &H1670&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight13 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 14 reader, used once numStations reaches 15, with payloadStationweight14 as its
    ''' target.
    ''' </summary>
    Private Sub requestStation14()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 14: &H1400 + 14 × &H30 = &H16A0 (5120 + 672 = 5792).
        FSUIPC_Data.dwOffset = &H16A0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' A Double local declared inside the method cannot carry station 13's weight into this
        ' one, because it starts at 0 every time.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight14 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 15 when numStations is 16 or more, and writes payloadStationweight15 on
    ''' success.
    ''' </summary>
    Private Sub requestStation15()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 15: &H1400 + 15 × &H30 = &H16D0 (5120 + 720 = 5840).
        FSUIPC_Data.dwOffset = &H16D0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' A False result here is not reported upward: requestData looks only at dwResult,
            ' which FSUIPC_Get was not given.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight15 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 16, called for numStations of 17 or more. Its value goes to
    ''' payloadStationweight16.
    ''' </summary>
    Private Sub requestStation16()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 16: &H1400 + 16 × &H30 = &H1700 (5120 + 768 = 5888).
        FSUIPC_Data.dwOffset = &H1700&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' received is passed to FSUIPC_Get to be filled. The value is copied into mStruct7
                ' only after the result check that follows.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight16 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 17 reader, reached when numStations is 18 or more. payloadStationweight17 holds the
    ''' result.
    ''' </summary>
    Private Sub requestStation17()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 17: &H1400 + 17 × &H30 = &H1730 (5120 + 816 = 5936).
        FSUIPC_Data.dwOffset = &H1730&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' When mFSUIPCFunctions is Nothing, the method ends here with dwResult untouched, so
        ' requestData's test sees whatever an earlier call left in it.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight17 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 18 once numStations is 19 or more, storing into payloadStationweight18.
    ''' </summary>
    Private Sub requestStation18()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 18: &H1400 + 18 × &H30 = &H1760 (5120 + 864 = 5984).
        FSUIPC_Data.dwOffset = &H1760&
        ' The request covers &H1760 through &H1767, well short of station 19 at &H1790.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight18 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 19 for numStations of 20 or more, with payloadStationweight19 as its target.
    ''' </summary>
    Private Sub requestStation19()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 19: &H1400 + 19 × &H30 = &H1790 (5120 + 912 = 6032).
        FSUIPC_Data.dwOffset = &H1790&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' FSUIPC_Get can be tried for station 19 only after this exchange succeeds. A False
            ' from FSUIPC_Process skips both remaining steps.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight19 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 20 reader, called when numStations is at least 21. payloadStationweight20 gets the
    ''' weight.
    ''' </summary>
    Private Sub requestStation20()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 20: &H1400 + 20 × &H30 = &H17C0 (5120 + 960 = 6080).
        FSUIPC_Data.dwOffset = &H17C0&
        FSUIPC_Data.dwSize = 8
        ' The cleared token is passed into FSUIPC_Read below, and the value that call leaves in it
        ' is what FSUIPC_Get later uses for &H17C0.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight20 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 21 for numStations of 22 or more, and writes payloadStationweight21 on
    ''' success.
    ''' </summary>
    Private Sub requestStation21()
        ' result is set False first, so every path out of this method, including the one with no
        ' interface object, leaves a defined outcome.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 21: &H1400 + 21 × &H30 = &H17F0 (5120 + 1008 = 6128).
        FSUIPC_Data.dwOffset = &H17F0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight21 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 22 when numStations is 23 or more. Its only write is payloadStationweight22.
    ''' </summary>
    Private Sub requestStation22()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 22: &H1400 + 22 × &H30 = &H1820 (5120 + 1056 = 6176).
        FSUIPC_Data.dwOffset = &H1820&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' If any of the three calls fails, received is thrown away at the end of the method and
        ' payloadStationweight22 is left as it was.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight22 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 23 reader, reached once numStations is 24 or more, targeting payloadStationweight23.
    ''' </summary>
    Private Sub requestStation23()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 23: &H1400 + 23 × &H30 = &H1850 (5120 + 1104 = 6224).
        FSUIPC_Data.dwOffset = &H1850&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' This check repeats the one before FSUIPC_Get because FSUIPC_Get itself may return
            ' False, and only a True from it allows the store.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight23 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 24 for numStations of 25 or more. payloadStationweight24 is updated on
    ''' success.
    ''' </summary>
    Private Sub requestStation24()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 24: &H1400 + 24 × &H30 = &H1880 (5120 + 1152 = 6272).
        FSUIPC_Data.dwOffset = &H1880&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' FSUIPC_Get is reached only after FSUIPC_Process returned True, so it runs only
                ' once the exchange for &H1880 has reported success.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight24 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 25 when numStations is 26 or more, writing payloadStationweight25.
    ''' </summary>
    Private Sub requestStation25()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 25: &H1400 + 25 × &H30 = &H18B0 (5120 + 1200 = 6320).
        FSUIPC_Data.dwOffset = &H18B0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' The interface object is read from FSUIPC_Data on every call. Setting it to Nothing
        ' between two requestData calls therefore stops every station read from the next call on.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight25 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 26 reader, used once numStations reaches 27. payloadStationweight26 is its target.
    ''' </summary>
    Private Sub requestStation26()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 26: &H1400 + 26 × &H30 = &H18E0 (5120 + 1248 = 6368).
        FSUIPC_Data.dwOffset = &H18E0&
        ' Eight bytes from &H18E0 end at &H18E7. Station 27 starts 48 bytes after &H18E0, at
        ' &H1910.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight26 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 27 for numStations of 28 or more, and stores into payloadStationweight27.
    ''' </summary>
    Private Sub requestStation27()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 27: &H1400 + 27 × &H30 = &H1910 (5120 + 1296 = 6416).
        FSUIPC_Data.dwOffset = &H1910&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' FSUIPC_Process here overwrites dwResult again, replacing whatever status station
            ' 26's calls left there.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight27 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 28 when numStations is at least 29, with payloadStationweight28 as its
    ''' target.
    ''' </summary>
    Private Sub requestStation28()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 28: &H1400 + 28 × &H30 = &H1940 (5120 + 1344 = 6464).
        FSUIPC_Data.dwOffset = &H1940&
        FSUIPC_Data.dwSize = 8
        ' token, like dwOffset and dwSize, is a shared field rather than a local, so each station
        ' method has to reset it before reading.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight28 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 29 reader, called for numStations of 30 or more. payloadStationweight29 receives the
    ''' weight.
    ''' </summary>
    Private Sub requestStation29()
        ' The reset comes before the offset is set, so result is already False while the request
        ' for &H1970 is being prepared.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 29: &H1400 + 29 × &H30 = &H1970 (5120 + 1392 = 6512).
        FSUIPC_Data.dwOffset = &H1970&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight29 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 30 once numStations is 31 or more, storing into payloadStationweight30.
    ''' </summary>
    Private Sub requestStation30()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 30: &H1400 + 30 × &H30 = &H19A0 (5120 + 1440 = 6560).
        FSUIPC_Data.dwOffset = &H19A0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' received is the only place the weight for &H19A0 is held until the final check copies it
        ' into mStruct7.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight30 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 31 when numStations is 32 or more. Its only write is payloadStationweight31.
    ''' </summary>
    Private Sub requestStation31()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 31: &H1400 + 31 × &H30 = &H19D0 (5120 + 1488 = 6608).
        FSUIPC_Data.dwOffset = &H19D0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' result reaches this check True only if FSUIPC_Read, FSUIPC_Process and FSUIPC_Get
            ' each returned True, in that order, for &H19D0.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight31 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 32 reader, reached when numStations is at least 33. payloadStationweight32 holds the
    ''' result.
    ''' </summary>
    Private Sub requestStation32()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 32: &H1400 + 32 × &H30 = &H1A00 (5120 + 1536 = 6656).
        FSUIPC_Data.dwOffset = &H1A00&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' received is filled here only for station 32. Each earlier station's value was
                ' held in that method's own local.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight32 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 33 for numStations of 34 or more, and writes payloadStationweight33 on
    ''' success.
    ''' </summary>
    Private Sub requestStation33()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 33: &H1400 + 33 × &H30 = &H1A30 (5120 + 1584 = 6704).
        FSUIPC_Data.dwOffset = &H1A30&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' No exception handling surrounds these calls, so an exception from the interface object
        ' leaves this method and requestData before sendData can be raised.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight33 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 34 when numStations is 35 or more, targeting payloadStationweight34.
    ''' </summary>
    Private Sub requestStation34()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 34: &H1400 + 34 × &H30 = &H1A60 (5120 + 1632 = 6752).
        FSUIPC_Data.dwOffset = &H1A60&
        ' Eight bytes at &H1A60 make up one Double. The next station, 35, begins at &H1A90.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight34 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 35 reader, used once numStations reaches 36. payloadStationweight35 is its target.
    ''' </summary>
    Private Sub requestStation35()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 35: &H1400 + 35 × &H30 = &H1A90 (5120 + 1680 = 6800).
        FSUIPC_Data.dwOffset = &H1A90&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' With numStations = 36, this is the thirty-sixth FSUIPC_Process call in one
            ' requestData, one for each station from 0 to 35.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight35 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 36 for numStations of 37 or more, and stores into payloadStationweight36.
    ''' </summary>
    Private Sub requestStation36()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 36: &H1400 + 36 × &H30 = &H1AC0 (5120 + 1728 = 6848).
        FSUIPC_Data.dwOffset = &H1AC0&
        FSUIPC_Data.dwSize = 8
        ' Resetting token here, after station 35 used it, keeps FSUIPC_Get below tied to the
        ' request for &H1AC0 alone.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight36 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 37 when numStations is 38 or more. payloadStationweight37 gets the weight.
    ''' </summary>
    Private Sub requestStation37()
        ' A False set here survives to the end whenever mFSUIPCFunctions is Nothing, since every
        ' later assignment to result sits inside that test.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 37: &H1400 + 37 × &H30 = &H1AF0 (5120 + 1776 = 6896).
        FSUIPC_Data.dwOffset = &H1AF0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight37 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 38 reader, called when numStations is at least 39, writing payloadStationweight38.
    ''' </summary>
    Private Sub requestStation38()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 38: &H1400 + 38 × &H30 = &H1B20 (5120 + 1824 = 6944).
        FSUIPC_Data.dwOffset = &H1B20&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' received is a Double to match the 8 bytes requested from &H1B20.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight38 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 39 once numStations is 40 or more. Its only write is payloadStationweight39.
    ''' </summary>
    Private Sub requestStation39()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 39: &H1400 + 39 × &H30 = &H1B50 (5120 + 1872 = 6992).
        FSUIPC_Data.dwOffset = &H1B50&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' Only this branch changes mStruct7 in the method. Every failure path returns with
            ' payloadStationweight39 untouched.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight39 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 40 for numStations of 41 or more, targeting payloadStationweight40.
    ''' </summary>
    Private Sub requestStation40()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 40: &H1400 + 40 × &H30 = &H1B80 (5120 + 1920 = 7040).
        FSUIPC_Data.dwOffset = &H1B80&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' FSUIPC_Get's return value replaces result, so a success from FSUIPC_Process
                ' alone is not enough for the store below.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight40 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 41 reader, reached when numStations is 42 or more. payloadStationweight41 holds the
    ''' result.
    ''' </summary>
    Private Sub requestStation41()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 41: &H1400 + 41 × &H30 = &H1BB0 (5120 + 1968 = 7088).
        FSUIPC_Data.dwOffset = &H1BB0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' A non-Nothing interface object is the only precondition checked here. Whether the calls
        ' succeed is judged from the values they return.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight41 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 42 for numStations of 43 or more, and stores into payloadStationweight42.
    ''' </summary>
    Private Sub requestStation42()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 42: &H1400 + 42 × &H30 = &H1BE0 (5120 + 2016 = 7136).
        FSUIPC_Data.dwOffset = &H1BE0&
        ' The 8 requested bytes from &H1BE0 stop 40 bytes short of station 43 at &H1C10.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight42 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 43 when numStations is at least 44. payloadStationweight43 gets the weight.
    ''' </summary>
    Private Sub requestStation43()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 43: &H1400 + 43 × &H30 = &H1C10 (5120 + 2064 = 7184).
        FSUIPC_Data.dwOffset = &H1C10&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' A False from FSUIPC_Read skips this exchange entirely, and dwResult then carries
            ' FSUIPC_Read's status for &H1C10 instead.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight43 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 44 reader, used once numStations reaches 45, writing payloadStationweight44.
    ''' </summary>
    Private Sub requestStation44()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 44: &H1400 + 44 × &H30 = &H1C40 (5120 + 2112 = 7232).
        FSUIPC_Data.dwOffset = &H1C40&
        FSUIPC_Data.dwSize = 8
        ' One shared token passes through every station method in turn. This reset is what
        ' separates station 44's use of it from station 43's.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight44 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 45 for numStations of 46 or more. Its only target is payloadStationweight45.
    ''' </summary>
    Private Sub requestStation45()
        ' The False written here is the value result keeps if the read for &H1C70 is never
        ' attempted.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 45: &H1400 + 45 × &H30 = &H1C70 (5120 + 2160 = 7280).
        FSUIPC_Data.dwOffset = &H1C70&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight45 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 46 when numStations is 47 or more, storing into payloadStationweight46.
    ''' </summary>
    Private Sub requestStation46()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 46: &H1400 + 46 × &H30 = &H1CA0 (5120 + 2208 = 7328).
        FSUIPC_Data.dwOffset = &H1CA0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' Because received is local, a successful station 45 followed by a failed station 46
        ' leaves payloadStationweight46 unchanged rather than copying station 45's weight into it.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight46 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 47 reader, reached once numStations is 48 or more. payloadStationweight47 holds the
    ''' weight.
    ''' </summary>
    Private Sub requestStation47()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 47: &H1400 + 47 × &H30 = &H1CD0 (5120 + 2256 = 7376).
        FSUIPC_Data.dwOffset = &H1CD0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' This final test reads the value FSUIPC_Get just put in result. An earlier False from
            ' FSUIPC_Read or FSUIPC_Process reaches this test unchanged, because the steps in
            ' between were skipped.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight47 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 48 for numStations of 49 or more, and writes payloadStationweight48 on
    ''' success.
    ''' </summary>
    Private Sub requestStation48()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 48: &H1400 + 48 × &H30 = &H1D00 (5120 + 2304 = 7424).
        FSUIPC_Data.dwOffset = &H1D00&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' The token picks out the data queued for &H1D00. FSUIPC_Get returning True is the
                ' only signal that received now holds that data.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight48 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 49 when numStations is at least 50, targeting payloadStationweight49.
    ''' </summary>
    Private Sub requestStation49()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 49: &H1400 + 49 × &H30 = &H1D30 (5120 + 2352 = 7472).
        FSUIPC_Data.dwOffset = &H1D30&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' Every call on the interface object sits inside this test, so with Nothing the method
        ' only resets and sets shared fields.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight49 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 50 reader, used once numStations reaches 51. payloadStationweight50 gets the weight.
    ''' </summary>
    Private Sub requestStation50()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 50: &H1400 + 50 × &H30 = &H1D60 (5120 + 2400 = 7520).
        FSUIPC_Data.dwOffset = &H1D60&
        ' The size stays 8 for every station, so only dwOffset, here &H1D60, tells one station's
        ' request from another's.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight50 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 51 for numStations of 52 or more. Its only write is payloadStationweight51.
    ''' </summary>
    Private Sub requestStation51()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 51: &H1400 + 51 × &H30 = &H1D90 (5120 + 2448 = 7568).
        FSUIPC_Data.dwOffset = &H1D90&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' When numStations is exactly 52 and FSUIPC_Process is reached here, the dwResult from
            ' this call is what requestData tests.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight51 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 52 when numStations is 53 or more, storing into payloadStationweight52.
    ''' </summary>
    Private Sub requestStation52()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 52: &H1400 + 52 × &H30 = &H1DC0 (5120 + 2496 = 7616).
        FSUIPC_Data.dwOffset = &H1DC0&
        FSUIPC_Data.dwSize = 8
        ' Without this reset, FSUIPC_Read would receive station 51's token as its starting value
        ' for &H1DC0.
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight52 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 53 reader, reached when numStations is at least 54. payloadStationweight53 is its
    ''' target.
    ''' </summary>
    Private Sub requestStation53()
        ' Each later write to result in this method depends on the one before it, and this False
        ' is where that chain starts.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 53: &H1400 + 53 × &H30 = &H1DF0 (5120 + 2544 = 7664).
        FSUIPC_Data.dwOffset = &H1DF0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight53 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 54 once numStations is 55 or more, and writes payloadStationweight54 on
    ''' success.
    ''' </summary>
    Private Sub requestStation54()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 54: &H1400 + 54 × &H30 = &H1E20 (5120 + 2592 = 7712).
        FSUIPC_Data.dwOffset = &H1E20&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        ' No field of mStruct7 is written from received until the three calls for &H1E20 have each
        ' returned True.
        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight54 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 55 for numStations of 56 or more. payloadStationweight55 receives the
    ''' weight.
    ''' </summary>
    Private Sub requestStation55()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 55: &H1400 + 55 × &H30 = &H1E50 (5120 + 2640 = 7760).
        FSUIPC_Data.dwOffset = &H1E50&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            ' Whatever result holds here is overwritten by station 56's reset when numStations is
            ' 57 or more.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight55 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 56 reader, used once numStations reaches 57, targeting payloadStationweight56.
    ''' </summary>
    Private Sub requestStation56()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 56: &H1400 + 56 × &H30 = &H1E80 (5120 + 2688 = 7808).
        FSUIPC_Data.dwOffset = &H1E80&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                ' This call runs only after both earlier steps returned True, so at most one
                ' FSUIPC_Get runs per station and none runs after a failed read.
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight56 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 57 for numStations of 58 or more. Its only write is payloadStationweight57.
    ''' </summary>
    Private Sub requestStation57()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 57: &H1400 + 57 × &H30 = &H1EB0 (5120 + 2736 = 7856).
        FSUIPC_Data.dwOffset = &H1EB0&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        ' dwOffset and token have already been overwritten for &H1EB0 by this point, whether or
        ' not the test passes.
        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight57 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Handles station 58 when numStations is at least 59, storing into payloadStationweight58.
    ''' </summary>
    Private Sub requestStation58()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 58: &H1400 + 58 × &H30 = &H1EE0 (5120 + 2784 = 7904).
        FSUIPC_Data.dwOffset = &H1EE0&
        ' Bytes &H1EE0 to &H1EE7 are requested, and station 59 follows at &H1F10.
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight58 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Station 59 reader, reached once numStations is 60 or more. payloadStationweight59 holds the
    ''' result.
    ''' </summary>
    Private Sub requestStation59()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 59: &H1400 + 59 × &H30 = &H1F10 (5120 + 2832 = 7952).
        FSUIPC_Data.dwOffset = &H1F10&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            ' For numStations = 60 this is the last FSUIPC_Process of the pass, so when it is
            ' reached, its dwResult decides whether sendData fires.
            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.mStruct7.payloadStationweight59 = received
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads station 60, the last one requestData can call, and only when numStations is 61 or
    ''' more. A success ends in payloadStationweight60.
    ''' </summary>
    Private Sub requestStation60()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        ' Station 60, the highest read here: &H1400 + 60 × &H30 = &H1F40 (5120 + 2880 = 8000), so
        ' the 8-byte read covers &H1F40 to &H1F47.
        FSUIPC_Data.dwOffset = &H1F40&
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0

        Dim received As Double

        If Not (FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
            FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, _
                                                FSUIPC_Data.token, FSUIPC_Data.dwResult)

            If (FSUIPC_Data.result = True) Then
                '// Data ready to be processed
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
            End If

            ' For any numStations of 61 or above, the dwResult left by this method's FSUIPC_Read
            ' or FSUIPC_Process is what requestData tests.
            If (FSUIPC_Data.result = True) Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, received)
            End If

            If (FSUIPC_Data.result = True) Then
                ' No station method beyond 60 is called, so this is the last field of mStruct7
                ' that requestData can refresh.
                FSUIPC_Data.mStruct7.payloadStationweight60 = received
            End If

        End If
    End Sub
End Class
