Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' The data stream of one client connection. Numbers travel big-endian. Strings come from the
''' clients as a two-byte big-endian byte count and the UTF-8 bytes; the clients read them back
''' as one dropped byte and a length-prefixed string. A request header is a character count, its complement,
''' and that many characters ending in a null.
''' </summary>
Public Class ProcServBinaryIO
    Private Shared ReadOnly s_UTF8 As New UTF8Encoding(False)
    Private m_Reader As BinaryReader
    Private m_Writer As BinaryWriter

    Public Sub New(ByVal theStream As Stream)
        m_Reader = New BinaryReader(theStream, s_UTF8)
        m_Writer = New BinaryWriter(theStream, s_UTF8)
    End Sub

    Public Function ReadUTF8() As String
        Dim theLength As Integer = (CInt(m_Reader.ReadByte()) << 8) Or m_Reader.ReadByte()
        Return s_UTF8.GetString(ReadExactly(theLength))
    End Function

    ''' <summary>
    ''' A zero byte, then the byte count as the clients' ReadString takes it (seven bits a byte,
    ''' so up to 127 bytes this is the same two-byte count that the clients send).
    ''' </summary>
    Public Sub WriteUTF8(ByVal theData As String)
        m_Writer.Write(CByte(0))
        m_Writer.Write(theData)
    End Sub

    Public Function ReadInt() As Integer
        Return IPAddress.NetworkToHostOrder(m_Reader.ReadInt32())
    End Function

    Public Sub WriteInt(ByVal theValue As Integer)
        m_Writer.Write(IPAddress.HostToNetworkOrder(theValue))
    End Sub

    Public Function ReadLong() As Long
        Return IPAddress.NetworkToHostOrder(m_Reader.ReadInt64())
    End Function

    Public Sub WriteLong(ByVal theValue As Long)
        m_Writer.Write(IPAddress.HostToNetworkOrder(theValue))
    End Sub

    ''' <summary>
    ''' Reads up to theCount bytes into theBuffer and returns how many came; the end of the
    ''' stream is an IOException, so a reader's retry count runs out instead of looping.
    ''' </summary>
    Public Function ReadBytes(ByVal theBuffer() As Byte, ByVal theCount As Integer) As Integer
        Dim theRead As Integer = m_Reader.Read(theBuffer, 0, theCount)
        If theRead = 0 AndAlso theCount > 0 Then Throw New EndOfStreamException()
        Return theRead
    End Function

    Public Sub Write(ByVal theData() As Byte, ByVal theIndex As Integer, ByVal theCount As Integer)
        m_Writer.Write(theData, theIndex, theCount)
    End Sub

    Public Sub WriteByte(ByVal theValue As Byte)
        m_Writer.Write(theValue)
    End Sub

    ''' <summary>
    ''' A request header; the trailing null is dropped.
    ''' </summary>
    Public Function ReadHeader() As String
        Dim theLength As Integer = ReadInt()
        ' The complement is read past, as the clients read it.
        ReadInt()
        Dim theChars() As Char = m_Reader.ReadChars(theLength)
        If theChars.Length < theLength Then Throw New EndOfStreamException()
        Return New String(theChars).TrimEnd(ChrW(0))
    End Function

    ''' <summary>
    ''' A reply framed as a header: length, complement, text.
    ''' </summary>
    Public Sub WriteHeader(ByVal theData As String)
        Dim theBytes() As Byte = s_UTF8.GetBytes(theData)
        WriteInt(theBytes.Length)
        WriteInt(Not theBytes.Length)
        m_Writer.Write(theBytes)
    End Sub

    Public Sub Flush()
        m_Writer.Flush()
    End Sub

    Private Function ReadExactly(ByVal theCount As Integer) As Byte()
        Dim theBytes() As Byte = m_Reader.ReadBytes(theCount)
        If theBytes.Length < theCount Then Throw New EndOfStreamException()
        Return theBytes
    End Function
End Class
