' Registers payload station weights in pounds as definition Struct7 and requests them once per
' second for the user aircraft. sendData reports only the closed-simulator case.
Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices
Public Class SimConnect_Payload
    
    Public Event sendData As sendDataEventHandler
    Public Delegate Sub sendDataEventHandler(value As String)

    Friend Sub RegisterPayloadStations(fsx_simconnect As SimConnect, stationCount As Integer)
        ' stationCount only gates registration; a value of zero or less registers nothing.
        If stationCount > 0 Then
            ' Any positive count adds all 61 stations. Because + binds before &, s = 0 gives
            ' "PAYLOAD STATION WEIGHT:1" with datum 0, up to ":61" with datum 60.
            For s As Integer = 0 To 60
                fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct7, "PAYLOAD STATION WEIGHT:" & s + 1, "Pounds", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, CUInt(s))
            Next
            fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct7)(SimConnectEnums.DEFINITIONS.Struct7)
        End If
    End Sub

    Friend Sub requestData(fsx_simconnect As SimConnect)
        Try

            fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_PAYLOAD, _
            SimConnectEnums.DEFINITIONS.Struct7, _
            SimConnect.SIMCONNECT_OBJECT_ID_USER, _
            SIMCONNECT_PERIOD.SECOND, _
            SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, _
            0, 1, 0)

        Catch ex As Exception
            If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then 'SimConnect failed because of FSX close
                RaiseEvent sendData("SimConnect Msg: FSX closed while XHangar Connected!")
                If Not fsx_simconnect Is Nothing Then
                    fsx_simconnect = Nothing 'dispose
                End If
            End If
        End Try
    End Sub

End Class
