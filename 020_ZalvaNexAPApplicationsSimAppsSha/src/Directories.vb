''' <summary>
''' Folders the applications keep out of their searches. WINDOWS_DIR is the system folder (windir),
''' or its usual place where that variable is not set.
''' </summary>
Public NotInheritable Class Directories
    Public Shared WINDOWS_DIR As String = If(System.Environment.GetEnvironmentVariable("windir"), "C:\Windows")
End Class
