''' <summary>
''' The client side of FSUIPC's IPC block. Read and Write queue requests into FSUIPC_Data.IPC,
''' Process hands the block to the simulator and copies the answers back, and Get takes one
''' answer out by its token, the position of its data in the block.
''' </summary>
Public Class FSUIPC_Functions
    ' FSUIPC_Open maps 32768 bytes; a block also needs 4 bytes for its closing zero id.
    Private Const BLOCK_SIZE As Integer = 32768
    Private Const READ_HEADER As Integer = 16
    Private Const WRITE_HEADER As Integer = 12

    ''' <summary>
    ''' Queues a read of size bytes at offset; token gets where the answer will be.
    ''' </summary>
    Public Function FSUIPC_Read(ByVal dwOffset As Integer, ByVal dwSize As Integer, ByRef token As Integer, ByRef dwResult As Integer) As Boolean
        If Not QueueRequest(1, dwOffset, dwSize, READ_HEADER, token, dwResult) Then Return False
        ' The 4-byte destination field holds the token, the answer's place in this block.
        PutInteger(token, token - 4)
        Array.Clear(FSUIPC_Data.IPC, token, dwSize)
        Return True
    End Function

    Public Function FSUIPC_Write(ByVal dwOffset As Integer, ByVal value As Integer, ByRef token As Integer, ByRef dwResult As Integer) As Boolean
        Return FSUIPC_Write(dwOffset, 4, BitConverter.GetBytes(value), token, dwResult)
    End Function

    Public Function FSUIPC_Write(ByVal dwOffset As Integer, ByVal value As Short, ByRef token As Integer, ByRef dwResult As Integer) As Boolean
        Return FSUIPC_Write(dwOffset, 2, BitConverter.GetBytes(value), token, dwResult)
    End Function

    Public Function FSUIPC_Write(ByVal dwOffset As Integer, ByVal value As Double, ByRef token As Integer, ByRef dwResult As Integer) As Boolean
        Return FSUIPC_Write(dwOffset, 8, BitConverter.GetBytes(value), token, dwResult)
    End Function

    ''' <summary>
    ''' Queues a write of the first dwSize bytes of data at offset.
    ''' </summary>
    Public Function FSUIPC_Write(ByVal dwOffset As Integer, ByVal dwSize As Integer, ByVal data() As Byte, ByRef token As Integer, ByRef dwResult As Integer) As Boolean
        If Not QueueRequest(2, dwOffset, dwSize, WRITE_HEADER, token, dwResult) Then Return False
        Array.Copy(data, 0, FSUIPC_Data.IPC, token, dwSize)
        Return True
    End Function

    ''' <summary>
    ''' Ends the block with a zero id, sends it to the simulator and copies the answers back. The
    ''' next Read or Write starts a new block, whatever the outcome.
    ''' </summary>
    Public Function FSUIPC_Process(ByRef dwResult As Integer) As Boolean
        Dim length As Integer = FSUIPC_Data.m_pNext - FSUIPC_Data.m_pView
        Dim answer As Integer
        If FSUIPC_Data.m_pView = 0 Then
            dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_NOTOPEN
            Return False
        End If
        PutInteger(0, length)
        FSUIPC_Declares.CopyToView(FSUIPC_Data.m_pView, FSUIPC_Data.IPC, length + 4)
        FSUIPC_Data.m_pNext = FSUIPC_Data.m_pView
        If FSUIPC_Declares.SendMessageTimeout(FSUIPC_Data.m_hWnd, FSUIPC_Data.m_msg, FSUIPC_Data.m_atom, 0, 2, 2000, answer) = 0 Then
            dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_SENDMSG
            Return False
        End If
        FSUIPC_Declares.CopyFromView(FSUIPC_Data.m_pView, FSUIPC_Data.IPC, length)
        ' Marks each request's data as ready, walking the headers just as the simulator did.
        Dim pos As Integer = 0
        Do While pos < length
            Dim header As Integer = IIf(BitConverter.ToInt32(FSUIPC_Data.IPC, pos) = 1, READ_HEADER, WRITE_HEADER)
            FSUIPC_Data.IPCdr(pos + header) = True
            pos += header + BitConverter.ToInt32(FSUIPC_Data.IPC, pos + 8)
        Loop
        dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK
        Return True
    End Function

    Public Function FSUIPC_Get(ByRef token As Integer, ByRef value As Double) As Boolean
        If Not FSUIPC_Data.IPCdr(token) Then Return False
        value = BitConverter.ToDouble(FSUIPC_Data.IPC, token)
        Return True
    End Function

    Public Function FSUIPC_Get(ByRef token As Integer, ByRef value As Integer) As Boolean
        If Not FSUIPC_Data.IPCdr(token) Then Return False
        value = BitConverter.ToInt32(FSUIPC_Data.IPC, token)
        Return True
    End Function

    Public Function FSUIPC_Get(ByRef token As Integer, ByRef value As Short) As Boolean
        If Not FSUIPC_Data.IPCdr(token) Then Return False
        value = BitConverter.ToInt16(FSUIPC_Data.IPC, token)
        Return True
    End Function

    Public Function FSUIPC_Get(ByRef token As Integer, ByRef value As Long) As Boolean
        If Not FSUIPC_Data.IPCdr(token) Then Return False
        value = BitConverter.ToInt64(FSUIPC_Data.IPC, token)
        Return True
    End Function

    Public Function FSUIPC_Get(ByRef token As Integer, ByRef value As Byte) As Boolean
        If Not FSUIPC_Data.IPCdr(token) Then Return False
        value = FSUIPC_Data.IPC(token)
        Return True
    End Function

    Public Function FSUIPC_Get(ByRef token As Integer, ByVal dwSize As Integer, ByRef data() As Byte) As Boolean
        If Not FSUIPC_Data.IPCdr(token) Then Return False
        Array.Copy(FSUIPC_Data.IPC, token, data, 0, dwSize)
        Return True
    End Function

    ''' <summary>
    ''' Writes a request header (id, offset, size) at the block's next free place and moves that
    ''' place past the header and data. Fails when the link is not open or the block would overflow.
    ''' </summary>
    Private Function QueueRequest(ByVal id As Integer, ByVal dwOffset As Integer, ByVal dwSize As Integer, ByVal header As Integer,
                                  ByRef token As Integer, ByRef dwResult As Integer) As Boolean
        Dim pos As Integer = FSUIPC_Data.m_pNext - FSUIPC_Data.m_pView
        If FSUIPC_Data.m_pView = 0 Then
            dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_NOTOPEN
            Return False
        End If
        If pos + header + dwSize + 4 > BLOCK_SIZE Then
            dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_SIZE
            Return False
        End If
        PutInteger(id, pos)
        PutInteger(dwOffset, pos + 4)
        PutInteger(dwSize, pos + 8)
        token = pos + header
        FSUIPC_Data.IPCdr(token) = False
        FSUIPC_Data.m_pNext += header + dwSize
        dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK
        Return True
    End Function

    Private Sub PutInteger(ByVal value As Integer, ByVal pos As Integer)
        BitConverter.GetBytes(value).CopyTo(FSUIPC_Data.IPC, pos)
    End Sub
End Class
