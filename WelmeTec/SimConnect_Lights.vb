' Defines the aircraft light-switch block that the simulator sends, then subscribes to it.
' RegisterLightsDefs must run first: it builds definition Struct2 from eleven INT32 fields and
' binds it to SimConnectStructs.Struct2. RequestData then asks for that block for the user
' aircraft each second. Status text, including the closed-simulator case, goes out through
' sendData.
Imports Microsoft.FlightSimulator.SimConnect
Public Class SimConnect_Lights
    
    Public Event sendData As sendDataEventHandler
    Public Delegate Sub sendDataEventHandler(value As String)

    Friend Sub RegisterLightsDefs(fsx_simconnect As SimConnect)

        ' The ten single-light Bool fields take datum IDs 0 to 9 in the order they are added,
        ' which must match the field order of SimConnectStructs.Struct2.
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT STROBE ON", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 0)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT PANEL", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 1)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT LANDING", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 2)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT TAXI ON", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 3)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT BEACON", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 4)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT NAV", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 5)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT LOGO", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 6)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT WING", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 7)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT RECOGNITION", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 8)
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT CABIN", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 9)
        ' Unlike the flags above, this field is a Mask, so one INT32 carries the state of several
        ' lights as bits.
        fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct2, "LIGHT ON STATES", "Mask", SIMCONNECT_DATATYPE.INT32, 0.0F, 10)

        ' Without this binding the managed client cannot turn a received Struct2 block into the
        ' typed structure.
        fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct2)(SimConnectEnums.DEFINITIONS.Struct2)

    End Sub

    Friend Sub RequestData(fsx_simconnect As SimConnect)
        Try

            fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_LIGHTS, SimConnectEnums.DEFINITIONS.Struct2, SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)

            RaiseEvent sendData("SimConnect Msg: Data request sent ...")
        Catch ex As Exception
            ' The code is matched anywhere in the message, ignoring case; any other exception is
            ' dropped with no message.
            If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then 'SimConnect failed because of FSX close
                RaiseEvent sendData("SimConnect Msg: FSX closed while XHangar Connected!")
                If Not fsx_simconnect Is Nothing Then
                    fsx_simconnect = Nothing 'dispose
                End If
            End If
        End Try
    End Sub

End Class
