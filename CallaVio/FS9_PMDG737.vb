''' <summary>
''' Fills the DraroFen_AircraftProps members with fixed figures instead of parsing text, choosing
''' among variants by a version number. PopAircraftProps stores the version in mVersion first, and
''' the getters then read it from there. Values that differ by variant are picked in Select Case
''' blocks keyed on 600, 700, 800 or 900, and the remaining values are constants.
''' </summary>
Public Class FS9_PMDG737
    ''' <summary>
    ''' Shared between calls. It holds the version from the latest PopAircraftProps call and is read
    ''' by the range, fuel, length and seating getters.
    ''' </summary>
    Private Shared mVersion As Integer
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean, ByVal version As Integer)
        ' This must be set before any getter runs, because the version-keyed getters read it
        ' rather than taking a parameter.
        mVersion = version
        GetEngines()
        If engineOnly = False Then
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
    Private Shared Sub GetEngines()
        ' Engines is written on every call, including when engineOnly is True.
        DraroFen_AircraftProps.Engines = "CFM56-7B26 engines v 1.0"
    End Sub
    Private Shared Sub GetServiceCeiling()
        ' Both values are stored without a unit suffix, unlike the length, height and wingspan
        ' strings.
        DraroFen_AircraftProps.Service_Ceiling_Ft = "41,000"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "12500"
    End Sub
    Private Shared Sub GetMaximumRange()
        ' There is no Case Else, so a version outside 600, 700, 800 and 900 leaves the three range
        ' members holding whatever they held before. The same applies to the fuel, length and
        ' seating getters.
        Select Case mVersion
            Case 600
                ' The "####0.00" format rounds to two decimals in the current culture. For
                ' example, 3049.676… gives "3049.68" and 3509.504… gives "3509.50".
                DraroFen_AircraftProps.Maximum_Range_Nm = (3049.6760233440004).ToString("####0.00")
                DraroFen_AircraftProps.Maximum_Range_Km = "5648"
                DraroFen_AircraftProps.Maximum_Range_Mi = (3509.504492416).ToString("####0.00")
            Case 700
                DraroFen_AircraftProps.Maximum_Range_Nm = (3363.93088269).ToString("####0.00")
                DraroFen_AircraftProps.Maximum_Range_Km = "6230"
                DraroFen_AircraftProps.Maximum_Range_Mi = (3871.14252616).ToString("####0.00")
            Case 800
                DraroFen_AircraftProps.Maximum_Range_Nm = (3058.855288995).ToString("####0.00")
                DraroFen_AircraftProps.Maximum_Range_Km = "5665"
                DraroFen_AircraftProps.Maximum_Range_Mi = (3520.06780268).ToString("####0.00")
            Case 900
                DraroFen_AircraftProps.Maximum_Range_Nm = (2697.624187788).ToString("####0.00")
                DraroFen_AircraftProps.Maximum_Range_Km = "4996"
                DraroFen_AircraftProps.Maximum_Range_Mi = (3104.370475232).ToString("####0.00")
        End Select
    End Sub
    Private Shared Sub GetFuelCapacity()
        Select Case mVersion
            ' Variants 600, 700 and 800 share one fuel figure, and only 900 differs.
            Case 600, 700, 800
                DraroFen_AircraftProps.Fuel_Capacity_Lts = "26020"
                ' Each unit is parsed from the string written on the line before, so these steps
                ' must stay in this order, and each one uses the rounded value. For 26020 l: 26020
                ' / 3.7862355 = 6872.26, then × 6.7 lb of jet fuel a gallon = 46044.14, then / 2.2
                ' = 20929.15.
                ' Formatting and CDbl both use the current culture, so the round trip keeps its
                ' decimal separator.
                DraroFen_AircraftProps.Fuel_Capacity_Gal = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lts) / 3.7862355).ToString("####0.00")
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Gal) * 6.7).ToString("####0.00")
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lbs) / 2.2).ToString("####0.00")
            Case 900
                DraroFen_AircraftProps.Fuel_Capacity_Lts = "29660"
                ' For 29660 l, the chain gives 29660 / 3.7862355 = 7833.64 gal, then 7833.64 × 6.7
                ' = 52485.39 lb, then 52485.39 / 2.2 = 23857.00 kg.
                DraroFen_AircraftProps.Fuel_Capacity_Gal = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lts) / 3.7862355).ToString("####0.00")
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Gal) * 6.7).ToString("####0.00")
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lbs) / 2.2).ToString("####0.00")
        End Select
    End Sub
    Private Shared Sub GetLength()
        Select Case mVersion
            Case 600
                ' The length strings carry their units inside the text, in the same "ft in" and
                ' "m" forms the text parser produces.
                DraroFen_AircraftProps.Length_Ft = "102 ft 6 in"
                DraroFen_AircraftProps.Length_Mt = "31.2 m"
            Case 700
                DraroFen_AircraftProps.Length_Ft = "110 ft 4 in"
                DraroFen_AircraftProps.Length_Mt = "33.6 m"
            Case 800
                DraroFen_AircraftProps.Length_Ft = "129 ft 6 in"
                DraroFen_AircraftProps.Length_Mt = "39.5 m"
            Case 900
                DraroFen_AircraftProps.Length_Ft = "138 ft 2 in"
                DraroFen_AircraftProps.Length_Mt = "42.1 m"
        End Select
    End Sub
    Private Shared Sub GetHeight()
        DraroFen_AircraftProps.Height_Ft = "41 ft 3 in"
        DraroFen_AircraftProps.Height_Mt = "12.6 m"
    End Sub
    Private Shared Sub GetWingspan()
        DraroFen_AircraftProps.Wingspan_Ft = "117 ft 5 in"
        DraroFen_AircraftProps.Wingspan_Mt = "35.7 m"
    End Sub
    Private Shared Sub GetMaximumSeating()
        Select Case mVersion
            Case 600
                DraroFen_AircraftProps.Maximum_Seating = "132"
            Case 700
                DraroFen_AircraftProps.Maximum_Seating = "149"
            Case 800
                DraroFen_AircraftProps.Maximum_Seating = "189"
            Case 900
                DraroFen_AircraftProps.Maximum_Seating = "189"
        End Select
        ' Cabin_Type is the same for every variant and is set even when the version matches no
        ' case above.
        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
    End Sub
    Private Shared Sub GetUsefullLoad()
        ' Useful load is always reported as "No Data" for this aircraft.
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
End Class
