' Builds and requests a fixed-size snapshot of engine count, engine type and per-engine
' combustion, hydraulic pressure and throttle readings for the user aircraft. RegisterEngineDefs
' creates the Struct4 definition and binds it to the managed struct. RequestData must only follow
' it, because it asks for that same definition once per second under REQUEST_ENGINES. Callers
' learn of progress or a lost simulator only through the sendData string event.
Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices ' Marshal

Public Class SimConnect_Engines
	' Define events to signal when data has arrived and send data to the main form
	Public Event sendData(ByVal value As String)

	Friend Sub RegisterEngineDefs(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "NUMBER OF ENGINES", "Number", SIMCONNECT_DATATYPE.INT32, 0.0F, 0)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "ENGINE TYPE", "Enum", SIMCONNECT_DATATYPE.INT32, 0.0F, 1)
		' Four engine slots are always requested by index :1 to :4, whatever NUMBER OF ENGINES
		' reports, so Struct4 keeps a constant 14-field layout with datum IDs 0 to 13.
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG COMBUSTION:1", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 2)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG COMBUSTION:2", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 3)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG COMBUSTION:3", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 4)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG COMBUSTION:4", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 5)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "HYDRAULIC PRESSURE:1", "number", SIMCONNECT_DATATYPE.INT32, 0.0F, 6)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "HYDRAULIC PRESSURE:2", "number", SIMCONNECT_DATATYPE.INT32, 0.0F, 7)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "HYDRAULIC PRESSURE:3", "number", SIMCONNECT_DATATYPE.INT32, 0.0F, 8)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "HYDRAULIC PRESSURE:4", "number", SIMCONNECT_DATATYPE.INT32, 0.0F, 9)
		' Throttle positions are requested in percent but as INT32, so they arrive as whole
		' numbers rather than fractions.
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG THROTTLE LEVER POSITION:1", "Percent", SIMCONNECT_DATATYPE.INT32, 0.0F, 10)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG THROTTLE LEVER POSITION:2", "Percent", SIMCONNECT_DATATYPE.INT32, 0.0F, 11)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG THROTTLE LEVER POSITION:3", "Percent", SIMCONNECT_DATATYPE.INT32, 0.0F, 12)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct4, "GENERAL ENG THROTTLE LEVER POSITION:4", "Percent", SIMCONNECT_DATATYPE.INT32, 0.0F, 13)

		' Register Data Define Structs:	a data structure for a SimObject. Each element is of INT32 type.
		fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct4)(SimConnectEnums.DEFINITIONS.Struct4)

	End Sub

	' Request data structure
	Friend Sub RequestData(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
		Try
			' Reply data is not returned here; it comes later through the connection's message
			' handling, tagged REQUEST_ENGINES.
			fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_ENGINES, SimConnectEnums.DEFINITIONS.Struct4, Microsoft.FlightSimulator.SimConnect.SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)
			RaiseEvent sendData("SimConnect Msg: Data request sent ...")
		Catch ex As Exception
			' InStr with CompareMethod.Text matches regardless of case and returns 0 when the text
			' is absent. Other exceptions are swallowed, so sendData gets neither the success
			' message nor any error text.
			If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then
				RaiseEvent sendData("SimConnect Msg: FSX closed while XHangar Connected!")
				If fsx_simconnect IsNot Nothing Then
					fsx_simconnect = Nothing
				End If
			End If
		End Try
	End Sub
End Class
