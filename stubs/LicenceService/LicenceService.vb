' Stand-in for the licence service that AutoStat's native authorization library (AutoStatDefs.dll)
' talks to. That library and its licence server can't be had. This stand-in always refuses: no key
' is ever found, renewals fail and no one-time password is made. Nothing passes the check.

''' <summary>The answers of the licence service.</summary>
Public Class AuthErrors
  Public Const HYP_OK As Integer = 0
  Public Const HYP_NO_KEY As Integer = 1
  Public Const HYP_KEY_CORRUPTED As Integer = 2
  Public Const HYP_BAD_KEY_MESSAGE As Integer = 3
  Public Const HYP_BAD_PROTOCOL As Integer = 4
  Public Const HYP_CANNOT_CONNECT As Integer = 5
  Public Const HYP_NO_SERVICE As Integer = 6
  Public Const HYP_NOT_AUTHORIZED_BY_SERVER As Integer = 7
  Public Const HYP_NOT_SUPPORTED_BY_SERVER As Integer = 8
  Public Const HYP_GENERIC_ERROR As Integer = 9
  Public Const HYP_INTERNAL_ERROR As Integer = 10
End Class

''' <summary>The licence service calls: every request is refused.</summary>
Public NotInheritable Class LicenceClient
  Private Sub New()
  End Sub

  Public Shared Sub SetVersion(ByVal theVersion As String)
  End Sub

  ''' <summary>Always HYP_NO_KEY: no licence key is available.</summary>
  Public Shared Function Authorize() As Integer
    Return AuthErrors.HYP_NO_KEY
  End Function

  ''' <summary>Renewal fails (non-zero) because no licence is held.</summary>
  Public Shared Function Renew() As Integer
    Return AuthErrors.HYP_NO_KEY
  End Function

  Public Shared Sub DoneWithKeys()
  End Sub

  ''' <summary>No password is made: a null pointer.</summary>
  Public Shared Function GenOneTimePassword(ByVal product As String, ByVal version As String, ByVal asiDir As String, _
                                            ByVal beg As Integer, ByVal [end] As Integer) As IntPtr
    Return IntPtr.Zero
  End Function
End Class
