' Wraps SimConnect weather calls: requesting an observation by station or by nearest position,
' setting one from a METAR string, and switching the weather mode. Each method takes the
' connection as an argument instead of storing it. Each one does nothing when the connection is
' Nothing, and only SendMETAR reports problems, through sendData.
Imports Microsoft.FlightSimulator.SimConnect

Public Class SimConnect_Wx_Main

    ''' <summary>
    ''' The observation is not returned here. It arrives later on the connection, tagged with
    ''' REQUEST_WEATHER.
    ''' </summary>
    Public Sub GetMETAR(ByVal fsx_simconnect As SimConnect, ByVal ICAO As String)
        If ICAO IsNot Nothing And fsx_simconnect IsNot Nothing Then
            fsx_simconnect.WeatherRequestObservationAtStation(SimConnectEnums.DATA_REQUESTS.REQUEST_WEATHER, ICAO)
        End If
    End Sub

    Public Sub GetMETAR(ByVal fsx_simconnect As SimConnect, ByVal latitude As Single, ByVal longitude As Single)
        If fsx_simconnect IsNot Nothing Then
            fsx_simconnect.WeatherRequestObservationAtNearestStation(SimConnectEnums.DATA_REQUESTS.REQUEST_WEATHER, latitude, longitude)
        End If
    End Sub

    Public Sub SendMETAR(ByVal fsx_simconnect As SimConnect, ByVal szMETAR As String, Optional ByVal Seconds As Integer = 0)
        If szMETAR IsNot Nothing And fsx_simconnect IsNot Nothing Then
            ' A negative Seconds makes CUInt throw an OverflowException under default overflow
            ' checking.
            fsx_simconnect.WeatherSetObservation(CUInt(Seconds), szMETAR)
        ElseIf fsx_simconnect Is Nothing Then
            RaiseEvent sendData("Unable to send METAR String to FS because FS is not connected")
        Else
            RaiseEvent sendData("No METAR to send - Enter a METAR string to the left before sending")
        End If

    End Sub

    Public Sub SetModeCustom(ByVal fsx_simconnect As SimConnect)
        If fsx_simconnect IsNot Nothing Then
            fsx_simconnect.WeatherSetModeCustom()
        End If
    End Sub

    Public Sub SetModeGlobal(ByVal fsx_simconnect As SimConnect)
        If fsx_simconnect IsNot Nothing Then
            fsx_simconnect.WeatherSetModeGlobal()
        End If
    End Sub

    Public Sub SetModeServer(ByVal fsx_simconnect As SimConnect)
        If fsx_simconnect IsNot Nothing Then
            fsx_simconnect.WeatherSetModeServer(0, 60)
        End If
    End Sub

    Public Event sendData(ByVal value As String)

End Class
