''' <summary>
''' IRIS aircraft carry FS's usual performance text, so the general parser reads it.
''' </summary>
Public Class FS_IRIS
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal engineOnly As Boolean)
        FS_Other.PopAircraftProps(tmpPerfData, engineOnly)
    End Sub
End Class
