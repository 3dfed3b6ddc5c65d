Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' An AutoStat binary file reader.  We choose to use our own class for this because of the way that encodings are handled in the .NET framework.  If we use the System.Xml.XmlReader and it is a UTF8 encoded file, the XmlReader treats ALL characters of ascii value 127 and higher as control characters
''' Therefore, we have replaced it with a BinaryReader and keep track of the expected amount of characters to read.  Then we use EncodingClass.GetString(bytesread) to get the strings into the proper format
'''  The same problem applies to writing the XML file, hence the use of the System.Xml.XmlTextWriter, which keeps the resulting file as a UTF8 encoded file
''' </summary>
Public Class ASBinaryReader
    Dim m_Reader As System.IO.BinaryReader = Nothing

    Public Sub New(ByVal imput As System.IO.Stream)
        MyBase.new()

        m_Reader = New System.IO.BinaryReader(imput)
    End Sub

    Public Function Read() As Integer
        Return m_Reader.Read
    End Function

    Public Function ReadUTF8(ByRef theBuffer() As Byte, ByVal theCount As Integer) As String
        Static s_UTF8 As New UTF8Encoding(False)

        ' theBuffer is replaced by the bytes actually read, which at the end of the stream can be
        ' fewer than theCount.
        theBuffer = m_Reader.ReadBytes(theCount)
        ReadUTF8 = s_UTF8.GetString(theBuffer)
    End Function

    Public Function ReadString() As String
        Return m_Reader.ReadString
    End Function

    ''' <summary>
    ''' Returns how many bytes came, which near the end of the stream can be fewer than theCount.
    ''' At the end of the stream it throws an IOException, so a reader's retry count runs out
    ''' instead of looping.
    ''' </summary>
    Public Function ReadBytes(ByRef theBuffer() As Byte, ByVal theCount As Integer) As Integer
        theBuffer = m_Reader.ReadBytes(theCount)
        If theBuffer.Length = 0 AndAlso theCount > 0 Then Throw New System.IO.EndOfStreamException()

        Return theBuffer.Length
    End Function


    Public Function ReadByte() As Byte
        Return m_Reader.ReadByte
    End Function

    Public Function ReadInt() As Integer
        ' Stored big-endian and swapped to host order. For example, the bytes 00 00 01 00 read as
        ' 256.
        Return System.Net.IPAddress.NetworkToHostOrder(m_Reader.ReadInt32)
    End Function

    Public Function ReadLong() As Long
        Return System.Net.IPAddress.NetworkToHostOrder(m_Reader.ReadInt64)
    End Function

    Public Function ReadASIString() As String
        ' The big-endian length prefix counts UTF-8 bytes, not characters.
        Dim len As Integer = ReadInt()
        Dim bytes(len) As Byte
        Return ReadUTF8(bytes, len)
    End Function

    Public Function ReadASIDouble() As Double
        ' Two big-endian integers: a mantissa scaled by 2^-31 and a power-of-two exponent. A zero
        ' mantissa gives 0 whatever the exponent. For example, 2^30 and 3 give 0.5 × 8 = 4.
        Dim first As Double = ReadInt()
        Dim exponent As Double = ReadInt()
        If first = 0 Then Return 0
        Return (first / (2 ^ 31)) * 2 ^ exponent
    End Function

    Public Sub Close()
        m_Reader.Close()
    End Sub
End Class
