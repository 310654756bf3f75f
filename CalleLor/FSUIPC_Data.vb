''' <summary>
''' The link's shared state: the interface object, the request fields every reader and writer
''' passes to it, the records they fill, the handles of the open link and the IPC block.
''' </summary>
Public Module FSUIPC_Data
    Public mFSUIPCFunctions As FSUIPC_Functions
    Public result As Boolean
    Public dwResult, token, dwOffset, dwSize, dwFSReq As Integer
    Public mStruct1 As FSUIPC_Structs.Struct1
    Public mStruct2 As FSUIPC_Structs.Struct2
    Public mStruct3 As FSUIPC_Structs.Struct3
    Public mStruct4 As FSUIPC_Structs.Struct4
    Public mStruct5 As FSUIPC_Structs.Struct5
    Public mStruct6 As FSUIPC_Structs.Struct6
    Public mStruct7 As FSUIPC_Structs.Struct7
    Public mStruct8 As FSUIPC_Structs.Struct8
    Public m_hWnd, m_msg, m_atom, m_hMap, m_pView, m_pNext As Integer
    Public FSUIPC_Version, FSUIPC_FS_Version, FSUIPC_Lib_Version As Integer
    ''' <summary>
    ''' IPC is this side's copy of the block; IPCdr marks where an answer is ready after Process.
    ''' </summary>
    Public IPC(65568) As Byte
    Public IPCdr(65568) As Boolean
    Public IPCAlloc As Short
End Module
