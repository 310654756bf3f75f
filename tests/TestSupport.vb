Imports System.Windows.Forms
Imports Xunit

' The libraries keep shared state and tick on Windows Forms timers, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestSupport
    ''' <summary>
    ''' Runs the message loop until the condition holds or the seconds pass; returns the condition.
    ''' </summary>
    Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim ends As Date = Now.AddSeconds(seconds)
        Do Until condition() Or Now > ends
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Function NewFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath, "flightsim-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function
End Module
