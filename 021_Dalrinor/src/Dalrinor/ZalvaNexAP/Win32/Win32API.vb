Namespace Dalrinor.ZalvaNexAP.Win32

    ''' <summary>
    ''' Path helpers that the program took from Windows. No Windows DLL is called here.
    ''' </summary>
    Public NotInheritable Class Win32API

        ''' <summary>
        ''' File systems without 8.3 names hold no shorter form, so the path comes back as given,
        ''' as Windows returns it in that case.
        ''' </summary>
        Public Shared Function GetShortPathName(ByVal longPath As String) As String
            Return longPath
        End Function

    End Class

    ''' <summary>
    ''' Registry keys under HKEY_LOCAL_MACHINE that name the Visual Studio installations, full
    ''' editions before Express ones.
    ''' </summary>
    Public NotInheritable Class RegistryConstants
        Public Shared ReadOnly VS2005_KEYS As String() = {"SOFTWARE\Microsoft\VisualStudio\8.0", "SOFTWARE\Microsoft\VCExpress\8.0"}
        Public Shared ReadOnly VS2010_KEYS As String() = {"SOFTWARE\Microsoft\VisualStudio\10.0", "SOFTWARE\Microsoft\VCExpress\10.0"}
    End Class

End Namespace
