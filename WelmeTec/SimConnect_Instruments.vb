' Defines the instrument readout that the simulator sends, then asks for it.
' RegisterInstrumentDefs builds definition Struct3 field by field and binds it to the managed
' Struct3 type. RequestData, called after that on the same SimConnect object, then subscribes to
' that block for the user aircraft. Progress and the closed-simulator case are reported as text
' through sendData.
Imports Microsoft.FlightSimulator.SimConnect
Public Class SimConnect_Instruments
    
    ''' <summary>
    ''' Raised only with fixed status strings; the class holds no other state.
    ''' </summary>
    Public Event sendData As sendDataEventHandler
    Public Delegate Sub sendDataEventHandler(value As String)

    Friend Sub RegisterInstrumentDefs(fsx_simconnect As SimConnect)

        ' The simulator packs values in the order they are added, so this order and each type
        ' (FLOAT64 for altitude, FLOAT32 or INT32 elsewhere) must match the field layout of
        ' SimConnectStructs.Struct3.
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "Ground Velocity", "knots", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 0)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "AIRSPEED TRUE", "Knots", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 1)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "AIRSPEED INDICATED", "Knots", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 2)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "INDICATED ALTITUDE", "feet", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 3)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "VERTICAL SPEED", "feet per second", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 4)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "STALL WARNING", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 5)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "OVERSPEED WARNING", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 6)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "SIM ON GROUND", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 7)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct3, "BRAKE PARKING INDICATOR", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 8)
        

        fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct3)(SimConnectEnums.DEFINITIONS.Struct3)

    End Sub

    Friend Sub RequestData(fsx_simconnect As SimConnect)
        Try

            ' A limit of 0 keeps the per-second stream going without end. REQUEST_INSTRUMENTS tags
            ' each reply so the receiver can tell it apart from replies to other requests.
            fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_INSTRUMENTS, SimConnectEnums.DEFINITIONS.Struct3, SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)

            RaiseEvent sendData("SimConnect Msg: Data request sent ...")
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
