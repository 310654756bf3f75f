Option Explicit On
Option Strict On

''' <summary>
''' Fills the shared DraroFen_AircraftProps fields for one aircraft. PopAircraftProps first turns
''' the description text into lines with ReturnDataArray, then hands the same array to each getter.
''' Each getter overwrites its fields directly, so the class keeps no state of its own; whatever the
''' last call wrote is what callers see. Only GetEngines reads the lines. The other getters ignore
''' their argument and write either constants or "No Data".
''' </summary>
Public Class FSX_LevelD767


#Region "FSX Third Party Aircraft,  LEVELD 767"
    ''' <summary>
    ''' Only engines are read from the text. Seating and cabin type are constants, and every other
    ''' field is "No Data".
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        Dim perfData() As String = ReturnDataArray(tmpPerfData)

        ' Engines is written on every call, before the engineOnly check, so an engine-only call
        ' still replaces any earlier engine text.
        GetEngines(perfData)

        ' When engineOnly is True, every field except Engines keeps whatever an earlier call left
        ' in it, possibly from another aircraft.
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
    ''' Quotes are removed before line feeds and tabs are inserted. The result is split on line
    ''' feeds only.
    ''' </summary>
    Private Shared Function ReturnDataArray(ByVal value As String) As String()

        value = DraroFenUtil.DraroFen_String_Methods.RemoveKeyValueQuotes(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertLineFeedChar(value)
        value = DraroFenUtil.DraroFen_String_Methods.insertTabChar(value)


        ' Only line feeds split the text, so a carriage return before a line feed stays at the end
        ' of its entry.
        Dim tmpStr() As String = value.Split(vbLf.ToCharArray)
        Return tmpStr
    End Function

    Private Shared Sub GetEngines(ByVal perfData() As String)
        Dim Engines As Boolean = False
        If perfData IsNot Nothing Then
            Dim n As Integer
            Dim temp() As String
            For n = 0 To perfData.Length - 1
                ' The first line containing "power" is used. The text after its first colon is
                ' passed through InsertColonDelim with "or" before being stored.
                If InStr(perfData(n).Trim.ToLower, "power", CompareMethod.Text) > 0 Then
                    ' Only the outer ends are trimmed, so for "Power: 2 x turbofan" temp(1) is " 2
                    ' x turbofan" with its leading space.
                    temp = perfData(n).Trim.Split(":"c)

                    ' A matching line without a colon ends the search at once, so a later line
                    ' with a colon is never tried.
                    If temp.Length > 1 Then
                        temp(1) = DraroFenUtil.DraroFen_String_Methods.InsertColonDelim(temp(1), "or")

                        DraroFen_AircraftProps.Engines = (temp(1))
                        Engines = True
                        Exit For
                    Else
                        Engines = False
                        Exit For
                    End If
                End If
            Next
        End If
        ' This covers a Nothing array, no line containing "power", and a first match that has no
        ' colon.
        If Engines = False Then DraroFen_AircraftProps.Engines = "No Data"
    End Sub

    ''' <summary>
    ''' Both units are overwritten here, so a previous aircraft's ceiling never survives a full
    ''' call.
    ''' </summary>
    Private Shared Sub GetServiceCeiling(ByVal perfData() As String)
        DraroFen_AircraftProps.Service_Ceiling_Ft = "No Data"
        DraroFen_AircraftProps.Service_Ceiling_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumRange(ByVal perfData() As String)
        DraroFen_AircraftProps.Maximum_Range_Nm = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Km = "No Data"
        DraroFen_AircraftProps.Maximum_Range_Mi = "No Data"
    End Sub

    ''' <summary>
    ''' All four fuel units are reset together, even though the text may hold fuel figures.
    ''' </summary>
    Private Shared Sub GetFuelCapacity(ByVal perfData() As String)
        DraroFen_AircraftProps.Fuel_Capacity_Gal = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lts = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Lbs = "No Data"
        DraroFen_AircraftProps.Fuel_Capacity_Kgs = "No Data"
    End Sub

    Private Shared Sub GetLength(ByVal perfData() As String)
        DraroFen_AircraftProps.Length_Ft = "No Data"
        DraroFen_AircraftProps.Length_Mt = "No Data"
    End Sub

    Private Shared Sub GetHeight(ByVal perfData() As String)
        DraroFen_AircraftProps.Height_Ft = "No Data"
        DraroFen_AircraftProps.Height_Mt = "No Data"
    End Sub

    Private Shared Sub GetWingspan(ByVal perfData() As String)
        DraroFen_AircraftProps.Wingspan_Ft = "No Data"
        DraroFen_AircraftProps.Wingspan_Mt = "No Data"
    End Sub

    Private Shared Sub GetMaximumSeating(ByVal perfData() As String)
        ' These values are constants, and the perfData argument is not read.
        DraroFen_AircraftProps.Maximum_Seating = "263"
        DraroFen_AircraftProps.Cabin_Type = "Wide-Body 2x3x2"
    End Sub

    ''' <summary>
    ''' The argument is unused, so passing Nothing here is harmless.
    ''' </summary>
    Private Shared Sub GetUsefullLoad(ByVal perfData() As String)
        DraroFen_AircraftProps.Usefull_Load_Lbs = "No Data"
        DraroFen_AircraftProps.Usefull_Load_Kgs = "No Data"
    End Sub
End Class
