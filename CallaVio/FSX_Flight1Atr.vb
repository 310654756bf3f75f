' Fills the shared DraroFen_AircraftProps fields for one aircraft from two sources. A free-text
' description, split into lines by ReturnDataArray, supplies engines, length, height, wingspan and
' seating. A fixed aircraft.cfg under FSXPath supplies fuel capacity. Ceiling, range and useful
' load have no source and are set to "No Data". Engines is written on every call, and the rest
' only when engineOnly is False. Each scanning method writes "No Data" for any unit whose found
' flag stayed False, so after a full call no field keeps an earlier aircraft's value.
Option Explicit On
Option Strict On

Public Class FSX_Flight1Atr
    
    ''' <summary>
    ''' The description is split into lines before the engineOnly check, because GetEngines needs
    ''' the lines even on an engine-only call.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal FSXPath As String, ByVal engineOnly As Boolean)
        Dim perfData() As String = ReturnDataArray(tmpPerfData)

        GetEngines(perfData)

        If Not engineOnly Then
            GetServiceCeiling()
            GetMaximumRange()
            GetFuelCapacity(FSXPath)
            GetLength(perfData)
            GetHeight(perfData)
            GetWingspan(perfData)
            GetMaximumSeating(perfData)
            GetUsefullLoad()
        End If
    End Sub

    ''' <summary>
    ''' The text goes through the line-feed helper first and then the slash and quote helpers. After
    ''' that it is split on the line-feed character, so each element is one line for the keyword
    ''' scans.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()

        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.removeBackslashes(value)
        value = DraroFenUtil.DraroFen_String_Methods.removeForwardslashes(value)
        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)

        Dim tmpStr() As String = value.Split(vbLf.ToCharArray)
        Return tmpStr
    End Function

    Private Shared Sub GetEngines(ByVal perfData() As String)
        Dim Engines As Boolean = False
        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            For n = 0 To perfData.Length - 1
                ' The first line containing "engine" and a colon wins. The stored value is the
                ' untrimmed text between the first and second colon.
                If InStr(perfData(n).Trim.ToLower, "engine", CompareMethod.Text) > 0 And InStr(perfData(n), ":") > 0 Then
                    temp = perfData(n).Split(":"c)
                    DraroFen_AircraftProps.Engines = (temp(1))
                    Engines = True
                    Exit For
                End If
            Next
        End If
        ' No line containing both "engine" and a colon was found, so Engines becomes "No Data"
        ' rather than keeping an earlier value.
        If Engines = False Then
            DraroFen_AircraftProps.Engines = "No Data"
        End If

    End Sub

    ''' <summary>
    ''' Ceiling and range have no source for this aircraft, so both are fixed at "No Data".
    ''' </summary>
    Private Shared Sub GetServiceCeiling()
        DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumRange()
        DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
    End Sub

    ''' <summary>
    ''' Reads only the LeftMain and RightMain entries of [fuel] from the fixed "Flight One ATR
    ''' 72-500" folder. Each entry is split on commas and its fourth field is kept. A missing entry
    ''' stays at "0".
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal FSXPath As String)
        Dim temp() As String
        Dim fuelMain1 As String = CStr(0)
        Dim fuelMain2 As String = CStr(0)
        Dim results As String

        results = DraroFenUtil.DraroFen_INIFile.ReadIni((FSXPath & "\Flight One ATR 72-500\aircraft.cfg"), "fuel", "LeftMain", False, Nothing, Nothing)
        If results IsNot Nothing Then
            temp = results.Trim().Split(","c)
            fuelMain1 = temp(3)
        End If

        results = DraroFenUtil.DraroFen_INIFile.ReadIni((FSXPath & "\Flight One ATR 72-500\aircraft.cfg"), "fuel", "RightMain", False, Nothing, Nothing)
        If results IsNot Nothing Then
            temp = results.Trim().Split(","c)
            fuelMain2 = temp(3)
        End If

        ' CInt needs numeric fields. For example, two tanks of 660 give 1320, which is stored as
        ' "1320 Gals".
        Dim total As Integer = CInt(fuelMain1) + CInt(fuelMain2)

        DraroFen_AircraftProps.Fuel_Capacity_Gal = (total.ToString & " Gals")
        DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
    End Sub

    Private Shared Sub GetLength(ByVal perfData() As String)
        Dim Ft As Boolean = False
        Dim Mt As Boolean = False
        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            Dim results As String
            For n = 0 To perfData.Length - 1
                ' The line is split on single spaces. A token ending in "t" is taken as feet and
                ' one ending in "m" as metres, each joined to the token before it without a space,
                ' so the first token is never a unit. For example, "Length: 27.17 m 89 ft" gives
                ' "27.17m" and "89ft".
                If InStr(perfData(n).Trim.ToLower, "length", CompareMethod.Text) > 0 Then
                    results = perfData(n)
                    temp = results.Split(" "c)
                    If temp Is Nothing Then
                        Exit For
                    End If
                    Dim x As Integer
                    ' The scan starts at 1, so temp(x - 1) always exists. A later token with the
                    ' same unit overwrites an earlier one, so the last feet value and the last
                    ' metre value on the line are the ones kept.
                    For x = 1 To temp.Length - 1
                        Dim unit As String = Microsoft.VisualBasic.Right(temp(x), 1).ToLower

                        Select Case unit
                            Case "t"
                                DraroFen_AircraftProps.Length_Ft = (temp(x - 1) & temp(x))
                                Ft = True
                            Case "m"
                                DraroFen_AircraftProps.Length_Mt = (temp(x - 1) & temp(x))
                                Mt = True
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        If Ft = False Then DraroFen_AircraftProps.Length_Ft = "No Data"
        If Mt = False Then DraroFen_AircraftProps.Length_Mt = "No Data"
    End Sub
    Private Shared Sub GetHeight(ByVal perfData() As String)
        Dim Ft As Boolean = False
        Dim Mt As Boolean = False
        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            Dim results As String
            For n = 0 To perfData.Length - 1
                ' Height uses the same token scheme as length. For example, "Height: 7.65 m 25 ft"
                ' gives "7.65m" for metres and "25ft" for feet.
                If InStr(perfData(n).Trim.ToLower, "height", CompareMethod.Text) > 0 Then
                    results = perfData(n)
                    temp = results.Split(" "c)
                    If temp Is Nothing Then
                        Exit For
                    End If
                    Dim x As Integer
                    For x = 1 To temp.Length - 1
                        Dim unit As String = Microsoft.VisualBasic.Right(temp(x), 1).ToLower

                        Select Case unit
                            Case "t"
                                DraroFen_AircraftProps.Height_Ft = (temp(x - 1) & temp(x))
                                Ft = True
                            Case "m"
                                DraroFen_AircraftProps.Height_Mt = (temp(x - 1) & temp(x))
                                Mt = True
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        If Ft = False Then DraroFen_AircraftProps.Height_Ft = "No Data"
        If Mt = False Then DraroFen_AircraftProps.Height_Mt = "No Data"
    End Sub

    Private Shared Sub GetWingspan(ByVal perfData() As String)

        Dim Ft As Boolean = False
        Dim Mt As Boolean = False
        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            Dim results As String
            For n = 0 To perfData.Length - 1
                ' Only the two-word spelling "wing span" matches here, and the tokens are read as
                ' in GetLength. For example, "Wing span: 27.05 m 88 ft" gives "27.05m" and "88ft".
                If InStr(perfData(n).Trim.ToLower, "wing span", CompareMethod.Text) > 0 Then
                    results = perfData(n)
                    temp = results.Split(" "c)
                    If temp Is Nothing Then
                        Exit For
                    End If
                    Dim x As Integer
                    For x = 1 To temp.Length - 1
                        Dim unit As String = Microsoft.VisualBasic.Right(temp(x), 1).ToLower

                        Select Case unit
                            Case "t"
                                DraroFen_AircraftProps.Wingspan_Ft = (temp(x - 1) & temp(x))
                                Ft = True
                            Case "m"
                                DraroFen_AircraftProps.Wingspan_Mt = (temp(x - 1) & temp(x))
                                Mt = True
                        End Select
                    Next
                    Exit For
                End If
            Next
        End If
        ' Each unit gets "No Data" if no token ending in its letter followed a number, including
        ' when no line matched at all.
        If Ft = False Then DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        If Mt = False Then DraroFen_AircraftProps.Wingspan_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        Dim Pass As Boolean = False
        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            Dim results As String
            For n = 0 To perfData.Length - 1
                ' Seating is the text after the first colon of the first trimmed line containing
                ' "passengers" and a colon.
                If InStr(perfData(n).Trim.ToLower, "passengers", CompareMethod.Text) > 0 And InStr(perfData(n), ":") > 0 Then
                    results = perfData(n).Trim()
                    temp = results.Split(":"c)
                    ' The trim applies only to the whole line, so the stored text after the colon
                    ' keeps its leading space. For example, "Passengers: 68" gives " 68".
                    DraroFen_AircraftProps.Maximum_Seating = (temp(1))
                    Pass = True
                    Exit For
                End If
            Next
        End If
        If Pass = False Then
            DraroFen_AircraftProps.Maximum_Seating = "No Data"
        End If
        ' The cabin type is set on every full call, whether or not a seating line was found.
        DraroFen_AircraftProps.Cabin_Type = "Narrow-Body 3x3"
    End Sub

    ''' <summary>
    ''' No source is read for useful load, so both units are fixed at "No Data".
    ''' </summary>
    Private Shared Sub GetUsefullLoad()
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub

End Class
