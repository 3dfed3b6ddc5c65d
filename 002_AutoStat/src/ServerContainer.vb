' Keeps one shared registry of run servers: a single local server held apart from a list of remote
' servers. The registry is loaded from and saved to an XML model document, rebuilt from
' DataGridView rows, and flattened into a legacy machine list with one entry per run. The nested
' validator opens a TCP connection to a process server, sends a framed version query, reads the
' reply and closes the connection. The grid builders rebuild the legacy list and raise the
' setup-changed event. XML loading and the reset on model close rebuild the list without raising
' it.
Imports System.Windows.Forms
Imports System.Xml


''' <summary>
''' Every member is Shared and the constructor is private, so the class acts as one global container
''' that is never instantiated.
''' </summary>
Public NotInheritable Class ServerContainer

    ''' <summary>
    ''' Each instance checks one host and port, and one ping holds one connection from Connect
    ''' through GetVersion to Disconnect.
    ''' </summary>
    Public Class APServerValidator

        Private itsName As String
        Private itsPort As Integer
        Private itsVersion As String

        Private myIPAddress As System.Net.IPAddress
        Private myEndPoint As System.Net.IPEndPoint
        Private mySocket As System.Net.Sockets.Socket

        Private servDataIn As ASBinaryReader
        Private servDataOut As ASBinaryWriter

        Public Property Version() As String
            Get
                Return itsVersion
            End Get
            Set(ByVal value As String)
                ' Trailing Chr(0) padding from the wire is stripped, keeping at least one
                ' character. For example "5.2" followed by two nulls becomes "5.2", and a value
                ' made only of nulls keeps one null.
                itsVersion = value
                Dim charArray() As Char = itsVersion.ToCharArray()
                Do While (itsVersion.Length > 1) AndAlso (charArray(itsVersion.Length - 1) = Chr(0))
                    itsVersion = itsVersion.Substring(0, itsVersion.Length - 1)
                    charArray = itsVersion.ToCharArray()
                Loop
            End Set
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return itsName
            End Get
        End Property

        Public ReadOnly Property Port() As Integer
            Get
                Return itsPort
            End Get
        End Property

        Public Sub New(ByVal n As String, ByVal p As Integer)
            itsName = n
            itsPort = p
            itsVersion = String.Empty
        End Sub

        Public Function NameAndPort() As String
            Return itsName & "-" & itsPort.ToString
        End Function

        ''' <summary>
        ''' A label selects interactive mode, with a 15 s receive timeout, status text and message
        ''' boxes; without one it runs silently with 5 s. DoEvents lets the label repaint during the
        ''' blocking calls.
        ''' </summary>
        Public Function PingProcessServer(Optional ByRef lblStatus As Label = Nothing) As Boolean
            PingProcessServer = True
            Dim bHasLabel As Boolean = (Not IsNothing(lblStatus))

            ' This value becomes the socket receive timeout in Connect; it does not bound the
            ' connect call itself.
            Dim timeout As Integer = 15
            If Not bHasLabel Then timeout = 5
            Try
                If bHasLabel Then lblStatus.Text = "Connecting to Server..."
                System.Windows.Forms.Application.DoEvents()

                If Not Connect(timeout) Then
                    If bHasLabel Then lblStatus.Text = "Connection Failed."
                    System.Windows.Forms.Application.DoEvents()
                    If bHasLabel Then
                        ASEnvironment.Msg("Unable to connect to server """ & NameAndPort() & """", MsgBoxStyle.Critical, "Can't Add Server")
                    End If
                    Return False
                End If

                If bHasLabel Then lblStatus.Text = "Getting Version from server..."
                System.Windows.Forms.Application.DoEvents()
                ' A missing version makes the result False, but execution continues so the
                ' connection is still closed.
                If GetVersion() = "" Then
                    If bHasLabel Then ASEnvironment.Msg("Unable to get ZalvaNexAP version from server """ & NameAndPort() & """", MsgBoxStyle.Critical, "Can't Add Server")
                    PingProcessServer = False
                End If


                If bHasLabel Then lblStatus.Text = "Disconnecting from Server..."
                System.Windows.Forms.Application.DoEvents()
                Disconnect()
                If bHasLabel Then lblStatus.Text = ""
                System.Windows.Forms.Application.DoEvents()
            Catch e As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Resolves the host name and uses only its first address. Reader and writer each wrap
        ''' their own NetworkStream over the same socket. Any failure tears down partial state and
        ''' returns False.
        ''' </summary>
        Private Function Connect(ByVal timeOutSeconds As Integer) As Boolean
            Try
                ' Get DNS host information.
                myIPAddress = Net.Dns.GetHostEntry(Name).AddressList(0)
                ' Create an Endpoint
                myEndPoint = New System.Net.IPEndPoint(myIPAddress, Convert.ToInt32(Port))
                mySocket = New System.Net.Sockets.Socket(myEndPoint.AddressFamily, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
                mySocket.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, Net.Sockets.SocketOptionName.ReceiveTimeout, timeOutSeconds * 1000)
                mySocket.Connect(myEndPoint)

                servDataIn = New ASBinaryReader(New System.Net.Sockets.NetworkStream(mySocket))
                servDataOut = New ASBinaryWriter(New System.Net.Sockets.NetworkStream(mySocket))
            Catch ex As Exception
                Try
                    Disconnect()
                Catch ex2 As Exception

                End Try

                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Each frame is the length, then its bitwise complement as a check, then the text. Here
        ''' the command is 16 characters with the trailing null, so 16 and Not 16 = -17 are sent
        ''' first.
        ''' </summary>
        Private Function GetVersion() As String
            Try
                Dim action As String = "CMD_Q apversion" & Chr(0)
                Dim sLen As Integer = action.Length
                Dim lenCheck As Integer = Not sLen

                servDataOut.WriteInt(sLen)
                servDataOut.WriteInt(lenCheck)
                servDataOut.WriteString(action)
                servDataOut.Flush()
            Catch ex As Exception
                Return String.Empty
            End Try

            Try
                ' The reply uses the same header, and its length sizes the byte buffer handed to
                ' ReadUTF8.
                Dim aLen As Integer = servDataIn.ReadInt()
                Dim aLenCheck As Integer = servDataIn.ReadInt()
                Dim b(aLen - 1) As Byte
                Dim answer As String = servDataIn.ReadUTF8(b, aLen)

                ' A valid reply is longer than five characters and starts with CMD_A. For example
                ' "CMD_A 5.2" followed by a null trims to "5.2" plus the null, which the Version
                ' setter then strips to "5.2".
                If (answer.Length > 5) AndAlso (answer.Substring(0, 5) = "CMD_A") Then
                    Version = answer.Substring(5).Trim
                    Return Version
                End If
            Catch ex As Exception

            End Try

            Return String.Empty
        End Function

        ''' <summary>
        ''' Also runs after a failed Connect, when the socket may not exist yet; the inner Try
        ''' absorbs the failing Close.
        ''' </summary>
        Private Sub Disconnect()
            Try
                servDataIn = Nothing
                servDataOut = Nothing
                Try : mySocket.Close() : Catch ex As Exception : End Try
                mySocket = Nothing
                myEndPoint = Nothing
                myIPAddress = Nothing
            Catch ex As Exception

            End Try
        End Sub

    End Class

#Region "Members"

    ''' <summary>
    ''' Holds remote servers only; the local server never enters this list.
    ''' </summary>
    Private Shared m_AllRemoteServers As New System.Collections.Generic.List(Of RunServer)
    ''' <summary>
    ''' Uses the same default that ResetContainer restores.
    ''' </summary>
    Private Shared m_LocalServer As RunServer = New RunServer(True, 1)
    ''' <summary>
    ''' A cache derived from the servers; it is valid only after GenerateLegacyMachineList has run.
    ''' </summary>
    Private Shared m_LegacyMachineList As New System.Collections.Generic.List(Of String)
#End Region

#Region "Constructors"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Closing a model clears all server state, so the next model starts with the default local
    ''' server.
    ''' </summary>
    Shared Sub New()
        AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
    End Sub

#End Region

#Region "Public Events"

    Public Delegate Sub OnParallelExecutionSetupChangedDelegate()
    Public Shared Event OnParallelExecutionSetupChanged As OnParallelExecutionSetupChangedDelegate

#End Region

#Region "Public Shared Methods"

    ''' <summary>
    ''' Looks for a child element named after this type's full name. With none, state is left as it
    ''' is and True is returned; more than one is treated as a format error. Loaded servers are
    ''' added on top of the current list, which is not cleared here, and any error is shown and
    ''' yields False.
    ''' </summary>
    Public Shared Function ReadXML(ByVal InFile As XmlDocument) As Boolean
        Try
            Dim serverContainerNodeList As XmlNodeList = InFile.DocumentElement.SelectNodes(GetType(ServerContainer).ToString)
            If serverContainerNodeList.Count = 1 Then
                Dim serverContainerNode As XmlNode = serverContainerNodeList.Item(0)
                For Each node As XmlNode In serverContainerNode.SelectNodes(GetType(RunServer).ToString)
                    Dim rs As RunServer = New RunServer()
                    ' Pings each remote server in ZalvaNexAP models, so loading can wait on
                    ' the network. A duplicate name is dropped silently.
                    If rs.ReadXML(node) Then Add(rs, True)
                Next

                ' Rebuilt after loading because Add does not touch the legacy list.
                GenerateLegacyMachineList()
            ElseIf serverContainerNodeList.Count > 1 Then
                Throw New NotSupportedException(ASConst.Messages.INVALID_FORMAT(System.IO.Path.GetFileName(InFile.BaseURI)))
            End If
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes the local server first, then the remotes. ReadXML sends the entry named "Local" back
    ''' to m_LocalServer through Add.
    ''' </summary>
    Public Shared Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        OutFile.WriteStartElement(GetType(ServerContainer).ToString)

        m_LocalServer.WriteXML(OutFile)
        For Each rs As RunServer In m_AllRemoteServers
            rs.WriteXML(OutFile)
        Next

        OutFile.WriteEndElement()
        Return True
    End Function

#End Region

#Region "Public Shared Properties"

    ''' <summary>
    ''' Callers get a read-only wrapper, so they cannot add to the list directly.
    ''' </summary>
    Public Shared ReadOnly Property AllRunServers() As System.Collections.Generic.IList(Of RunServer)
        Get
            Return m_AllRemoteServers.AsReadOnly()
        End Get
    End Property

    Public Shared ReadOnly Property LocalServer() As RunServer
        Get
            Return m_LocalServer
        End Get
    End Property

    ''' <summary>
    ''' Returns a copy, so callers cannot change the cache.
    ''' </summary>
    Public Shared ReadOnly Property LegacyMachineList() As String()
        Get
            Return m_LegacyMachineList.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Counts remote servers only; a server that is enabled but has zero runs is not counted.
    ''' </summary>
    Public Shared ReadOnly Property EnabledRemoteServerCount() As Integer
        Get
            Dim count As Integer = 0
            For Each rs As RunServer In AllRunServers
                If rs.Enabled AndAlso rs.NumRuns > 0 Then
                    count += 1
                End If
            Next

            Return count
        End Get
    End Property

#End Region

#Region "Private Shared Methods"

    ''' <summary>
    ''' The name "Local" replaces the local server and clears its version and port. The other name
    ''' is renamed to "Local" first. Any other name is appended only if Get finds no server with
    ''' that name, and True is returned even when a duplicate is dropped.
    ''' </summary>
    Private Shared Function Add(ByVal theServer As RunServer, ByVal PingServer As Boolean) As Boolean
        If theServer.Name = "Local" Then
            theServer.Version = String.Empty
            theServer.Port = 0
            m_LocalServer = theServer
            Return True
        End If

        'This is legacy code from AS 4.0
        'Used to be that the local server could changed to another machine
        'This code is not longer hit but remains for backward compatibility
        If theServer.Name = "AutoStatLocalRunServer" Then
            theServer.Name = "Local"
            theServer.Version = String.Empty
            theServer.Port = 0
            m_LocalServer = theServer
            Return True
        End If

        If IsNothing([Get](theServer.Name)) Then
            m_AllRemoteServers.Add(theServer)
            ' The server is already in the list before the ping, so an unreachable ZalvaNexAP
            ' server is still kept, with whatever version the validator ended up with.
            If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                If PingServer Then
                    Dim pingResults As APServerValidator = New APServerValidator(theServer.Name, theServer.Port)
                    pingResults.PingProcessServer()
                    theServer.Version = pingResults.Version
                End If
            End If
        End If
        Return True
    End Function
#End Region

#Region "Public Shared Methods"

    ''' <summary>
    ''' "Local" goes straight to the local server; otherwise the search is linear and returns the
    ''' first name match, or Nothing.
    ''' </summary>
    Public Shared Function [Get](ByVal theServerName As String) As RunServer
        If theServerName = "Local" Then
            Return m_LocalServer
        End If

        For Each servr As RunServer In m_AllRemoteServers
            If servr.Name = theServerName Then
                Return servr
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Rows are read as column 0 "Yes" for enabled, then name, then two integer columns. A
    ''' non-numeric cell makes CInt throw after the list has already been cleared.
    ''' </summary>
    Public Shared Sub CreateAMServerList(ByVal theDGV As DataGridView, ByVal theUseLocalFlag As Boolean, ByVal theNumLocalRuns As Integer)
        m_LocalServer = New RunServer(theUseLocalFlag, theNumLocalRuns)

        m_AllRemoteServers.Clear()
        Dim index As Integer = 0
        For Each row As DataGridViewRow In theDGV.Rows
            index += 1
            Dim b As Boolean = (row.Cells(0).Value.ToString() = "Yes")
            Dim s As String = row.Cells(1).Value.ToString()
            Dim r As Integer = CInt(row.Cells(2).Value.ToString())
            Dim c As Integer = CInt(row.Cells(3).Value.ToString())

            m_AllRemoteServers.Add(New RunServer(b, s, r, c, ""))
        Next

        GenerateLegacyMachineList()
        RaiseEvent OnParallelExecutionSetupChanged()
    End Sub

    ''' <summary>
    ''' The first row always becomes the local server, built from its enabled flag and port column;
    ''' the other rows are remotes. Here port comes before name, unlike the AM grid.
    ''' </summary>
    Public Shared Sub CreateAPServerList(ByVal theDGV As DataGridView)
        Dim enable As Boolean = False
        Dim name As String = String.Empty
        Dim port As Integer = 0
        Dim numRuns As Integer = 0
        Dim version As String = String.Empty

        m_AllRemoteServers.Clear()

        Dim firstTime As Boolean = True

        For Each row As DataGridViewRow In theDGV.Rows
            enable = (row.Cells(0).Value.ToString() = "Yes")
            port = CInt(row.Cells(1).Value.ToString())
            name = row.Cells(2).Value.ToString()
            numRuns = CInt(row.Cells(3).Value.ToString())
            version = row.Cells(4).Value.ToString()
            If firstTime Then
                firstTime = False
                m_LocalServer = New RunServer(enable, port)
            Else
                m_AllRemoteServers.Add(New RunServer(enable, name, port, numRuns, version))
            End If
        Next
        GenerateLegacyMachineList()
        RaiseEvent OnParallelExecutionSetupChanged()
    End Sub
#End Region

#Region "Private Shared Procedures"
    ''' <summary>
    ''' Runs on model close. It raises no setup-changed event.
    ''' </summary>
    Private Shared Sub ResetContainer()
        m_AllRemoteServers.Clear()
        m_LocalServer = New RunServer(True, 1)
        GenerateLegacyMachineList()
    End Sub

    ''' <summary>
    ''' Adds each enabled server's name once per run, local first. For example, local enabled with 2
    ''' runs, remote A enabled with 1 and remote B disabled gives two local entries followed by A. A
    ''' run count of zero or less adds nothing.
    ''' </summary>
    Private Shared Sub GenerateLegacyMachineList()
        m_LegacyMachineList.Clear()

        If LocalServer.Enabled Then
            For i As Integer = 1 To LocalServer.NumRuns
                m_LegacyMachineList.Add(LocalServer.Name)
            Next
        End If

        For Each rs As RunServer In AllRunServers
            If rs.Enabled Then
                For i As Integer = 1 To rs.NumRuns
                    m_LegacyMachineList.Add(rs.Name)
                Next
            End If
        Next
    End Sub

#End Region

End Class
