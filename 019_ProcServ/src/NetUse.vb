Option Compare Text

'<summary>
' The NetResource class is used to pass parameters to the C-code
' <remarks>
' <para>In order to make Marshal.StructureToPtr(m_NetResource, pNetResource, False) work, the variable
'    names need to exactly match (copy) the Win32 names because .NET uses positional parameters,
'    not names.  (Go figure.)</para>
' <para>Strings need to be allocated on the heap (with offsets filled in) before being passed to Win32 calls.
'   This also makes it less efficient to compare or change NetResource-related strings.</para>
' <para>The NetResource class provides wrappers for strings that are heap-allocated and their offsets.</para>
' </remarks>
'</summary>
Public Class NetResource
    Public dwScope As Integer
    Public dwType As Integer
    Public dwDisplayType As Integer
    Public dwUsage As Integer

    ''' <summary>
    ''' Each offset field pairs with the string field of the same root below; nothing in this class
    ''' fills the offsets, so code that marshals an instance must set them.
    ''' </summary>
    Public lpLocalName_off As Integer
    Public lpRemoteName_off As Integer
    Public lpComment_off As Integer
    Public lpProvider_off As Integer

    Public localName As String
    Public remoteName As String
    Public comment As String
    Public provider As String

    ' constants for available display_types
    ' reached a share on a server
    Public RESOURCEDISPLAYTYPE_SERVER As Integer = 2
End Class

''' <summary>
''' Receiving side of the exchange driven by FileSender: it reads "File: name", then a Long size,
''' replies "Succeded", reads exactly that many raw bytes, then expects "End" and replies "Succeded"
''' again. Every failure sends "Error: ..." where possible and throws.
''' </summary>
Public Class FileReceive
    ''' <summary>
    ''' Each read loop allows this many failed attempts, 300 ms apart, which is about 6 seconds
    ''' before giving up.
    ''' </summary>
    Private Const retryCount As Integer = 20

    Private _logField As LogWriter = Nothing
    Private _baseDir As String
    ''' <summary>
    ''' The shared protocol stream; this class reads and writes it but never closes it.
    ''' </summary>
    Private m_DataIO As ProcServBinaryIO = Nothing

    Public Sub New(ByVal theDataIO As ProcServBinaryIO, _
                   ByVal baseDir As String, Optional ByVal log As LogWriter = Nothing)
        Me.m_DataIO = theDataIO
        Me._logField = log
        Me._baseDir = baseDir
    End Sub

    ''' <summary>
    ''' Returns True on success; every failure surfaces as an exception rather than False.
    ''' </summary>
    Public Function doIt() As Boolean
        dbgprint("Starting file receive.  Getting file name and size.")
        Dim theFileName As String = String.Empty
        Dim fileNameRetryCount As Integer = 0
        ' A null or empty string counts as a failed attempt, the same as an IOException, and is
        ' followed by a 300 ms pause.
        Do
            Try
                theFileName = m_DataIO.ReadUTF8()
            Catch e As System.IO.IOException
                log(0, "FileReceive: IOException reading file " & Convert.ToString(e))
                theFileName = Nothing
            End Try
            If Not (theFileName Is Nothing) AndAlso theFileName.Length > 0 Then Exit Do
            sleep(300)
            fileNameRetryCount += 1
        Loop While fileNameRetryCount <= 19
        ' The counter reaches 20 only when all 20 attempts failed; any earlier Exit Do leaves it
        ' below 20.
        If fileNameRetryCount = retryCount Then
            sendError("Didn't get filename")
            Throw New System.Exception("Didn't get filename")
        End If
        ' An "Error: " line from the sender is rethrown with its text but no reply is sent back.
        ' Example: "File: sub\a.txt" yields "sub\a.txt".
        If theFileName.StartsWith("File: ") Then
            theFileName = theFileName.Substring(6)
        ElseIf theFileName.StartsWith("Error: ") Then
            Throw New System.Exception(theFileName.Substring(7))
        Else
            Throw New System.Exception("Unknown string from FileSend: " & theFileName)
        End If
        log(1, "Receiving file: " & theFileName)

        ' get size, which is also followed by "File:"
        Dim theFileSize As Long = -1
        ' Size starts at -1, so a negative value read from the stream counts as a failed attempt.
        Dim fileSizeRetryCount As Integer = 0
        Do
            Try
                theFileSize = m_DataIO.ReadLong()
            Catch e As System.IO.IOException
                log(0, "FileReceive: IOException reading file size" & Convert.ToString(e))
                sleep(300) ' give things a chance to clock before we try again.
                ' Jumping past the loop's own sleep means an IOException waits only once before
                ' the count increases.
                GoTo nextSizeTry
            End Try
            If (theFileSize >= 0) Then Exit Do
            sleep(300)
nextSizeTry:
            fileSizeRetryCount += 1
        Loop While fileSizeRetryCount <= 19
        If fileSizeRetryCount = retryCount Then
            sendError("Didn't get file size")
            Throw New System.Exception("Didn't get file size")
        End If

        ' Rejects names that resolve outside the base. Example: base C:\data and name "..\x.txt"
        ' give target C:\x.txt, which does not start with "C:\data\". The trailing separator also
        ' stops C:\data2\... from matching.
        Dim baseDirFull As String = System.IO.Path.GetFullPath(Me._baseDir).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim targetFull As String = System.IO.Path.GetFullPath(Me._baseDir & System.IO.Path.DirectorySeparatorChar & theFileName)
        If Not targetFull.StartsWith(baseDirFull, StringComparison.OrdinalIgnoreCase) Then
            sendError("The file name " & theFileName & " is outside the base directory")
            Throw New System.Exception("The file name " & theFileName & " is outside the base directory")
        End If

        ' Next step is to create the output file.  But we may need to create a directory
        ' before we can create the file.
        ' make the directory to contain the file, if necessary
        Dim directoryIndex As Integer
        ' Uses the last backslash if there is one, otherwise the last forward slash.
        ' "sub\dir\a.txt" gives 7, so "sub\dir" is created. A name with no separator leaves the
        ' index at 0 and skips this step.
        If (theFileName.Contains("\")) Then
            directoryIndex = theFileName.LastIndexOf("\")
        ElseIf (theFileName.Contains("/")) Then
            directoryIndex = theFileName.LastIndexOf("/")
        End If
        If (directoryIndex > 0) Then
            ' FileInfo is used only to resolve the directory's full path.
            Dim dirInfo As New System.IO.FileInfo(Me._baseDir & System.IO.Path.DirectorySeparatorChar & theFileName.Substring(0, directoryIndex))
            If (System.IO.File.Exists(dirInfo.FullName)) Then
                sendError("The directory " & dirInfo.FullName & " is already a file.")
                Throw New System.Exception("The directory " & dirInfo.FullName & " is already a file.")
            End If
            If Not (System.IO.Directory.Exists(dirInfo.FullName)) Then
                ' Make the directory
                Try
                    System.IO.Directory.CreateDirectory(dirInfo.FullName)
                Catch
                    sendError("Can't make directory " & dirInfo.FullName)
                    Throw New System.Exception("Can't make directory " & dirInfo.FullName)
                End Try
            End If
        End If

        ' Make the output file 
        Dim fullFileName As String = Me._baseDir & System.IO.Path.DirectorySeparatorChar & theFileName
        Dim fsOut As System.IO.FileStream = Nothing
        Try
            ' FileMode.Create truncates any existing file of that name.
            fsOut = New System.IO.FileStream(fullFileName, System.IO.FileMode.Create)
        Catch e As System.IO.IOException
            sendError("IOException opening output file " & fullFileName)
            Throw New System.Exception("IOException opening output file " & fullFileName)
        End Try

        Try
            ' This first "Succeded" tells the sender that the name and size were accepted and the
            ' file is open. FileSender.getResult compares against this exact spelling.
            m_DataIO.WriteUTF8("Succeded")
            m_DataIO.Flush()
        Catch e As System.IO.IOException
            ' what to do?  Report failure to the file server and hope it tries again
            fsOut.Close()
            sendError("Exception while writing succeded ")
            Throw New System.Exception("Exception while writing succeded " & e.Message)
        End Try

        Dim bufsize As Integer = 4096

        Dim buf(bufsize) As Byte
        Dim bytesReceived As Integer = 0
        Dim readExceptionOccured = False
        Dim readExceptionMessage As String = String.Empty
        ' read the file
        Dim readRetryCount As Integer = 0
        ' The retry counter resets after every successful read, so only 20 consecutive failures
        ' abort. Example: a size of 10000 is read as 4096, 4096 and then 1808 bytes.
        While bytesReceived < theFileSize And readRetryCount < retryCount
            Dim bytesread As Integer = -1
            Try
                bytesread = m_DataIO.ReadBytes(buf, CInt(Math.Min(bufsize, theFileSize - bytesReceived)))
            Catch e As System.IO.IOException
                log(0, "IOException reading file " & Convert.ToString(e))
                readRetryCount += 1
                sleep(300)
                Continue While
            End Try
            readRetryCount = 0
            ' write the file
            Try
                ' Write failures do not stop the loop; the remaining bytes are still consumed so
                ' the stream stays aligned. The errors are reported together afterwards.
                fsOut.Write(buf, 0, bytesread)
            Catch e As System.IO.IOException
                readExceptionOccured = True
                readExceptionMessage += Convert.ToString(e) & " "
            End Try
            bytesReceived += bytesread
        End While

        If readRetryCount = retryCount Then
            fsOut.Close()
            sendError("Too many failures getting file from sender")
            Throw New System.Exception("Too many failures getting file from sender")
        End If

        If readExceptionOccured Then
            fsOut.Close()
            sendError("IOException(s) writing file: " & readExceptionMessage)
            Throw New System.Exception("IOException(s) writing file: " & readExceptionMessage)
        End If

        Try
            fsOut.Close()
        Catch e As System.IO.IOException
            sendError("IOException closing file output stream " & Convert.ToString(e))
            Throw New System.Exception("IOException closing file output stream " & Convert.ToString(e))
        End Try

        ' Get final End message and echo success back to file server
        dbgprint("Done receiving file, waiting for 'End'")
        ' The same retry pattern as the name and size loops.
        Dim result As String = String.Empty
        Dim endRetryCount As Integer = 0
        Do
            Try
                result = m_DataIO.ReadUTF8()
            Catch e As System.IO.IOException
                log(0, "FileReceive: IOException reading end message " & Convert.ToString(e))
                sleep(300)
                GoTo nextEndTry
            End Try
            If (Not (result Is Nothing)) AndAlso result.Length > 0 Then Exit Do
            sleep(300)
nextEndTry:
            endRetryCount += 1
        Loop While endRetryCount <= 19
        If endRetryCount = retryCount Then
            sendError("Didn't get final end message.")
            Throw New System.Exception("Didn't get final end message.")
        End If
        ' Anything other than exactly "End" is a protocol error.
        If Not (result.Equals("End")) Then
            sendError("Expected 'End', but got " & result)
            Throw New System.Exception("Expected 'End', but got " & result)
        End If
        dbgprint("Sending succeded message")
        Try
            ' The second "Succeded" answers the sender's "final result" check.
            m_DataIO.WriteUTF8("Succeded")
            m_DataIO.Flush()
        Catch e As System.IO.IOException
            Throw New System.Exception("IOException writing 'Succeded': " & e.Message)
        End Try
        dbgprint("Successful file receive")
        doIt = True
    End Function

    ''' <summary>
    ''' If writing the error itself fails, that IOException reaches the caller in place of the
    ''' exception doIt was about to throw.
    ''' </summary>
    Private Sub sendError(ByVal errorString As String)
        Try
            m_DataIO.WriteUTF8("Error: " & errorString)
            m_DataIO.Flush()
        Catch e As System.IO.IOException
            Throw e
        End Try
    End Sub

    Private Sub sleep(ByVal milliseconds As Integer)
        Try
            ' TimeSpan counts 100 ns ticks, so 10000 ticks make 1 ms; 300 ms becomes 3,000,000
            ' ticks. An interruption simply ends the pause early.
            Dim ts As New TimeSpan(10000L * milliseconds)
            System.Threading.Thread.Sleep(ts)
        Catch e As System.Threading.ThreadInterruptedException
        End Try
    End Sub

    Private Sub log(ByVal level As Integer, ByVal s As String)
        If (Not (_logField Is Nothing)) Then
            _logField.Logit("FileReceiver", level, s)
        End If
    End Sub


    Private Sub dbgprint(ByVal s As String)
    End Sub
End Class

''' <summary>
''' Sending side of the exchange read by FileReceive: it validates the local file, sends "File:
''' name" and the size, waits for "Succeded", streams the bytes, sends "End" and waits for a second
''' "Succeded".
''' </summary>
Public Class FileSender
    Private _log As LogWriter = Nothing
    Private _baseDir As String
    Private _fileName As String
    Private m_DataIO As ProcServBinaryIO = Nothing

    Public Sub New(ByVal theDataIO As ProcServBinaryIO, ByVal baseDir As String, _
   ByVal fileName As String, Optional ByVal log As LogWriter = Nothing)
        Me.m_DataIO = theDataIO
        Me._log = log
        Me._baseDir = baseDir
        Me._fileName = fileName
    End Sub


    ' Returns: true on success false on failure
    Public Function doIt() As Boolean
        Dim errString As String = String.Empty
        ' The file may be anywhere
        Dim theFile As New System.IO.FileInfo(Me._baseDir & System.IO.Path.DirectorySeparatorChar & Me._fileName)
        ' A path that is neither a file nor a directory is missing; a directory is rejected
        ' separately just below.
        If Not System.IO.File.Exists(theFile.FullName) AndAlso Not System.IO.Directory.Exists(theFile.FullName) Then
            errString = "The file " & theFile.FullName & " does not exist"
            sendError(errString)
            Throw New System.Exception(errString)
        End If

        If System.IO.Directory.Exists(theFile.FullName) Then
            errString = "The file " & theFile.FullName & " is not a file"
            sendError(errString)
            Throw New System.Exception(errString)
        End If

        log(0, "Starting File send: " & theFile.FullName)

        Dim fileLen As Long = theFile.Length

        ' Check that the length is not a crazy value?
        If fileLen < 0 Then
            errString = "The file " & Convert.ToString(theFile) & " has negative length"
            sendError(errString)
            Throw New System.Exception(errString)
        End If

        'Send file request to server
        Dim inputFile As System.IO.FileStream = Nothing
        Try
            inputFile = New System.IO.FileStream(theFile.FullName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Catch e As System.IO.FileNotFoundException
            errString = "The file " & Convert.ToString(theFile) & " is not a file"
            sendError(errString)
            Throw New System.Exception(errString)
        End Try

        ' Write out the file name and the file size
        Try
            ' The name is sent as given, relative to the receiver's own base directory, not as the
            ' local full path.
            m_DataIO.WriteUTF8("File: " & Me._fileName)
            m_DataIO.WriteLong(fileLen)
            m_DataIO.Flush()
        Catch e As System.IO.IOException
            errString = "IOException writing file info " & Convert.ToString(e)
            log(0, errString)
            inputFile.Close()
            Return False
        End Try

        ' Check result from server
        Try
            ' The file is closed before an exception from getResult is rethrown, so the handle is
            ' not left open.
            If Not (getResult("initial result from client")) Then
                inputFile.Close()
                Return False
            End If
        Catch
            inputFile.Close()
            Throw
        End Try

        ' Send file
        Dim bytesToSend As Long = fileLen
        Dim bufsize As Integer = 4096
        Dim buf(bufsize) As Byte
        ' Don't check return value of Read because it should always be the same as file.length?
        While bytesToSend > 0
            ' Reads are capped at 4096 bytes. Example: 10000 bytes go out as 4096, 4096 and 1808.
            Dim readSize As Long = Math.Min(bufsize, bytesToSend)
            Dim bytesread As Integer = 0
            Try
                bytesread = inputFile.Read(buf, 0, CInt(readSize))
            Catch e As System.IO.IOException
                errString = "IOException reading file " & Convert.ToString(e)
                inputFile.Close()
                Return False
            End Try
            Try
                ' Raw bytes carry no framing; the receiver stops after exactly the size sent
                ' earlier.
                m_DataIO.Write(buf, 0, bytesread)
            Catch e As System.IO.IOException
                errString = "IOException writing file data to socket " & Convert.ToString(e)
                inputFile.Close()
                Return False
            End Try
            bytesToSend -= bytesread
        End While

        Try
            inputFile.Close()
        Catch e As System.IO.IOException
            errString = "IOException closing file input stream " & Convert.ToString(e)
            Return False
        End Try

        dbgprint("Done sending file")

        Try
            m_DataIO.WriteUTF8("End")
            m_DataIO.Flush()
        Catch e As System.IO.IOException
            errString = "IOException writing final 'End' " & Convert.ToString(e)
            Return False
        End Try

        ' Check result from server
        If Not getResult("final result from client") Then
            dbgprint("Got bad result from receiver: " & errString)
            Return False
        End If

        dbgprint("Got good result from receiver.  doIt() returning.")
        Return True
    End Function

    ''' <summary>
    ''' Polls up to 6 times, 10 ms apart, for a non-empty reply; an IOException aborts at once. It
    ''' returns True only for exactly "Succeded"; "Error: x" becomes "Remote Error: x" and anything
    ''' else throws.
    ''' </summary>
    Private Function getResult(ByVal which As String) As Boolean
        Dim retryCount As Integer = 0

        Dim responseMessage As String = String.Empty
        Dim result As String = Nothing
        Do
            result = Nothing
            Try
                result = m_DataIO.ReadUTF8()
            Catch e As System.IO.IOException
                responseMessage = "IOException reading " & which & " " & Convert.ToString(e)
                Throw New System.Exception(responseMessage)
            End Try
            If Not (result Is Nothing) AndAlso result.Length <> 0 Then Exit Do
            sleep(10)
            retryCount += 1
        Loop While retryCount <= 5
        If retryCount > 5 Then
            responseMessage = "Didn't receive result for " & which & " from ProcessServer"
            Throw New System.Exception(responseMessage)
        End If
        retryCount = 0
        If result.Equals("Succeded") Then
            Return True
        ElseIf result.StartsWith("Error: ") Then
            responseMessage = "Remote Error: " & result.Substring(7)
            Throw New System.Exception(responseMessage)
        Else
            responseMessage = "Unknown remote result " & result
            Throw New System.Exception(responseMessage)
        End If
    End Function

    Private Sub sendError(ByVal errorString As String)
        Try
            m_DataIO.WriteUTF8("Error: " & errorString)
            m_DataIO.Flush()
        Catch e As System.IO.IOException
            Throw e
        End Try
    End Sub

    Private Sub sleep(ByVal milliseconds As Integer)
        Try
            ' 10000 ticks per millisecond, as in FileReceive.sleep.
            Dim ts As New TimeSpan(10000L * milliseconds)
            System.Threading.Thread.Sleep(ts)
        Catch e As System.Threading.ThreadInterruptedException
            dbgprint("POSSIBLE SLEEP ERROR - Investigate")
        End Try
    End Sub

    Private Sub log(ByVal level As Integer, ByVal s As String)
        If (Not (_log Is Nothing)) Then
            ' Entries are tagged with the source name "FileReceiver".
            _log.Logit("FileReceiver", level, s)
        End If
    End Sub

    Private Sub dbgprint(ByVal s As String)
    End Sub
End Class
