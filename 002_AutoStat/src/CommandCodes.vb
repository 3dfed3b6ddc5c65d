' Collects, as named integer constants, the codes used with the C++ controllers. They fall into
' groups: error codes, signal codes, stream-control commands, file operations and system commands.
' Values are unique only within a group, and 0 and 1 each occur more than once. A received code
' therefore has to be read together with the group it belongs to.
Option Strict Off
Option Explicit On

Public NotInheritable Class CommandCodes

    '==================================================================
    '== error codes from the C++ Controllers
    '==============================================================
    Public Const PROT_ERROR As Integer = 0
    ''' <summary>
    ''' The SECERR_ codes overlap the PROT_ values. SECERR_UNKNOWN and PROT_ERROR are both 0, and
    ''' SECERR_BAD_PASSWORD and PROT_GENERIC are both 1, so a raw value alone cannot tell them
    ''' apart.
    ''' </summary>
    Public Const SECERR_UNKNOWN As Integer = 0
    Public Const SECERR_BAD_PASSWORD As Integer = 1
    Public Const SECERR_BAD_PASSFILE As Integer = 2
    Public Const SECERR_SERVER_NOT_LICENSED As Integer = 3
    Public Const SECERR_SERVER_NOT_FOUND As Integer = 4
    Public Const SECERR_SERVER_CANT_CONNECT As Integer = 5
    Public Const SECERR_SERVER_LICENSE_INUSE As Integer = 7
    Public Const SECERR_NO_KEY As Integer = 8
    Public Const SECERR_SERVER_WAIT_LICENSE As Integer = 10
    Public Const SECERR_PROCID_CHECK_FAIL As Integer = 11
    Public Const PROT_GENERIC As Integer = 1


    '==================================================================
    '== signal codes from the C++ Controllers
    '== These are not exactly errors, but they sometimes trigger errors
    '== We start these at 1
    '==============================================================
    Public Const SUB_TEXT As Integer = 1
    ''' <summary>
    ''' The HANDLE_ codes also start at 1 and collide with the SUB_ codes: HANDLE_OUTPUT equals
    ''' SUB_TEXT, HANDLE_MESSAGE equals SUB_GRAPH, and HANDLE_WARNING equals SUB_GRAPHDATA.
    ''' </summary>
    Public Const HANDLE_OUTPUT As Integer = 1
    Public Const HANDLE_MESSAGE As Integer = 2
    Public Const HANDLE_WARNING As Integer = 3

    Public Const SUB_GRAPH As Integer = 2
    Public Const SUB_GRAPHDATA As Integer = 3
    Public Const SUB_PROGRESS As Integer = 4
    Public Const SUB_PROGRESSTITLE As Integer = 5

    ''' <summary>
    ''' Values 6 to 8 continue straight after SUB_PROGRESSTITLE (5), so these three PROT_ signals
    ''' share one range with the SUB_ codes.
    ''' </summary>
    Public Const PROT_STOP_SENDING As Integer = 6
    Public Const PROT_RESUME_SENDING As Integer = 7
    Public Const PROT_ENDOFRUN As Integer = 8

    '== stream control commands
    Public Const PROT_RUN_PAUSE As Integer = 10
    Public Const PROT_RUN_RESUME As Integer = 11
    Public Const PROT_RUN_STOP As Integer = 12
    Public Const PROT_EXIT_EARLY As Integer = 13

    '== file functions
    Public Const PROT_FILEDATA As Integer = 19
    ''' <summary>
    ''' The file-operation codes run without gaps from 19 to 26, one per open mode plus data, handle
    ''' and close.
    ''' </summary>
    Public Const PROT_FILEHANDLE As Integer = 20
    Public Const PROT_FILEOPEN_READ As Integer = 21
    Public Const PROT_FILEOPEN_WRITE As Integer = 22
    Public Const PROT_FILEOPEN_APPEND As Integer = 23
    Public Const PROT_FILEDATA_READ As Integer = 24
    Public Const PROT_FILEDATA_WRITE As Integer = 25
    Public Const PROT_FILECLOSE As Integer = 26

    '== system commands
    Public Const PROT_DIR_CREATE As Integer = 31
    ''' <summary>
    ''' The system commands keep their own spaced values, 31, 34 and 37.
    ''' </summary>
    Public Const PROT_FILE_COPY As Integer = 34
    Public Const PROT_FILE_EXISTS As Integer = 37

End Class
