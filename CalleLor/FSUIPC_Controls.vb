' Reads a fixed set of flight-control values from the simulator through the
' FSUIPC_Data.mFSUIPCFunctions interface, stores them in the shared FSUIPC_Data.mStruct6 structure
' and hands that structure out through the sendData event. requestData is the entry point and
' calls the private readers in a fixed order. Every reader reuses the same request fields in
' FSUIPC_Data (dwOffset, dwSize, token, result, dwResult), so two passes must not run at the same
' time. The number of flap settings has to be read before the flap position, because the position
' is scaled by it.
Option Strict On
Option Explicit On
Option Compare Binary

Public Class FSUIPC_Controls

    ''' <summary>
    ''' Raised only at the end of a pass in which dwResult stayed 0 after every reader, carrying
    ''' FSUIPC_Data.mStruct6 with whatever values the readers stored.
    ''' </summary>
    Public Event sendData(ByVal value As FSUIPC_Structs.Struct6)
    ''' <summary>
    ''' Raised by requestData when dwResult is nonzero, and by any reader whose FSUIPC calls throw.
    ''' </summary>
    Public Event connectionClosed()
    
    ''' <summary>
    ''' Raw flap increment read at offset 15354, from which numFlapSettings is derived; it keeps its
    ''' last value between passes.
    ''' </summary>
    Private flapIncrements As Short

    ''' <summary>
    ''' Runs the readers in order, checking dwResult after each one; the first nonzero value raises
    ''' connectionClosed and ends the pass before sendData. requestBrakes always runs. If
    ''' mFSUIPCFunctions is Nothing, no reader changes dwResult, so the check repeats whatever value
    ''' it held before the pass.
    ''' </summary>
    Friend Sub requestData()
       
        requestBrakes()
        ' The flap count is fetched before the flap position because requestFlapsPosn maps the raw
        ' position onto numFlapSettings.
        If FSUIPC_Data.dwResult = 0 Then requestNumFlapSettings() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestFlapsPosn() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestGearPosn() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestAileronDeflection() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestRudderDeflection() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestElevatorDeflection() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestGearRetractables() Else RaiseEvent connectionClosed() : Exit Sub
        If FSUIPC_Data.dwResult = 0 Then requestFlapsAvailable() Else RaiseEvent connectionClosed() : Exit Sub
        ' This is reached only when every earlier check passed, so listeners never receive a
        ' structure from a pass that reported a nonzero dwResult.
        If FSUIPC_Data.dwResult = 0 Then RaiseEvent sendData(FSUIPC_Data.mStruct6) Else RaiseEvent connectionClosed() : Exit Sub
        
    End Sub
    ''' <summary>
    ''' Reads a 2-byte value at offset 3016 into brakePosition. Like every reader here, it makes
    ''' three calls in turn: FSUIPC_Read queues the request and returns a token, FSUIPC_Process
    ''' performs it and sets dwResult, and FSUIPC_Get copies the value for that token. A False
    ''' result at any step skips the rest and leaves the field unchanged.
    ''' </summary>
    Private Sub requestBrakes()
        ' Cleared first so that a skipped or failed call leaves result False instead of the
        ' success flag from the previous reader.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 3016
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        Dim value As Short
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            FSUIPC_Data.mStruct6.brakePosition = value
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Setting dwResult to -1 makes requestData's next check fail, so the pass stops after
            ' this reader.
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the 2-byte flap increment at offset 15354 and turns it into a count of flap settings,
    ''' guarding against a zero increment before dividing.
    ''' </summary>
    Private Sub requestNumFlapSettings()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 15354
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        Dim value As Short
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            flapIncrements = value
                            ' Example: an increment of 4096 gives 16383 / 4096 + 1 = 4.9998, which
                            ' CInt rounds to 5 settings. An increment of 0, as on an aircraft
                            ' without flaps, gives 0 settings.
                            FSUIPC_Data.mStruct6.numFlapSettings = If(flapIncrements = 0, 0, CInt(16383 / flapIncrements + 1))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads a 4-byte flap value at offset 3036 and converts it to a setting index from 0 up to
    ''' numFlapSettings - 1. The end values 0 and 16383 map straight to the first and last index,
    ''' and values in between are scaled.
    ''' </summary>
    Private Sub requestFlapsPosn()
        Dim value As Integer = 0
        Dim noOfPositions As Integer = 0
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 3036
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            If value = 0 Then 'Up
                                FSUIPC_Data.mStruct6.flapsPosn = 0
                            ElseIf value = 16383 Then 'Down
                                ' Fully down maps to the last index; with numFlapSettings of 0
                                ' this stores -1.
                                FSUIPC_Data.mStruct6.flapsPosn = FSUIPC_Data.mStruct6.numFlapSettings - 1
                            Else
                                ' The raw value first becomes a whole percentage, then is scaled
                                ' onto the index range. Example with 5 settings and a value of
                                ' 8192: 8192 / 16383 * 100 = 50.003, CInt gives 50, and 4 / 100 *
                                ' 50 = 2.0, giving index 2. A value of 4000 gives 24, then 0.96,
                                ' which rounds to index 1.
                                Dim angle As Single = CInt(((value) / 16383) * 100)
                                angle = CSng(((FSUIPC_Data.mStruct6.numFlapSettings - 1) / 100) * angle)
                                FSUIPC_Data.mStruct6.flapsPosn = CInt(angle)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads an 8-byte Double at offset 11944 and stores it unchanged as aileronDeflection.
    ''' </summary>
    Private Sub requestAileronDeflection()
        Dim value As Double
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 11944
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            FSUIPC_Data.mStruct6.aileronDeflection = value
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads an 8-byte Double at offset 11960 and stores it unchanged as rudderDeflection.
    ''' </summary>
    Private Sub requestRudderDeflection()
        Dim value As Double
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 11960
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            FSUIPC_Data.mStruct6.rudderDeflection = value
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads an 8-byte Double at offset 11928 and stores it unchanged as elevatorDeflection.
    ''' </summary>
    Private Sub requestElevatorDeflection()
        Dim value As Double
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 11928
        FSUIPC_Data.dwSize = 8
        FSUIPC_Data.token = 0
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            FSUIPC_Data.mStruct6.elevatorDeflection = value
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads a 4-byte gear value at offset 3048 and reduces it to a flag.
    ''' </summary>
    Private Sub requestGearPosn()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 3048
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        Dim value As Integer
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            ' Only a positive value gives True; zero or a negative value gives
                            ' False. CBool is needed because IIf returns Object and Option Strict
                            ' On forbids the implicit conversion.
                            FSUIPC_Data.mStruct6.gearPosn = CBool(IIf(value > 0, True, False))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads a 2-byte value at offset 1550 and reduces it to the gearRetractable flag, using the
    ''' same greater-than-zero test as the gear position.
    ''' </summary>
    Private Sub requestGearRetractables()

        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 1550
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        Dim value As Short
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            FSUIPC_Data.mStruct6.gearRetractable = CBool(IIf(value > 0, True, False))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Reads a 4-byte value at offset 1912 into the flapsAvailable flag.
    ''' </summary>
    Private Sub requestFlapsAvailable()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = 1912
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        Dim value As Integer
        Try
            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                If FSUIPC_Data.result = True Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                    If FSUIPC_Data.result = True Then
                        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, value)
                        If FSUIPC_Data.result = True Then
                            ' Unlike the greater-than-zero tests in the gear readers, CBool treats
                            ' any nonzero value as True, including a negative one.
                            FSUIPC_Data.mStruct6.flapsAvailable = CBool(value)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub

End Class
