Public Class RemoteRunStatus
    ''' <summary>
    ''' Run end codes from the remote runner. ModelRun treats only 777 and 17 specially.
    ''' </summary>
    Public Const APSOCK_RUNEND_SUCCEED As Integer = 777
    '// Run ended succesfully
    Public Const APSOCK_RUNEND_FAIL As Integer = 11
    '// Run ended with errors
    Public Const APSOCK_RUNEND_SERVER_NOT_FOUND As Integer = 17
    '// Can't find the server configured to run the model
    Public Const APSOCK_RUNSTATUS_PAUSED As Integer = 12
    Public Const APSOCK_RUNSTATUS_STOPPED As Integer = 13
    Public Const APSOCK_RUNSTATUS_RUNNING As Integer = 14
    Public Const APSOCK_RUNEND_NOTHREAD As Integer = 15
    '// Handles case where thead not seen for a couple of minutes under Win95

    Public Const APSOCK_RUNEND_ABORT As Integer = 16
    Public Const RUNTIME_GRAPHS_NOT_SUPPORTED_BY_AUTOSTAT As Integer = 10001

    ''' <summary>
    ''' Security error codes 0–9 fall outside the run end codes 11–17 and 777.
    ''' </summary>
    Public Const APSOCK_RUNERR_SECERR_UNKNOWN As Integer = 0
    '// Unknown security error
    Public Const APSOCK_RUNERR_SECERR_BAD_PASSWORD As Integer = 1
    '// Run can't start with given password
    Public Const APSOCK_RUNERR_SECERR_BAD_PASSFILE As Integer = 2
    '// Password file is invalid
    Public Const APSOCK_RUNERR_SECERR_SERVER_NOT_LICENSED As Integer = 3
    '// Server is not licensed to run
    Public Const APSOCK_RUNERR_SECERR_SERVER_NOT_FOUND As Integer = 4
    '// No license server is available 
    Public Const APSOCK_RUNERR_SECERR_SERVER_CANT_CONNECT As Integer = 5
    '// Can't connect to license server 
    Public Const APSOCK_RUNERR_SECERR_LICENSE_LOST As Integer = 6
    '// Can't retrieve version license during run
    Public Const APSOCK_RUNERR_SECERR_LICENSE_INUSE As Integer = 7
    '// Can't checkout version license
    Public Const APSOCK_RUNERR_SECERR_NO_KEY As Integer = 8
    '// no run key available
    Public Const APSOCK_RUNERR_SECERR_NO_DRIVERS As Integer = 9
    '// Network security drivers not installed
    Private m_Status As Integer = 0
    ''' <summary>
    ''' A status built without real values keeps 0, which matches APSOCK_RUNERR_SECERR_UNKNOWN.
    ''' </summary>
    Private m_Code As Integer = 0
    Private m_Message As String = String.Empty

    Public Sub New(ByVal theStatus As Integer, ByVal theCode As Integer, ByVal theMessage As String)
        m_Status = theStatus
        m_Code = theCode
        m_Message = theMessage
    End Sub

    Public ReadOnly Property Status() As Integer
        Get
            Return m_Status
        End Get
    End Property
    Public ReadOnly Property Code() As Integer
        Get
            Return m_Code
        End Get
    End Property
    Public ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
End Class
