Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices ' Marshal

''' <summary>
''' Registers and requests the centre-of-gravity block as two FLOAT64 fields.
''' </summary>
Public Class SimConnect_CofG
	' Define events to signal when data has arrived and send data to the main form
	Public Event sendData(ByVal value As String)

	Friend Sub RegisterCofGDefs(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
		' "Percent over 100" gives a fraction, so 0.25 means 25 percent. Both fields must stay
		' FLOAT64 and in this order to match Struct8.
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct8, "CG PERCENT", "Percent over 100", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 0)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct8, "CG PERCENT LATERAL", "Percent over 100", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 1)

		' Register Data Define Structs:	a data structure for a SimObject. Each element is of FLOAT64 type.
		fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct8)(SimConnectEnums.DEFINITIONS.Struct8)

	End Sub

	' Request data structure
	Friend Sub requestData(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
		' Sent every other second under REQUEST_COFG with no limit.
		Try
			fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_COFG, SimConnectEnums.DEFINITIONS.Struct8, Microsoft.FlightSimulator.SimConnect.SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)
		Catch ex As Exception
			' Only this error code raises a message. Other exceptions are ignored.
			If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then
				RaiseEvent sendData("SimConnect Msg: FSX closed while this application was Connected!")
				If fsx_simconnect IsNot Nothing Then
					fsx_simconnect = Nothing
				End If
			End If
		End Try
	End Sub
End Class
