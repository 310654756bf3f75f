Imports System.Windows.Forms
Imports CallaVio
Imports Microsoft.FlightSimulator.SimConnect
Imports ZalnoBex

''' <summary>
''' Shows the libraries at work:
'''   import FSAircraftFolder DatabaseFolder FS9|FSX
'''   sim FSX|FS9 Title Latitude Longitude [ICAO METAR]
''' The sim part runs against the stand-in simulators in stubs/.
''' </summary>
Module Program
    ''' <summary>
    ''' Returns the exit code: 0 once either mode has run, 1 after the usage text. import needs at
    ''' least four arguments and sim at least five, so shorter lists fall through to usage.
    ''' Arguments beyond those are ignored, except sim's sixth and seventh.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        If args.Length >= 4 AndAlso args(0) = "import" Then
            ' Both folders are made absolute against the current directory before the importer
            ' sees them; the version string is passed as typed.
            Import(IO.Path.GetFullPath(args(1)), IO.Path.GetFullPath(args(2)), args(3))
        ElseIf args.Length >= 5 AndAlso args(0) = "sim" Then
            RunSimulator(args)
        Else
            Console.WriteLine("usage: import FSAircraftFolder DatabaseFolder FS9|FSX")
            Console.WriteLine("       sim FSX|FS9 Title Latitude Longitude [ICAO METAR]")
            Return 1
        End If
        Return 0
    End Function

    Private Sub Import(ByVal fsFolder As String, ByVal database As String, ByVal fsVersion As String)
        ' A Nothing result ends the run with a message. Otherwise each returned name is used below
        ' as a folder name under the database.
        Dim aircraft() As String = DraroFen_Import_Aircraft.DraroFenImportAircraft(database, fsVersion, fsFolder, database, Nothing, "", True)
        If aircraft Is Nothing Then
            Console.WriteLine("Nothing to import.")
            Return
        End If
        For Each name As String In aircraft
            DraroFen_Import_Aircraft.GetAircraftDetails(fsFolder, database, name, fsVersion)
            ' Only the exact text FSX picks the FSX folder; any other version, such as FS9 or fsx,
            ' picks FS9. For database C:\Db and name B737 this gives C:\Db\Airplanes\FS9\B737.
            Dim stored As String = database & "\Airplanes\" & If(fsVersion = "FSX", "FSX", "FS9") & "\" & name
            ' The first subfolder that GetDirectories returns is taken as the livery. An aircraft
            ' folder with no subfolder makes the (0) index throw.
            Dim livery As String = IO.Directory.GetDirectories(stored)(0)
            ' The lines below run after this call and print what it left in the shared
            ' DraroFen_AircraftProps for this aircraft.
            DraroFen_Import_Aircraft.PopulateAircraftProperties(stored, livery)
            Console.WriteLine("Imported {0} ({1})", name, DraroFen_AircraftProps.AircraftTitle)
            Console.WriteLine("  Engines: {0} x {1}, {2}", DraroFen_AircraftProps.Num_Engines, DraroFen_AircraftProps.Engine_Type, DraroFen_AircraftProps.Engines)
            Console.WriteLine("  Cruise: {0} kts, max gross weight {1:0} kg, service ceiling {2}",
                              DraroFen_AircraftProps.Cruise_Speed, DraroFen_AircraftProps.Max_Gross_Weight_Kgs, DraroFen_AircraftProps.Service_Ceiling_Ft)
            Console.WriteLine("  Length: {0}, stations: {1}, stamp: {2}", DraroFen_AircraftProps.Length_Ft, DraroFen_AircraftProps.Num_Stations, DraroFen_AircraftProps.Config_Date_Stamp)
        Next
    End Sub

    Private Sub RunSimulator(ByVal args() As String)
        Dim mode As String = args(1)
        ' Invariant culture makes 51.5 parse with a dot on any machine; text that is not a number
        ' throws FormatException.
        Dim latitude As Double = Double.Parse(args(3), Globalization.CultureInfo.InvariantCulture)
        Dim longitude As Double = Double.Parse(args(4), Globalization.CultureInfo.InvariantCulture)
        If mode = "FSX" Then
            ' StartSimulator clears the variables, stations, events and texts, so it must come
            ' before the values set below, and all of this before Sim_Main connects.
            SimConnect.StartSimulator()
            SimConnect.SimVariables("TITLE") = args(2)
            SimConnect.SimVariables("PLANE LATITUDE") = latitude
            SimConnect.SimVariables("PLANE LONGITUDE") = longitude
            SimConnect.SimVariables("PAYLOAD STATION COUNT") = 2
            ' A weather station is added only when both ICAO and METAR are given. It is placed at
            ' the aircraft's own position, so a nearest-station lookup there finds it.
            If args.Length >= 7 Then SimConnect.SetStation(args(5), latitude, longitude, args(6))
        Else
            FSUIPC_Declares.StartSimulator()
            Text.Encoding.ASCII.GetBytes(args(2)).CopyTo(FSUIPC_Declares.SimMemory, &H3D00)
            ' Latitude 45 gives 45/90 = 0.5, then 0.5 × 10001750 × 65536 × 65536 = 5000875 ×
            ' 4294967296 ≈ 2.148E16, written as eight bytes. Even 90 gives only about 4.296E16,
            ' well inside Long.
            BitConverter.GetBytes(CLng(latitude / 90 * 10001750.0 * 65536 * 65536)).CopyTo(FSUIPC_Declares.SimMemory, &H560)
            ' Longitude is scaled by 2^64 per full circle. 90 gives 0.25 × 2^64 = 2^62, and -180
            ' gives -2^63, the smallest Long. 180 gives 2^63, which CLng cannot hold, so it throws
            ' OverflowException.
            BitConverter.GetBytes(CLng(longitude / 360 * 65536.0 * 65536 * 65536 * 65536)).CopyTo(FSUIPC_Declares.SimMemory, &H568)
            ' 4095S is a Short, so two bytes are written. The offset 15354 is given in decimal; it
            ' is &H3BFA in the hex used for the other offsets.
            BitConverter.GetBytes(4095S).CopyTo(FSUIPC_Declares.SimMemory, 15354)
            ' The literal 2 is an Integer, so four bytes are written here.
            BitConverter.GetBytes(2).CopyTo(FSUIPC_Declares.SimMemory, &H13FC)
        End If

        ' All handlers are attached before FSConnect, so nothing Sim_Main raises while connecting
        ' is missed.
        Dim sim As New Sim_Main(mode)
        AddHandler sim.sendGeneralMessage, Sub(value) Console.WriteLine("message: " & value)
        AddHandler sim.simConnected, Sub(value) Console.WriteLine("connected: " & value)
        AddHandler sim.sendGeneralData, Sub(value) Console.WriteLine("general: {0} at {1:0.000}, {2:0.000}", value.title, value.latitude, value.longitude)
        AddHandler sim.sendLightsData, Sub(value) Console.WriteLine("lights: states {0}", value.lightsStates)
        AddHandler sim.sendInstrumentData, Sub(value) Console.WriteLine("instruments: {0} kts indicated", value.airspeedIndicated)
        AddHandler sim.sendEngineData, Sub(value) Console.WriteLine("engines: {0}", value.numEngines)
        AddHandler sim.sendEnvironmentData, Sub(value) Console.WriteLine("environment: heading {0}", value.heading)
        AddHandler sim.sendControlsData, Sub(value) Console.WriteLine("controls: flaps {0}", value.flapsPosn)
        AddHandler sim.sendCofGData, Sub(value) Console.WriteLine("centre of gravity: {0}", value.CofGPerc)
        AddHandler sim.sendPayloadData, Sub(value) Console.WriteLine("payload: stations 1 and 2 weigh {0} and {1}", value.payloadStationweight00, value.payloadStationweight01)
        AddHandler sim.sendWeatherData, Sub(value) Console.WriteLine("weather: " & value.METAR_Str)
        AddHandler sim.simCrashed, Sub() Console.WriteLine("crashed")

        sim.FSConnect()
        ' Each wait pumps window messages on this thread, so work Sim_Main drives through them
        ' runs and its events print here.
        RunMessageLoop(1.5)
        sim.FSSendEvents(0)
        If mode = "FSX" Then
            ' FSX takes a whole Struct7; every station other than 00 and 01 stays at 0.
            Dim stations As New Sim_Structs.Struct7
            stations.payloadStationweight00 = 170
            stations.payloadStationweight01 = 3500
            sim.UpdatePayloadData(stations)
            If args.Length >= 7 Then sim.RequestWeather(args(5))
        Else
            ' FS9 uses the array overload with the same two weights, and the count 2 matches the
            ' array's length.
            sim.UpdatePayloadData(New Double() {170, 3500}, 2, 88000)
        End If
        sim.SendScrollMessage("Welcome aboard")
        RunMessageLoop(1.5)
        sim.FSClose()
    End Sub

    Private Sub RunMessageLoop(ByVal seconds As Double)
        ' The end time is fixed once from the clock. Each pass handles pending messages and then
        ' sleeps 20 ms, so 1.5 seconds is about 75 passes.
        Dim ends As Date = Now.AddSeconds(seconds)
        Do While Now < ends
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
End Module
