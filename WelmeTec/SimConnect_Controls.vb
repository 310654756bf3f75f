' Defines and requests a block of the user aircraft's control-surface, flap, gear and brake
' readings from SimConnect. RegisterControlsDefs builds the Struct6 definition and binds it to its
' managed struct. RequestData then asks for that definition every second, so registration has to
' happen first on the same connection. Progress and the disconnect case are reported only as
' strings through sendData.
Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices ' Marshal

Public Class SimConnect_Controls

    Public Event sendData(ByVal value As String)

	Friend Sub RegisterControlsDefs(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
        ' Define a data structure Struct6
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "BRAKE INDICATOR", "Position", SIMCONNECT_DATATYPE.INT64, 0.0F, 0)
		' Datum IDs 0 to 8 follow call order. The first entry is INT64 and the rest mix INT32 and
		' FLOAT64, so Struct6 must declare fields of the same widths in this order or the received
		' bytes are misread.
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "FLAPS NUM HANDLE POSITIONS", "Number", SIMCONNECT_DATATYPE.INT32, 0.0F, 1)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "FLAPS HANDLE INDEX", "Number", SIMCONNECT_DATATYPE.INT32, 0.0F, 2)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "AILERON AVERAGE DEFLECTION", "Radians", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 3)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "RUDDER DEFLECTION", "Radians", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 4)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "ELEVATOR DEFLECTION", "Radians", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 5)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "GEAR HANDLE POSITION", "Bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 6)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "IS GEAR RETRACTABLE", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 7)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct6, "FLAPS AVAILABLE", "bool", SIMCONNECT_DATATYPE.INT32, 0.0F, 8)

		' Register Data Define Structs:	a data structure for a SimObject.
		fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct6)(SimConnectEnums.DEFINITIONS.Struct6)

	End Sub

    ' Request data structure
	Friend Sub RequestData(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)

		Try
			fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_CONTROLS, SimConnectEnums.DEFINITIONS.Struct6, Microsoft.FlightSimulator.SimConnect.SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)
			' Raised only when the request call returns without throwing; the data itself arrives
			' later under REQUEST_CONTROLS.
			RaiseEvent sendData("SimConnect Msg: Data request sent ...")
		Catch ex As Exception

			If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then
				RaiseEvent sendData("SimConnect Msg: FSX closed while XHangar Connected!")
				If fsx_simconnect IsNot Nothing Then
					fsx_simconnect = Nothing
				End If
			End If
		End Try
	End Sub
End Class
