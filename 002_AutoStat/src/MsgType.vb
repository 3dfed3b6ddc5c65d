' Names the command strings exchanged with a process server: quit, directory and version queries,
' sending and receiving files, execution, environment changes, mkdir and kill. They are shared
' String fields rather than constants, so code can reassign them at run time.
Option Explicit On

Namespace ProcessServer
Public Class MsgType
  Public Shared PS_QUIT As String = "quit"
  Public Shared PS_GET_BASE_DIR As String = "getbasedir"
  Public Shared PS_GET_VERSION As String = "getversion"
  Public Shared PS_RECEIVE_FILE As String = "recvfile"
  Public Shared PS_RECEIVE_RUN_FILE As String = "recvrunfile"
  Public Shared PS_SEND_FILE As String = "sendfile"
  Public Shared PS_SEND_RUN_FILE As String = "sendrunfile"
  Public Shared PS_EXEC As String = "execute"
  Public Shared PS_SET_ENV As String = "setenv"
  Public Shared PS_GET_ENV As String = "getenv"
  Public Shared PS_PREPEND_ENV As String = "prependenv"
  Public Shared PS_MKDIR As String = "mkdir"
  Public Shared PS_KILL As String = "kill"
End Class
End Namespace
