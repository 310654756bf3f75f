''' <summary>
''' Reads one 8-byte Double from the simulator through the shared FSUIPC_Data state and reports it
''' by event. requestData calls RequestCofGPerc, which runs the Read, Process, Get sequence and
''' stores the value in mStruct8.CofGPerc. requestData then checks dwResult and raises sendData with
''' mStruct8, or connectionClosed.
''' </summary>
Public Class FSUIPC_CofG
    Public Event sendData(ByVal value As FSUIPC_Structs.Struct8)
    Public Event connectionClosed()

    Friend Sub requestData()
        RequestCofGPerc()

        ' dwResult is what the last FSUIPC calls left in it, or -1 after an exception; if
        ' mFSUIPCFunctions is Nothing it keeps its earlier value.
        If FSUIPC_Data.dwResult = 0 Then
            RaiseEvent sendData(FSUIPC_Data.mStruct8)
        Else
            RaiseEvent connectionClosed()
            Exit Sub
        End If
    End Sub

    Private Sub RequestCofGPerc()
        FSUIPC_Data.result = False                     ' Request if the FSUIPC call succeeded.
        FSUIPC_Data.dwFSReq = 0                        ' 0 = READ and PROCESS.
        FSUIPC_Data.dwOffset = 12024                   ' FSUIPC offset
        FSUIPC_Data.dwSize = 8                         ' Length of byte
        FSUIPC_Data.token = 0                          ' Stores a token provided by FSUIPC which MUST be
        ' used when requesting the data has been read.
        Dim cofgperc As Double

        Try

            If FSUIPC_Data.mFSUIPCFunctions IsNot Nothing Then
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If

                If (FSUIPC_Data.result = True) Then
                    ' Each step runs only if the previous one returned True, and Get needs the
                    ' token that Read stored.
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, cofgperc)
                End If

                If (FSUIPC_Data.result = True) Then
                    FSUIPC_Data.mStruct8.CofGPerc = cofgperc
                End If
            End If
        Catch ex As Exception
            ' With -1 here, requestData also raises connectionClosed, so one failure raises that
            ' event twice.
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
End Class
