Partial Public MustInherit Class SimApp
    ''' <summary>
    ''' The licence service calls of the engines' authorization, answered by the licence-service
    ''' stand-in (stubs/LicenceService), which always refuses.
    ''' </summary>
    Partial Protected NotInheritable Class Authorization
        ''' <summary>
        ''' Inherits the LicenceService codes, so callers can compare against
        ''' Authorization.AuthErrors.HYP_OK.
        ''' </summary>
        Public Class AuthErrors
            Inherits Global.LicenceService.AuthErrors
        End Class

        Public Shared Sub HyperspaceSetVersion(ByVal theVersion As String)
            Global.LicenceService.LicenceClient.SetVersion(theVersion)
        End Sub

        ''' <summary>
        ''' Forwards unchanged to LicenceClient. AutoMod treats HYP_OK as success, and any nonzero
        ''' Renew result as a lost licence.
        ''' </summary>
        Public Shared Function HyperspaceAuthorize() As Integer
            Return Global.LicenceService.LicenceClient.Authorize()
        End Function

        Public Shared Function HyperspaceRenew() As Integer
            Return Global.LicenceService.LicenceClient.Renew()
        End Function

        Public Shared Sub HyperspaceDoneWithKeys()
            Global.LicenceService.LicenceClient.DoneWithKeys()
        End Sub

        ''' <summary>
        ''' Returns the client's pointer as it is; AutoMod reads it as an ANSI string and maps a
        ''' null pointer to an empty password.
        ''' </summary>
        Public Shared Function GenOneTimePassword(ByVal product As String, ByVal version As String, ByVal asiDir As String, _
                                                  ByVal beg As Integer, ByVal [end] As Integer) As System.IntPtr
            Return Global.LicenceService.LicenceClient.GenOneTimePassword(product, version, asiDir, beg, [end])
        End Function
    End Class
End Class
