' Describes one remote process server by host name and port, and checks that it is reachable.
' pingProcessServer runs connect, getVersion and disconnect in that order. It can also report
' progress through a label and message boxes. connect resolves the host, opens a TCP socket with a
' receive timeout, and stores separate reader and writer streams in fields that getVersion uses.
' Messages in both directions are framed as a size integer, a checksum integer, then the text.
' Servers compare and match case-insensitively on their "name-port" string.
Imports Dalrinor.Utilities.FileSystem
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class APServer : Implements IComparable

    Private itsName As String
    Private itsPort As Integer
    Private itsVersion As String
    Private myIPAddress As IPAddress
    Private myEndPoint As Net.IPEndPoint
    Private mySocket As Net.Sockets.Socket
    Private servDataIn As APBinaryReader
    Private servDataOut As APBinaryWriter

    Public Property version() As String
        Get
            Return itsVersion
        End Get
        Set(ByVal value As String)
            itsVersion = value
        End Set
    End Property

    Public ReadOnly Property name() As String
        Get
            Return itsName
        End Get
    End Property

    Public ReadOnly Property port() As Integer
        Get
            Return itsPort
        End Get
    End Property

    Public Sub New(ByVal theName As String, ByVal thePort As Integer)
        itsName = theName
        itsPort = thePort
        itsVersion = ""
    End Sub

    Public Function nameAndPort() As String
        Return itsName & "-" & itsPort.ToString
    End Function

    ''' <summary>
    ''' Any object that is not an APServer compares as equal.
    ''' </summary>
    Public Overridable Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If TypeOf obj Is APServer Then
            Return Me.nameAndPort.ToUpper.CompareTo(CType(obj, APServer).nameAndPort.ToUpper)
        End If
        Return 0
    End Function

    Public Function pingProcessServer(Optional ByRef lblStatus As Label = Nothing) As Boolean
        Dim showMessages As Boolean
        Dim success As Boolean = True
        showMessages = Not IsNothing(lblStatus)
        ' The longer timeout applies only when a label is given, meaning an interactive check.
        ' Silent checks wait 5 seconds.
        Dim timeOut As Integer = 15 ' give it lots of time to respond when verifying server
        If Not showMessages Then timeOut = 5
        Try
            If showMessages Then lblStatus.Text = "Connecting to Server..."
            ' DoEvents lets the label repaint, because this work blocks the UI thread.
            Application.DoEvents()
            If Not connect(timeOut) Then
                If showMessages Then lblStatus.Text = "Connection Failed."
                Application.DoEvents()
                If showMessages Then MsgBox("Unable to connect to server """ + Me.nameAndPort + """", MsgBoxStyle.Critical, "Can't Add Server")
                success = False
                ' Exit Try skips the version query and the disconnect below. connect has already
                ' cleaned up after its own failure.
                Exit Try
            End If
            If showMessages Then lblStatus.Text = "Getting Version from server..."
            Application.DoEvents()
            ' getVersion returns "" on any failure. On success it returns the text of True and
            ' stores the version as a side effect.
            If getVersion = "" Then
                If showMessages Then MsgBox("Unable to get ZalvaNexAP version from server """ + Me.nameAndPort + """", MsgBoxStyle.Critical, "Can't Add Server")
                success = False
            End If
            If showMessages Then lblStatus.Text = "Disconnecting from Server..."
            Application.DoEvents()
            disconnect()
            If showMessages Then lblStatus.Text = ""
            Application.DoEvents()
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    Private Function connect(ByVal timeOutSeconds As Integer) As Boolean
        Try
            ' The first DNS address is used. An empty list throws, which is caught below and
            ' returns False.
            myIPAddress = Net.Dns.GetHostEntry(name).AddressList(0)
            myEndPoint = New Net.IPEndPoint(myIPAddress, Convert.ToInt32(port))
            ' Establish a socket to talk to the APServer
            mySocket = New Net.Sockets.Socket(myEndPoint.AddressFamily, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
            ' Add a timeout so we don't lock up on failed connection
            mySocket.SetSocketOption(Net.Sockets.SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, timeOutSeconds * 1000)
            ' Try connecting to process server
            mySocket.Connect(myEndPoint)
            ' Setup the communication streams
            servDataIn = New APBinaryReader(New NetworkStream(mySocket))
            ' Two NetworkStream objects share the one socket, one for each direction.
            servDataOut = New APBinaryWriter(New NetworkStream(mySocket))
        Catch ex As Exception
            Try
                disconnect()
            Catch ex2 As Exception
                ' Ignore any disconnection errors at this point
            End Try
            Return False
        End Try
        Return True
    End Function

    Private Function getVersion() As String
        Try
            Dim computedChecksum As Integer
            ' The trailing Chr(0) is part of the counted size. The command is 16 characters, so
            ' the size is 16 and the checksum, Not 16, is -17.
            Dim cmd As String = "CMD_Q apversion" & Chr(0)

            Dim cmdSize As Integer = cmd.Length
            computedChecksum = Not cmdSize
            servDataOut.WriteInt(cmdSize)
            servDataOut.WriteInt(computedChecksum)
            servDataOut.WriteString(cmd)
            servDataOut.Flush()
        Catch
            Return ""
        End Try

        Try
            Dim dataSize As Integer
            Dim buffer() As Byte = Nothing
            Dim checksum As Integer
            Dim reply As String

            ' The reply header mirrors the request: a size, a checksum, then the UTF-8 body of
            ' that size.
            dataSize = servDataIn.ReadInt
            checksum = servDataIn.ReadInt
            reply = servDataIn.ReadUTF8(buffer, dataSize)
            ' A reply that starts with CMD_A is accepted, and the trimmed remainder becomes the
            ' version.
            If reply.Length > 5 AndAlso reply.Substring(0, 5) = "CMD_A" Then
                version = reply.Substring(5).Trim
                Return CStr(True)
            End If
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The inner Try covers the case where connect failed before the socket existed. Close on
    ''' Nothing then throws, and that error is swallowed.
    ''' </summary>
    Private Sub disconnect()
        Try
            servDataIn = Nothing
            servDataOut = Nothing
            Try
                mySocket.Close()
            Catch ex As Exception
                ' Ignore any close errors at this point
            End Try
            mySocket = Nothing
            myEndPoint = Nothing
            myIPAddress = Nothing
        Catch ex As Exception
            ' Ignore any disconnection errors at this point
        End Try
    End Sub

    ''' <summary>
    ''' Finds a server by a linear, case-insensitive match on the name-port string, and returns
    ''' Nothing if none matches.
    ''' </summary>
    Public Shared Function getServer(ByVal theServerAndPort As String, ByRef theServerList As ArrayList) As APServer
        Dim server As APServer = Nothing
        For Each server In theServerList
            If server.nameAndPort.ToUpper = theServerAndPort.ToUpper Then
                Return server
            End If
        Next
        Return Nothing
    End Function
End Class
