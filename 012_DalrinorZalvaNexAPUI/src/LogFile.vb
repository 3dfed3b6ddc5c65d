''' <summary>
''' Exit codes of the unattended run (see issueMessage) for messages that go to a log file.
''' </summary>
Public Enum LogFile
    MessageLogFile = 1010
End Enum
