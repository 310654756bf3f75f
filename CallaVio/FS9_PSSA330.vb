''' <summary>
''' Fills the shared DraroFen_AircraftProps fields with fixed values for one aircraft family instead
''' of parsing text. PopAircraftProps stores the version in the shared airbusVersion field, which
''' the version-dependent methods below read, so it must be set before they run. Only 200 and 300
''' have data. Engines, ceiling and wingspan are written for any version. For any other version
''' number, range, fuel, length, height, seating and load keep whatever they held before.
''' </summary>
Public Class FS9_PSSA330
    Private Shared airbusVersion As Integer

    Public Shared Sub PopAircraftProps(ByVal engineOnly As Boolean, ByVal version As Integer)

        airbusVersion = version

        'extract specifications

        'engines
        GetEngines()

        If Not engineOnly Then
            'service ceiling
            GetServiceCeiling()
            'maximum range
            GetMaximumRange()
            'fuel capacity
            GetFuelCapacity()
            'length
            GetLength()
            'height
            GetHeight()
            'wingspan
            GetWingspan()
            'maximum seating
            GetMaximumSeating()
            'usefull load
            GetUsefullLoad()
        End If

    End Sub


#Region "Aircraft Properties"

    ''' <summary>
    ''' The three engine options are joined with ':' in one string.
    ''' </summary>
    Private Shared Sub GetEngines()
        'hardcoded engines
        DraroFen_AircraftProps.Engines = "Two CF6-801E1 Engines:Two PW4000 Engines:Two Trent 700 Engines"
    End Sub

    Private Shared Sub GetServiceCeiling()
        'hardcoded service ceiling
        DraroFen_AircraftProps.Service_Ceiling_Ft = "41000"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "12500"
    End Sub

    Private Shared Sub GetMaximumRange()
        'hardcoded maximum range
        Select Case airbusVersion
            Case 200
                ' Nm and Mi are the Km figure converted: 12581 / 1.852 ≈ 6793.2 nm and 12581 ×
                ' 0.6213712 ≈ 7817.5 mi. ToString writes the full double in the current culture's
                ' number format.
                DraroFen_AircraftProps.Maximum_Range_Nm = (6793.196538543).ToString
                DraroFen_AircraftProps.Maximum_Range_Km = "12581"
                DraroFen_AircraftProps.Maximum_Range_Mi = (7817.470966552).ToString
            Case 300
                DraroFen_AircraftProps.Maximum_Range_Nm = (5736.501075072).ToString
                DraroFen_AircraftProps.Maximum_Range_Km = "10624"
                DraroFen_AircraftProps.Maximum_Range_Mi = (6601.447543808).ToString
        End Select
    End Sub

    Private Shared Sub GetFuelCapacity()
        'hardcoded fuel capacity
        Select Case airbusVersion
            Case 200
                ' Lbs is the Kgs figure times about 2.2046226: 85000 × 2.2046226 ≈ 187392.92.
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = (187392.9227).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = "85000"
                ' Gallons are pounds / 6.7, the pounds in a gallon of jet fuel, and litres are
                ' gallons × 3.7862355, so Lbs must be set before Gal and Gal before Lts. For
                ' 187392.92 lb this gives about 27969.1 gal and 105898 L.
                DraroFen_AircraftProps.Fuel_Capacity_Gal = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lbs) / 6.7).ToString
                ' ToString and CDbl both follow the current culture, so the text written for Gal
                ' parses back correctly in this step.
                DraroFen_AircraftProps.Fuel_Capacity_Lts = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Gal) * 3.7862355).ToString
            Case 300
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = (173089.33114144).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = "78512"
                DraroFen_AircraftProps.Fuel_Capacity_Gal = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lbs) / 6.7).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Lts = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Gal) * 3.7862355).ToString
        End Select
    End Sub

    Private Shared Sub GetLength()
        'hardcoded length
        Select Case airbusVersion
            Case 200
                ' Lengths and heights are stored as display text with units attached, not as
                ' numbers.
                DraroFen_AircraftProps.Length_Ft = "193ft 7in"
                DraroFen_AircraftProps.Length_Mt = "59.0m"
            Case 300
                DraroFen_AircraftProps.Length_Ft = "208ft 1in"
                DraroFen_AircraftProps.Length_Mt = "63.3m"
        End Select
    End Sub

    Private Shared Sub GetHeight()
        'hardcoded height
        Select Case airbusVersion
            Case 200
                DraroFen_AircraftProps.Height_Ft = "58ft 8in"
                DraroFen_AircraftProps.Height_Mt = "17.89m"
            Case 300
                DraroFen_AircraftProps.Height_Ft = "54ft 11in"
                DraroFen_AircraftProps.Height_Mt = "16.6m"
        End Select
    End Sub

    Private Shared Sub GetWingspan()
        'hardcoded wingspan
        DraroFen_AircraftProps.Wingspan_Ft = "197ft 1in"
        DraroFen_AircraftProps.Wingspan_Mt = "60.3m"
    End Sub

    ''' <summary>
    ''' Both versions share the same cabin layout; only the seat count differs.
    ''' </summary>
    Private Shared Sub GetMaximumSeating()
        'hardcoded maximum seating
        Select Case airbusVersion
            Case 200
                DraroFen_AircraftProps.Maximum_Seating = "293"
                DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
            Case 300
                DraroFen_AircraftProps.Maximum_Seating = "335"
                DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
        End Select
    End Sub

    Private Shared Sub GetUsefullLoad()
        'hardcoded usefull load
        Select Case airbusVersion
            Case 200
                ' Kgs is Lbs divided by 2.2, to one decimal: 80200 / 2.2 ≈ 36454.5 and 101000 /
                ' 2.2 ≈ 45909.1.
                DraroFen_AircraftProps.Usefull_Load_Lbs = "80200"
                DraroFen_AircraftProps.Usefull_Load_Kgs = "36454.5"
            Case 300
                DraroFen_AircraftProps.Usefull_Load_Lbs = "101000"
                DraroFen_AircraftProps.Usefull_Load_Kgs = "45909.1"
        End Select
    End Sub
#End Region


End Class
