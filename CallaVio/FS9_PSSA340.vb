''' <summary>
''' Writes fixed specifications for one aircraft family into the shared DraroFen_AircraftProps
''' fields, in the same way as FS9_PSSA330. PopAircraftProps records the version in the shared
''' airbusVersion field before any Get method reads it. Only 200 and 300 have data; any other value
''' leaves range, fuel, length, height, seating and load untouched. Engines, ceiling and wingspan do
''' not depend on the version.
''' </summary>
Public Class FS9_PSSA340
    Private Shared airbusVersion As Integer
    'includes the 340-200/300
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
    ''' One engine description, with no ':' separators, written for every version.
    ''' </summary>
    Private Shared Sub GetEngines()
        'hardcoded engines
        DraroFen_AircraftProps.Engines = "Four CFM56-5C4 Engines"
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
                ' Nm and Mi derive from Km: 16442 / 1.852 ≈ 8877.97 nm and 16442 × 0.6213712 ≈
                ' 10216.6 mi. The 300 figures follow the same conversions from 15095 km.
                DraroFen_AircraftProps.Maximum_Range_Nm = (8877.969754926).ToString
                DraroFen_AircraftProps.Maximum_Range_Km = "16442"
                DraroFen_AircraftProps.Maximum_Range_Mi = (10216.585138864).ToString
            Case 300
                DraroFen_AircraftProps.Maximum_Range_Nm = (8150.647941285).ToString
                DraroFen_AircraftProps.Maximum_Range_Km = "15095"
                DraroFen_AircraftProps.Maximum_Range_Mi = (9379.59814324).ToString
        End Select
    End Sub

    Private Shared Sub GetFuelCapacity()
        'hardcoded fuel capacity
        Select Case airbusVersion
            Case 200
                ' Lbs is Kgs × 2.2046226, so 124807 kg ≈ 275152.34 lb. That gives Gal ≈ 275152.34
                ' / 6.7 ≈ 41067.5 and Lts ≈ 41067.5 × 3.7862355 ≈ 155491. The 300 figures follow
                ' from 113908 kg the same way.
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = (275152.33533434).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = "124807"
                DraroFen_AircraftProps.Fuel_Capacity_Gal = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lbs) / 6.7).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Lts = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Gal) * 3.7862355).ToString
            Case 300
                DraroFen_AircraftProps.Fuel_Capacity_Lbs = (251124.15339895998).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Kgs = "113908"
                DraroFen_AircraftProps.Fuel_Capacity_Gal = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Lbs) / 6.7).ToString
                DraroFen_AircraftProps.Fuel_Capacity_Lts = (CDbl(DraroFen_AircraftProps.Fuel_Capacity_Gal) * 3.7862355).ToString
        End Select
    End Sub

    Private Shared Sub GetLength()
        'hardcoded length
        Select Case airbusVersion
            ' Both versions receive identical length strings, and GetHeight likewise writes the
            ' same height for each.
            Case 200
                DraroFen_AircraftProps.Length_Ft = "208ft 10in"
                DraroFen_AircraftProps.Length_Mt = "63.6m"
            Case 300
                DraroFen_AircraftProps.Length_Ft = "208ft 10in"
                DraroFen_AircraftProps.Length_Mt = "63.6m"
        End Select
    End Sub

    Private Shared Sub GetHeight()
        'hardcoded height
        Select Case airbusVersion
            Case 200
                DraroFen_AircraftProps.Height_Ft = "54ft 9in"
                DraroFen_AircraftProps.Height_Mt = "16.7m"
            Case 300
                DraroFen_AircraftProps.Height_Ft = "54ft 9in"
                DraroFen_AircraftProps.Height_Mt = "16.7m"
        End Select
    End Sub

    Private Shared Sub GetWingspan()
        'hardcoded wingspan
        DraroFen_AircraftProps.Wingspan_Ft = "197ft 1in"
        DraroFen_AircraftProps.Wingspan_Mt = "60.3m"
    End Sub

    Private Shared Sub GetMaximumSeating()
        'hardcoded maximum seating
        Select Case airbusVersion
            ' Only the seat count differs between the two versions.
            Case 200
                DraroFen_AircraftProps.Maximum_Seating = "293"
                DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
            Case 300
                DraroFen_AircraftProps.Maximum_Seating = "295"
                DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
        End Select
    End Sub

    Private Shared Sub GetUsefullLoad()
        'hardcoded usefull load
        Select Case airbusVersion
            Case 200
                ' Kgs is Lbs / 2.2: 67900 / 2.2 ≈ 30863.6. For the 300, 95900 / 2.2 ≈ 43590.9 is
                ' stored rounded to 43591.
                DraroFen_AircraftProps.Usefull_Load_Lbs = "67900"
                DraroFen_AircraftProps.Usefull_Load_Kgs = "30863.6"
            Case 300
                DraroFen_AircraftProps.Usefull_Load_Lbs = "95900"
                DraroFen_AircraftProps.Usefull_Load_Kgs = "43591"
        End Select
    End Sub
#End Region


End Class
