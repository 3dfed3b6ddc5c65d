Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.Threading

Namespace Dalrinor.ZalvaNexAP.Common
	''' <summary>
	''' Model Data File classes are responsible for reading a specific
	''' data file and maintaining the information into a data structure
	''' throughout the life of a model.
	''' The sub-classes, then, are designed to parse a given data file
	''' and then organize this data appropriately.
	''' </summary>
	Public MustInherit Class ModelDataFile

		''' <summary>
		''' Provides information for a data file as to what text file and any
		''' relevant read information.
		''' </summary>
		Sub New(theModel As APModel, ByVal fileName As String, Optional ByVal delimiter As Char = ControlChars.Tab, Optional ByVal commentChar As Char = "~"c, Optional ByVal autoRead As Boolean = True)
        ' A single delimiter is wrapped in an array so both constructors share one setup path.
        Me.New(theModel, fileName, New Char() {delimiter}, commentChar, autoRead)
        End Sub

        Sub New(theModel As APModel, ByVal fileName As String, ByVal delimiters() As Char, Optional ByVal commentChar As Char = "~"c, Optional ByVal autoRead As Boolean = True)
			' The fields are assigned directly, so constructing never reads the file, even when
			' autoRead is True; only the FileName and AutoRead setters trigger a refresh.
			Me.itsFileName = fileName
            Me.itsDelimiters = delimiters
            Me.itsCommentChar = commentChar
            Me.itsAutoReadFlag = autoRead
            Me.myModel = theModel
        End Sub

        Public Property FileName() As String
			Get
				Return itsFileName
			End Get
			Set(ByVal value As String)
				itsFileName = value
				' Resetting the time to MinValue makes NeedsReadWrite see a mismatch, so the new
				' file is read on refresh even if data is already held.
				itsFileLastWriteTime = DateTime.MinValue

				' Refresh this file if AutoRead is set to TRUE.
				RefreshIfApplicable()
			End Set
        End Property

        ''' <summary>
        ''' Stays MinValue until a successful Read or a SetFileName on an existing file.
        ''' </summary>
        Public ReadOnly Property FileLastWriteTime() As DateTime
            Get
                Return itsFileLastWriteTime
            End Get
        End Property

        Public Property AutoRead() As Boolean
            Get
                Return itsAutoReadFlag
            End Get
            Set(ByVal value As Boolean)
                ' Refresh runs only on a real change; switching to False calls
                ' RefreshIfApplicable, which then does nothing.
                If itsAutoReadFlag <> value Then
                    itsAutoReadFlag = value

                    ' Determine if a Read/Write is necessary to bring this
                    ' object up-to-date (i.e. match the text file).
                    RefreshIfApplicable()
                End If
            End Set
        End Property

        Public ReadOnly Property Reading() As Boolean
            Get
                Return itsReadingFlag
            End Get
        End Property

        Public ReadOnly Property NeedsReadWrite() As Boolean
            Get
                ' A missing file never needs a read, so any data already held is kept.
                Dim theFile As New FileInfo(itsFileName)
                Dim retval As Boolean = False

                ' If the file exists and there are data (LastWriteDate <> Default)
                If theFile.Exists Then
                    ' A read is needed when nothing is held or the file's time differs from the
                    ' one recorded at the last successful read.
                    If Not HasData OrElse theFile.LastWriteTime <> itsFileLastWriteTime Then
                        retval = True
					End If
					' Else, retval = False.
				End If

                Return retval
            End Get
        End Property

        Public Property Delimiters() As Char()
            Get
                Return itsDelimiters
            End Get
            Set(ByVal value() As Char)
                itsDelimiters = value
            End Set
        End Property

        Public Property CommentCharacter() As Char
            Get
                Return itsCommentChar
            End Get
            Set(ByVal value As Char)
                itsCommentChar = value
            End Set
        End Property

        Public ReadOnly Property Model() As APModel
            Get
                Return myModel
            End Get
        End Property

        Public Property FileType() As String
            Get
                Return myFileType
            End Get
            Set(ByVal Value As String)
                myFileType = Value
            End Set
        End Property

        Public Event BeginRead As EventHandler
        Public Event FinishRead As EventHandler
        Public Event AbortRead As EventHandler

		''' <summary>
		''' MustOverride this basic functionality will delete any held data,
		''' update the ModelData Object and relevant Debug Lists.
		''' </summary>
        Public MustOverride ReadOnly Property HasData() As Boolean
        ''' <summary>
        ''' When True, the first non-comment line goes to ReadHeaders instead of ReadLine.
        ''' </summary>
        Public MustOverride ReadOnly Property UsesHeader() As Boolean
        Public MustOverride ReadOnly Property SyncRoot() As Object

        Public MustOverride Sub Clear()

		''' <summary>
		''' MustOverride this method, will handle the rudimentary tasks related
		''' to reading a Schedule/Resource data file.  The MustOverride call
		''' as children to Read() MUST be Clear() and ReadLine(string[]).
		''' Any Name lookup is performed by subsequent Controller.
		''' </summary>
		''' <param name="fields">A set of fields read from the data file.</param>
		Protected MustOverride Sub ReadLine(ByVal rowIndex As Integer, ByVal fields() As String)

		''' <summary>
		''' Assign each of these five data variables included in the class header
		''' The respective child class is responsible for handling each of these
		''' fields appropriately.
		''' </summary>
        ' @since 1.7
        ' @version 5/6/2002
        Protected Overridable Sub ReadHeaders(ByVal fields() As String)
			' Default doesn't handle any header values.
		End Sub

		''' <summary>
		''' ReadAll performs the end-all task in a simple step for reading
		''' file.  Nothing more than this needs be done externally.
		''' </summary>
		Public Sub Read()
			Read(itsFileName)
		End Sub

		''' <summary>
		''' Read will handle the rudimentary tasks related to reading
		''' a data file.  Any Name lookup is performed by subsequent
		''' Controller.
		''' </summary>
        ''' <param name="fileName">The fileName to be read from.</param>
        Public Sub Read(ByVal fileName As String)
            ' Monitor locks are re-entrant, so Refresh calling Read on the same thread does not
            ' deadlock on SyncRoot.
            SyncLock SyncRoot
                Dim fields() As String
                Dim infile As StreamReader = Nothing
				Dim lineNumber As Integer = 0
				Dim readResults As Boolean = False
                Dim firstLine As Boolean = True
                Dim line As String

                ' There is no Catch here: errors propagate to the caller after the Finally block
                ' has raised AbortRead.
                Try
                    ' Signify the beginning of a read session.
                    itsReadingFlag = True

                    ' Open the file for reading
                    infile = New StreamReader(fileName, True)

					' Any pre-read tasks
					OnBeginRead(EventArgs.Empty)

					' Ensure empty Data Arrays Prior to new load.
					Clear()

                    ' Read in each line in the FilterFile. If comment char encountered, treat
                    ' the rest of the line as a comment.
                    Do While infile.Peek() > -1
                        line = infile.ReadLine()

                        ' Is this an apparent comment?
                        If Not line.Trim().StartsWith(itsCommentChar) Then
                            ' Parse the string and read in the field data.
                            fields = line.Split(itsDelimiters)

                            ' Only the first non-comment line can be a header; comment lines
                            ' before it do not count as the first line.
                            If firstLine AndAlso UsesHeader Then
                                ReadHeaders(fields)
                            Else
                                ' rowIndex counts data rows only. For a file with a comment, a
                                ' header and two data rows, ReadLine receives 0 and 1.
                                ReadLine(lineNumber, fields)
                                lineNumber += 1
                            End If

                            ' Cleared after the first non-comment line either way, so when
                            ' UsesHeader is False that line is passed to ReadLine as row 0.
                            firstLine = False
                        End If
					Loop

					' Only update the time and file if we successfully read the file.
					itsFileLastWriteTime = File.GetLastWriteTime(fileName)
					' Name and time are stored only on success. A failure after Clear() leaves the
					' old name and time in place but the data emptied.
					itsFileName = fileName
					readResults = True

                Finally
                    ' Exactly one of FinishRead or AbortRead is raised per call. AbortRead is
                    ' raised even when opening the file fails, which happens before BeginRead.
                    If Not IsNothing(infile) Then infile.Close()
                    If readResults = True Then
                        OnFinishRead(EventArgs.Empty)
                    Else
                        OnAbortRead(EventArgs.Empty)
                    End If
                    ' Signify the end of a read session.
                    itsReadingFlag = False
                End Try
            End SyncLock
        End Sub

		''' <summary>
		''' Determine whether you need to Read again OR if a second method
		''' is necessary for further support.
		''' </summary>
		Public Sub Refresh()
			Dim e As Exception
            SyncLock SyncRoot
                Try
                    ' Any exception from the read is discarded, so callers learn of a failed
                    ' refresh only through AbortRead.
                    If NeedsReadWrite Then Read()
                Catch e
                End Try
            End SyncLock
        End Sub

		''' <summary>
		''' (Helper Function) Refresh from the text file if the member data (itsAutoReadFlag)
		''' is TRUE.
		''' </summary>
        Protected Sub RefreshIfApplicable()
            SyncLock SyncRoot
                ' Skipped during a read, so a handler on the reading thread that sets FileName or
                ' AutoRead cannot start a nested read.
                If Not itsReadingFlag AndAlso itsAutoReadFlag Then Refresh()
            End SyncLock
        End Sub

        ''' <summary>
        ''' Records the file's current time without reading or raising events, so NeedsReadWrite
        ''' sees no change for this file while data is held.
        ''' </summary>
        Protected Sub SetFileName(ByVal fileName As String)
            Dim lastWroteTime As Date = DateTime.MinValue
            If File.Exists(fileName) Then lastWroteTime = File.GetLastWriteTime(fileName)

            itsFileLastWriteTime = lastWroteTime
            itsFileName = fileName
        End Sub

        Public Overrides Function ToString() As String
            Return itsFileName
        End Function

        Protected Overridable Sub OnBeginRead(ByVal e As EventArgs)
            RaiseEvent BeginRead(Me, e)
        End Sub

        Protected Overridable Sub OnFinishRead(ByVal e As EventArgs)
            RaiseEvent FinishRead(Me, e)
        End Sub

        Protected Overridable Sub OnAbortRead(ByVal e As EventArgs)
            RaiseEvent AbortRead(Me, e)
        End Sub

        ''' <summary>
        ''' The name of the data file with which this object interacts.
        ''' </summary>
        Protected itsFileName As String

		''' <summary>
		''' The last date that this file was read (last touched).
		'''
		''' Initial value is set at Date.MinValue
		''' </summary>
		Protected itsFileLastWriteTime As DateTime = DateTime.MinValue
		''' <summary>
		''' The auto read flag.
		'''
		''' Initial value is set at FALSE; as per the Add-In.
		''' </summary>
		Private itsAutoReadFlag As Boolean = False
		''' <summary>
		''' Whether the data file represented by this object is in
		''' the process of being read (AutoRead cannot take place
		''' with manual reading).
		'''
		''' Initial value is set at FALSE.
		''' </summary>
		Private itsReadingFlag As Boolean = False

		''' <summary>
		''' The value represents any characters that would split the given data
		''' line (text file line).
		''' </summary>
		''' <remarks>See <see cref="System.String.Split"/>.</remarks>
        Protected itsDelimiters() As Char

		''' <summary>
		''' Any line that begins with this character is considered a comment and
		''' is ignored by the Xml Debug Data.
		''' </summary>
        Protected itsCommentChar As Char

        Private myModel As APModel
        Protected myFileType As String = String.Empty
    End Class
End Namespace
