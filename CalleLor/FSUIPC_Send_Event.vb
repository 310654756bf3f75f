' Translates numeric control events into writes of values at offsets through
' FSUIPC_Data.mFSUIPCFunctions. SendEvent picks one private routine by event id. Each routine
' resets the shared FSUIPC_Data fields, queues one value with FSUIPC_Write, and then calls
' FSUIPC_Process, so Write must always come before Process. Toggle routines write a 4-byte Int32
' constant at offset &H3110, and only the constant differs between them. Frequency routines parse
' the optional string into a 2-byte Int16 and write it at their own offset.
Option Explicit On 
Option Strict On

Public Class FSUIPC_Send_Event


    ''' <summary>
    ''' The value argument is read only by ids 16 to 19. Ids with no Case arm, such as 12 to 15,
    ''' negative numbers or anything above 19, do nothing and raise no error.
    ''' </summary>
    Public Sub SendEvent(ByVal eventid As Integer, Optional ByVal value As String = Nothing)
        Select Case eventid
            Case 10 'ResetExit
                ToggleMainExit()
            Case 0 'Engine1
                ToggleEngine1()
            Case 1 'Engine2
                ToggleEngine2()
            Case 2 'Engine3
                ToggleEngine3()
            Case 3 'Engine4
                ToggleEngine4()
            Case 6 'Electrical
                ToggleElectrical()
            Case 8 'Hydraulic
                ToggleHydraulic()
            Case 9 'Brake
                ToggleBrake()
            Case 4 'Static_Port
                ToggleStaticPort()
            Case 5 'Pitot
                TogglePitot()
            Case 7 'Vacuum
                ToggleVacuum()
            ' Id 11 is matched on purpose, so it does nothing instead of reaching another arm.
            Case 11 'Icing
                'Not working yet
            Case 16 'COM1
                ' The raw string goes on unchanged, because each setter does its own parsing.
                SetCom1Freq(value)
            Case 17 'COM2
                SetCom2Freq(value)
            Case 18 'Nav1
                SetNav1Freq(value)
            Case 19 'Nav2
                SetNav2Freq(value)
        End Select
    End Sub


    ''' <summary>
    ''' Writes a 16-bit value at &amp;H34E that is built from the hex digits of the string.
    ''' SetCom2Freq, SetNav1Freq and SetNav2Freq repeat this body and change only the offset.
    ''' </summary>
    Private Sub SetCom1Freq(ByVal value As String)
        ' These fields are shared by every routine in this class, so they are reset each time to
        ' drop state left by the previous event.
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H34E
        ' The size of 2 matches the Int16 passed to FSUIPC_Write below.
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        ' If value is Nothing, sendValue keeps its default of 0, and 0 is still written and
        ' processed.
        Dim sendValue As Int16
        If value IsNot Nothing Then
            ' The first character is dropped and the dots are removed, then the rest is read as
            ' hex. For example, "123.45" becomes "23.45", then "2345", then &H2345, which is 9029.
            value = value.Substring(1)
            value = Replace(value, ".", "")
            ' An empty string throws in Substring. Non-hex characters raise FormatException, and
            ' more than four hex digits raise OverflowException, so in those cases nothing is
            ' written.
            sendValue = Convert.ToInt16(value, 16)
        End If

        ' After Process runs, result holds only Process's return value, because the return value
        ' of Write is overwritten on the next line.
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, sendValue, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Same steps as SetCom1Freq, but the target offset is &amp;H3118.
    ''' </summary>
    Private Sub SetCom2Freq(ByVal value As String)
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3118
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim sendValue As Int16
        If value IsNot Nothing Then
            value = value.Substring(1)
            value = Replace(value, ".", "")
            sendValue = Convert.ToInt16(value, 16)
        End If

        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, sendValue, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Same parsing as SetCom1Freq, with the value written at offset &amp;H350.
    ''' </summary>
    Private Sub SetNav1Freq(ByVal value As String)
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H350
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim sendValue As Int16
        If value IsNot Nothing Then
            value = value.Substring(1)
            value = Replace(value, ".", "")
            sendValue = Convert.ToInt16(value, 16)
        End If

        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, sendValue, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Same parsing as SetCom1Freq, with the value written at offset &amp;H352.
    ''' </summary>
    Private Sub SetNav2Freq(ByVal value As String)
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H352
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim sendValue As Int16
        If value IsNot Nothing Then
            value = value.Substring(1)
            value = Replace(value, ".", "")
            sendValue = Convert.ToInt16(value, 16)
        End If

        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, sendValue, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 10. It writes &amp;H10355 into the 4-byte slot at &amp;H3110, which every
    ''' Toggle routine shares.
    ''' </summary>
    Private Sub ToggleMainExit()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        ' The size of 4 matches the Int32 constant written below.
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10355
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Ids 0 to 3 map to ToggleEngine1 through ToggleEngine4, which write the consecutive constants
    ''' &amp;H10309 to &amp;H1030C.
    ''' </summary>
    Private Sub ToggleEngine1()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        ' This constant is the only line that differs from the other Toggle routines.
        Dim value As Int32 = &H10309
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 1 and writes &amp;H1030A.
    ''' </summary>
    Private Sub ToggleEngine2()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H1030A
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 2 and writes &amp;H1030B.
    ''' </summary>
    Private Sub ToggleEngine3()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H1030B
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 3 and writes &amp;H1030C, the highest of the engine constants.
    ''' </summary>
    Private Sub ToggleEngine4()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H1030C
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 6. Ids 4 to 9 do not map to their constants in order: 4 writes &amp;H10304, 5
    ''' writes &amp;H10303, 6 writes &amp;H10302, 7 writes &amp;H10301, 8 writes &amp;H10305 and 9
    ''' writes &amp;H10306.
    ''' </summary>
    Private Sub ToggleElectrical()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10302
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 8 and writes &amp;H10305.
    ''' </summary>
    Private Sub ToggleHydraulic()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10305
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 9 and writes &amp;H10306.
    ''' </summary>
    Private Sub ToggleBrake()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10306
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 4 and writes &amp;H10304.
    ''' </summary>
    Private Sub ToggleStaticPort()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10304
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 5 and writes &amp;H10303.
    ''' </summary>
    Private Sub TogglePitot()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10303
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

    ''' <summary>
    ''' Reached by id 7 and writes &amp;H10301, the lowest constant among the Toggle routines.
    ''' </summary>
    Private Sub ToggleVacuum()
        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &H3110
        FSUIPC_Data.dwSize = 4
        FSUIPC_Data.token = 0
        FSUIPC_Data.dwResult = 0

        Dim value As Int32 = &H10301

        ' As in every routine here, Process must follow Write, or the queued value is not sent.
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Write(FSUIPC_Data.dwOffset, value, FSUIPC_Data.token, FSUIPC_Data.dwResult)
        FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
    End Sub

End Class
