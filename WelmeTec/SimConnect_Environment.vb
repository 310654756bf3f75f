' Tracks the user aircraft's position, attitude and surrounding wind, and asks SimConnect for the
' weather observation nearest a given point. RegisterEnvironmentDefs builds the Struct5 definition
' that RequestData then polls every second. RequestNearestWeather is independent of that
' definition and takes a coordinate and altitude from its caller for a one-off observation
' request. All replies arrive later as SimConnect messages, and this class reports only strings
' through sendData.
Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices ' Marshal

Public Class SimConnect_Environment
    ' Define events to signal when data has arrived and send data to the main form
    Public Event sendData(ByVal value As String)

	Friend Sub RegisterEnvironmentDefs(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)
        ' Define a data structure Struct5
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE LATITUDE", "degrees", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 0)
		' Datum IDs 0 to 10 follow call order: four FLOAT64 fields, then six FLOAT32 fields, then
		' a final INT32. Struct5 must declare the same types in this order.
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE LONGITUDE", "degrees", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 1)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE ALTITUDE", "feet", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 2)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE ALT ABOVE GROUND", "feet", SIMCONNECT_DATATYPE.FLOAT64, 0.0F, 3)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE HEADING DEGREES MAGNETIC", "degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 4)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE PITCH DEGREES", "degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 5)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "PLANE BANK DEGREES", "degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 6)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "AMBIENT WIND VELOCITY", "Knots", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 7)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "AMBIENT WIND DIRECTION", "Degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 8)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "MAGVAR", "Degrees", SIMCONNECT_DATATYPE.FLOAT32, 0.0F, 9)
		fsx_simconnect.AddToDataDefinition(SimConnectEnums.DEFINITIONS.Struct5, "TIME OF DAY", "Enum", SIMCONNECT_DATATYPE.INT32, 0.0F, 10)

		' Register Data Define Structs:	a data structure for a SimObject.
		fsx_simconnect.RegisterDataDefineStruct(Of SimConnectStructs.Struct5)(SimConnectEnums.DEFINITIONS.Struct5)

	End Sub

    ' Request data structure
	Friend Sub RequestData(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect)

		Try
			fsx_simconnect.RequestDataOnSimObject(SimConnectEnums.DATA_REQUESTS.REQUEST_ENVIRONMENT, SimConnectEnums.DEFINITIONS.Struct5, Microsoft.FlightSimulator.SimConnect.SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 1, 0)
		Catch ex As Exception
			' Unlike the other request methods in this class, the matching case here raises no
			' sendData message.
			If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then

				If fsx_simconnect IsNot Nothing Then
					fsx_simconnect = Nothing
				End If
			End If
		End Try
	End Sub

    Friend Sub RequestNearestWeather(ByVal fsx_simconnect As Microsoft.FlightSimulator.SimConnect.SimConnect, ByVal latitude As Single, ByVal longitude As Single, ByVal altitude As Single)
		Try
			' Both coordinates must be nonzero, so a point on the equator or the prime meridian is
			' skipped, as well as an unset 0,0 position. For example, latitude 0 with longitude 10
			' sends nothing and raises no event.
			If latitude <> 0.0F And longitude <> 0.0F Then
				fsx_simconnect.WeatherRequestInterpolatedObservation(SimConnectEnums.DATA_REQUESTS.REQUEST_WEATHER, latitude, longitude, altitude)
                ' if weather data is found, or not, a SIMCONNECT_RECV_ID_EXCEPTION or WEATHER_OBSERVATION message will be sent

                RaiseEvent sendData("SimConnect Msg: Data request sent ...")
			End If
		Catch ex As Exception
			' Any exception without that code text is swallowed silently.
			If InStr(ex.Message, "0xC000020D", CompareMethod.Text) > 0 Then
				RaiseEvent sendData("SimConnect Msg: FSX closed while XHangar Connected!")
				If fsx_simconnect IsNot Nothing Then
					fsx_simconnect = Nothing
				End If
			End If
		End Try
	End Sub
End Class
