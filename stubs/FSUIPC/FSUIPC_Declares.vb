' STAND-IN: FS9 with FSUIPC is a host this machine lacks, and the real FSUIPC_Declares are Windows
' DLL calls. This module simulates them in-process: a window exists only while the caller has the
' simulator running, mappings and views are byte buffers handed out as Integer handles, and the
' IPC message serves the block's read and write requests against SimMemory, the 64 KiB of FSUIPC
' offsets that the caller sets and that writes change.
Imports System.Collections.Generic

Public Module FSUIPC_Declares
    Public Const PAGE_READWRITE As Integer = 4
    Public Const FILE_MAP_WRITE As Integer = 2
    Public Const ERROR_ALREADY_EXISTS As Integer = 183

    ''' <summary>
    ''' The simulator's offsets. StartSimulator puts FSUIPC's version at &amp;H3304 and the FS
    ''' version &amp;HFADE0009 at &amp;H3308, which no write changes; every other byte is what the caller
    ''' or a write set.
    ''' </summary>
    Public SimMemory(65535) As Byte

    Private Const SIM_WINDOW As Integer = &H10001
    Private mRunning As Boolean
    Private mLastError As Integer
    Private mNextHandle As Integer = &H100
    Private mMessages As New Dictionary(Of String, Integer)
    Private mAtoms As New Dictionary(Of Integer, String)
    Private mMappings As New Dictionary(Of String, Integer)
    Private mBuffers As New Dictionary(Of Integer, Byte())
    Private mViews As New Dictionary(Of Integer, Integer)

    Public Sub StartSimulator()
        Array.Clear(SimMemory, 0, SimMemory.Length)
        BitConverter.GetBytes(&H39990000).CopyTo(SimMemory, &H3304)
        BitConverter.GetBytes(&HFADE0009).CopyTo(SimMemory, &H3308)
        mRunning = True
    End Sub

    Public Sub StopSimulator()
        mRunning = False
    End Sub

    Public Function FindWindowEx(ByVal hWnd1 As Integer, ByVal hWnd2 As Integer, ByVal lpsz1 As String, ByVal lpsz2 As String) As Integer
        If mRunning And lpsz1 = "UIPCMAIN" Then Return SIM_WINDOW
        Return 0
    End Function

    Public Function RegisterWindowMessage(ByVal lpString As String) As Integer
        If Not mMessages.ContainsKey(lpString) Then mMessages(lpString) = &HC000 + mMessages.Count
        Return mMessages(lpString)
    End Function

    Public Function GetCurrentProcessId() As Integer
        Return Diagnostics.Process.GetCurrentProcess.Id
    End Function

    Public Function GlobalAddAtom(ByVal lpString As String) As Integer
        mNextHandle += 1
        mAtoms(mNextHandle) = lpString
        Return mNextHandle
    End Function

    Public Function GlobalDeleteAtom(ByVal nAtom As Integer) As Integer
        mAtoms.Remove(nAtom)
        Return 0
    End Function

    Public Function CreateFileMapping(ByVal hFile As Integer, ByVal lpAttributes As Integer, ByVal flProtect As Integer,
                                      ByVal dwMaximumSizeHigh As Integer, ByVal dwMaximumSizeLow As Integer, ByVal lpName As String) As Integer
        mLastError = 0
        If mMappings.ContainsKey(lpName) Then
            mLastError = ERROR_ALREADY_EXISTS
            Return mMappings(lpName)
        End If
        mNextHandle += 1
        mMappings(lpName) = mNextHandle
        mBuffers(mNextHandle) = New Byte(dwMaximumSizeLow - 1) {}
        Return mNextHandle
    End Function

    Public Function GetLastError() As Integer
        Return mLastError
    End Function

    Public Function MapViewOfFile(ByVal hMap As Integer, ByVal dwAccess As Integer, ByVal dwOffsetHigh As Integer,
                                  ByVal dwOffsetLow As Integer, ByVal dwBytes As Integer) As Integer
        If Not mBuffers.ContainsKey(hMap) Then Return 0
        mNextHandle += 1
        mViews(mNextHandle) = hMap
        Return mNextHandle
    End Function

    Public Function UnmapViewOfFile(ByVal lpView As IntPtr) As Boolean
        Return mViews.Remove(lpView.ToInt32)
    End Function

    Public Function CloseHandle(ByVal hObject As Integer) As Boolean
        For Each name As String In New List(Of String)(mMappings.Keys)
            If mMappings(name) = hObject Then mMappings.Remove(name)
        Next
        Return mBuffers.Remove(hObject)
    End Function

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    Public Sub CopyToView(ByVal pView As Integer, ByVal source() As Byte, ByVal count As Integer)
        Array.Copy(source, 0, mBuffers(mViews(pView)), 0, count)
    End Sub

    Public Sub CopyFromView(ByVal pView As Integer, ByVal destination() As Byte, ByVal count As Integer)
        Array.Copy(mBuffers(mViews(pView)), 0, destination, 0, count)
    End Sub

    ''' <summary>
    ''' The simulator's side of the IPC message: wParam is the atom naming the mapping whose block
    ''' it serves. Returns 0, as a timed-out call does, when nothing answers.
    ''' </summary>
    Public Function SendMessageTimeout(ByVal hWnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer,
                                       ByVal fuFlags As Integer, ByVal uTimeout As Integer, ByRef lpdwResult As Integer) As Integer
        If Not mRunning Or hWnd <> SIM_WINDOW Or Not mAtoms.ContainsKey(wParam) Then Return 0
        If Not mMappings.ContainsKey(mAtoms(wParam)) Then Return 0
        Dim block() As Byte = mBuffers(mMappings(mAtoms(wParam)))
        Dim pos As Integer = 0
        Do
            Dim id As Integer = BitConverter.ToInt32(block, pos)
            Dim offset As Integer = BitConverter.ToInt32(block, pos + 4)
            Dim size As Integer = BitConverter.ToInt32(block, pos + 8)
            Select Case id
                Case 1
                    Array.Copy(SimMemory, offset, block, pos + 16, size)
                    pos += 16 + size
                Case 2
                    ' FSUIPC keeps its own version fields: a client's write there changes nothing.
                    For i As Integer = 0 To size - 1
                        If offset + i < &H3304 Or offset + i > &H330B Then SimMemory(offset + i) = block(pos + 12 + i)
                    Next
                    pos += 12 + size
                Case Else
                    Exit Do
            End Select
        Loop
        lpdwResult = 1
        Return 1
    End Function
End Module
