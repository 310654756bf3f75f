' Splits a free-text description into lines and fills the shared DraroFen_AircraftProps fields
' from it. ReturnDataArray normalises the text with the utility string helpers and then splits it
' on line feeds. Each Get method receives that same array. Fuel, length and wingspan are found by
' scanning for a keyword, and every other field gets a fixed string. Each scanning method tracks a
' found flag per unit and writes "No Data" for any unit it did not fill. Litres, kilograms, metre
' length and metre wingspan have flags that are never set, so they always end up "No Data".
Option Explicit On
Option Strict On


Public Class FSX_F1Super80


#Region "FSX Officially Supported Aircraft"
    ''' <summary>
    ''' Fills the shared DraroFen_AircraftProps fields from the description text. When engineOnly is
    ''' True, only Engines is written and every other field keeps the value it already held.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        Dim perfData() As String = ReturnDataArray(tmpPerfData)


        GetEngines(perfData)

        If Not engineOnly Then
            GetServiceCeiling(perfData)
            GetMaximumRange(perfData)
            GetFuelCapacity(perfData)
            GetLength(perfData)
            GetHeight(perfData)
            GetWingspan(perfData)
            GetMaximumSeating(perfData)
            GetUsefullLoad(perfData)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The text passes through four string helpers in turn and is then split on the line-feed
    ''' character. Each element is one line, and the keyword scans below match against those lines
    ''' one at a time.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()

        value = DraroFenUtil.DraroFen_String_Methods.removeCharactor(value, "+")
        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertTabChar(value)


        Dim tmpStr() As String = value.Split(vbLf.ToCharArray)
        Return tmpStr
    End Function


    Private Shared Sub GetEngines(ByVal perfData() As String)
        DraroFen_AircraftProps.Engines = "No Data"
    End Sub

    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
    End Sub

    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        Dim Gal As Boolean = False
        Dim Lt As Boolean = False
        Dim Lbs As Boolean = False
        Dim kgs As Boolean = False

        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            Dim temp1 As String
            For n = 0 To perfData.Length - 1
                ' The first line containing "fuel" in any case wins. Turning "(" into ":" lets a
                ' bracketed second unit become its own field. For example, "Fuel: 100 gal (300
                ' lbs)" splits into "Fuel", " 100 gal ", " 300 lbs)", which gives "100 gal" for
                ' gallons and " 300 lbs" for pounds.
                If InStr(perfData(n).Trim.ToLower, "fuel", CompareMethod.Text) > 0 Then
                    temp1 = Replace(perfData(n), "(", ":")
                    temp = temp1.Trim.Split(":"c)
                    ' A matching line with no colon or bracket ends the scan at once. No later
                    ' line is tried, so gallons falls through to "No Data".
                    If temp.Length < 2 Then
                        Exit For
                    End If
                    DraroFen_AircraftProps.Fuel_Capacity_Gal = (temp(1).Trim())
                    Gal = True
                    If temp.Length > 2 Then
                        ' Left$ drops the last character of the third field, which is the closing
                        ' bracket in the example above.
                        DraroFen_AircraftProps.Fuel_Capacity_Lbs = Microsoft.VisualBasic.Left$(temp(2), temp(2).Length - 1)
                        Lbs = True
                    End If

                    Exit For
                End If
            Next
        End If

        ' Only gallons and pounds can be found here. The Lt and kgs flags are never set, so those
        ' two units are always written as "No Data".
        If Gal = False Then DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        If Lt = False Then DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        If Lbs = False Then DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        If kgs = False Then DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
    End Sub

    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim Ft As Boolean = False
        Dim Mt As Boolean = False


        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            For n = 0 To perfData.Length - 1
                ' The first line containing "length" wins. The stored feet value is the untrimmed
                ' text between the first and second colon, whatever unit it carries. For example,
                ' "Length: 147 ft" gives " 147 ft".
                If InStr(perfData(n).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                    temp = perfData(n).Split(":"c)
                    If temp.Length < 2 Then
                        Exit For
                    End If
                    DraroFen_AircraftProps.Length_Ft = (temp(1))
                    Ft = True


                    Exit For
                End If
            Next
        End If

        If Ft = False Then DraroFen_AircraftProps.Length_Ft = "No Data"
        If Mt = False Then DraroFen_AircraftProps.Length_Mt = "No Data"
    End Sub

    Private Shared Sub GetHeight(ByVal perfData() As String)
        DraroFen_AircraftProps.Height_Ft = "No Data"
        DraroFen_AircraftProps.Height_Mt = "No Data"
    End Sub

    Private Shared Sub GetWingspan(ByVal perfData() As String)
        Dim Ft As Boolean = False
        Dim Mt As Boolean = False

        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            For n = 0 To perfData.Length - 1
                ' Both "wingspan" and "wing span" match. The value is taken the same way as
                ' length, as the untrimmed text after the first colon.
                If InStr(perfData(n).Trim.ToLower, "wingspan", CompareMethod.Text) > 0 Or InStr(perfData(n).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                    temp = perfData(n).Split(":"c)
                    If temp.Length < 2 Then
                        Exit For
                    End If
                    DraroFen_AircraftProps.Wingspan_Ft = (temp(1))
                    Ft = True
                    Exit For
                End If
            Next
        End If
        If Ft = False Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        If Mt = False Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        DraroFen_AircraftProps.Maximum_Seating = "No Data"
        ' The cabin type is written as a fixed value even though seating has no source.
        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
    End Sub

    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
End Class
