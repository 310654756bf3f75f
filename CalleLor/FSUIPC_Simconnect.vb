Public Class FSUIPC_Simconnect
    ''' <summary>
    ''' FSUIPC_Open sets 1 to 8 and 14; FSUIPC_Functions sets the others listed here.
    ''' </summary>
    Public Enum FSUIPC_ERROR
        FSUIPC_ERR_OK = 0
        FSUIPC_ERR_NOTOPEN = 9
        FSUIPC_ERR_SENDMSG = 12
        FSUIPC_ERR_SIZE = 15
    End Enum
End Class
