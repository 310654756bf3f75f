' Fills the shared DraroFen_AircraftProps fields for one aircraft, mostly with fixed strings,
' except the fuel capacity, which is summed from four tank entries in that aircraft's
' aircraft.cfg. PopAircraftProps must run first because it sets the shared CfgPath that
' GetFuelCapacity reads. The folder it picks depends on LeftSeat. Engines is written on every
' call, and the other fields only when engineOnly is False, so an engine-only call leaves them
' holding whatever was there before.
Option Explicit On
Option Strict On

Public Class Aircraft_RealAir_SF_260


#Region "FSX Third Party Aircraft,  RealAir SF-260 Aircraft"
    ''' <summary>
    ''' Folder chosen by the latest PopAircraftProps call. GetFuelCapacity builds its aircraft.cfg
    ''' path from it, so it has no meaningful value until PopAircraftProps has run.
    ''' </summary>
    Private Shared CfgPath As String

    Public Shared Sub PopAircraftProps(ByVal FSXPath As String, ByVal LeftSeat As Boolean, ByVal engineOnly As Boolean)

        ' False selects the "RealAir SF-260" folder under FSXPath and True the "Left Seat" folder.
        ' The rest of the work is the same for both.
        If LeftSeat = False Then
            CfgPath = FSXPath + "\RealAir SF-260"
        Else
            CfgPath = FSXPath + "\RealAir SF-260 Left Seat"
        End If

        GetEngines()


        If Not engineOnly Then
            GetServiceCeiling()
            GetMaximumRange()
            GetFuelCapacity()
            GetLength()
            GetHeight()
            GetWingspan()
            GetMaximumSeating()
            GetUsefullLoad()
        End If
    End Sub

#End Region


    Private Shared Sub GetEngines()
        DraroFen_AircraftProps.Engines = "260 hp Lycoming O-540-E engine"
    End Sub

    Private Shared Sub GetServiceCeiling()
        DraroFen_AircraftProps.Service_Ceiling_Ft = "19,000"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "5790"
    End Sub

    Private Shared Sub GetMaximumRange()
        DraroFen_AircraftProps.Maximum_Range_Nm = "1,107"
        DraroFen_AircraftProps.Maximum_Range_Km = "2,050"
        DraroFen_AircraftProps.Maximum_Range_Mi = "1,274"
    End Sub

    Private Shared Sub GetFuelCapacity()
        Dim temp() As String
        Dim results As String
        ' Each tank starts as "0", so a tank entry that ReadIni returns as Nothing adds zero to
        ' the total instead of failing.
        Dim fuelLeftMain As String = CStr(0)
        Dim fuelLeftAux As String = CStr(0)
        Dim fuelRightMain As String = CStr(0)
        Dim fuelRightAux As String = CStr(0)

        ' Each tank entry in the [fuel] section is split on commas, and its fourth field (index 3)
        ' is kept as that tank's amount. For example, "1,2,3,20,0" gives "20".
        results = DraroFenUtil.DraroFen_INIFile.ReadIni(CfgPath & "\aircraft.cfg", "fuel", "LeftMain", False, Nothing, Nothing)
        If results IsNot Nothing Then
            temp = results.Trim().Split(","c)
            fuelLeftMain = temp(3)
        End If

        results = DraroFenUtil.DraroFen_INIFile.ReadIni(CfgPath & "\aircraft.cfg", "fuel", "LeftAux", False, Nothing, Nothing)
        If results IsNot Nothing Then
            temp = results.Trim().Split(","c)
            fuelLeftAux = temp(3)
        End If

        results = DraroFenUtil.DraroFen_INIFile.ReadIni(CfgPath & "\aircraft.cfg", "fuel", "RightMain", False, Nothing, Nothing)
        If results IsNot Nothing Then
            temp = results.Trim().Split(","c)
            fuelRightMain = temp(3)
        End If

        results = DraroFenUtil.DraroFen_INIFile.ReadIni(CfgPath & "\aircraft.cfg", "fuel", "RightAux", False, Nothing, Nothing)
        If results IsNot Nothing Then
            temp = results.Trim().Split(","c)
            fuelRightAux = temp(3)
        End If

        ' CInt converts each kept field, so the text must be numeric. For example, tanks of 20,
        ' 10, 20 and 10 give 60, which is stored as "60 Gals".
        Dim total As Integer = CInt(fuelLeftMain) _
                               + CInt(fuelLeftAux) _
                               + CInt(fuelRightMain) _
                               + CInt(fuelRightAux)

        DraroFen_AircraftProps.Fuel_Capacity_Gal = (total.ToString & " Gals")
        ' Only gallons are derived. The other three units are fixed at "No Data".
        DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
    End Sub

    Private Shared Sub GetLength()
        DraroFen_AircraftProps.Length_Ft = "23.30"
        DraroFen_AircraftProps.Length_Mt = ("7.10")
    End Sub

    Private Shared Sub GetHeight()
        DraroFen_AircraftProps.Height_Ft = "8.79"
        DraroFen_AircraftProps.Height_Mt = "2.68"
    End Sub

    Private Shared Sub GetWingspan()
        DraroFen_AircraftProps.Wingspan_Ft = "27.39"
        DraroFen_AircraftProps.Wingspan_Mt = "8.35"
    End Sub

    Private Shared Sub GetMaximumSeating()
        DraroFen_AircraftProps.Maximum_Seating = "3"
        DraroFen_AircraftProps.Cabin_Type = "Other"
    End Sub

    Private Shared Sub GetUsefullLoad()
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
End Class
