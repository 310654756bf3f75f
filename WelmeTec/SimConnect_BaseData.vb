' Registers a SimConnect data definition for the user aircraft's title, position, G load, canopy,
' battery, avionics and payload-station count, then asks for it to be sent every second.
' RegisterBaseDataDefs must run on a connection before requestData, because the request names the
' definition that registration builds. Replies arrive later as SimConnect messages, and this class
' reports only through the sendData string event.
Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices ' Marshal

Public Class SimConnect_BaseData
	' Define events to signal when data has arrived and send data to the main form
	Public Event sendData(ByVal value As String)

	Friend Sub RegisterBaseDataDefs(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
		' Datum IDs run 0 to 7 in call order (New UInteger() is 0). The order and types here must
		' match the field layout of Struct1 exactly, because the returned block is mapped onto
		' that struct in order.
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "TITLE", "", SIMCONNECT_DATATYPE.STRING256, 0.0F, New UInteger())
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "Plane Latitude", "degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 1)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "Plane Longitude", "degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 2)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "G FORCE", "GForce", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 3)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "CANOPY OPEN", "Percent", SIMCONNECT_DATATYPE.INT32, 0.0F, 4)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "ELECTRICAL MASTER BATTERY", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 5)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "AVIONICS MASTER SWITCH", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 6)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct1, "PAYLOAD STATION COUNT", "Number", SIMCONNECT_DATATYPE.INT32, 0.0F, 7)

		' Register Data Define Structs:	a data structure for a SimObject.
		fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct1)(SimConnectEnums.DEFINITIONS.Struct1)
	End Sub

	' Request data structure
	Friend Sub requestData(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
		Try
			' Queues a recurring request on the user aircraft under REQUEST_GENERAL; this call
			' returns no data itself.
			fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_GENERAL, SimConnectEnums.DEFINITIONS.Struct1, Microsoft.FlightSimulator.SimConnect.SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)
		Catch ex As Exception
			' InStr returns 0 when the text is absent, so only exceptions carrying that code raise
			' the message; all others are swallowed with no event.
			If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then
				RaiseEvent sendData("SimConnect Msg: FSX closed while XHangar Connected!")
				If fsx_simconnect IsNot Nothing Then
					fsx_simconnect = Nothing
				End If
			End If
		End Try
	End Sub

End Class
