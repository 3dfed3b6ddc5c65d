' Wraps a BinaryReader over a stream and decodes a big-endian wire format: 32-bit integers in
' network byte order, strings sent as a length followed by that many UTF-8 bytes, and doubles sent
' as a mantissa integer followed by an exponent integer. Each string and byte read goes through
' ReadCounted, which collects the requested count across partial reads.
Imports System.IO
Imports System.Text

Public Class APBinaryReader
    Private reader As BinaryReader
    Private UTF8 As New UTF8Encoding(False)
    Public Sub New(ByVal input As Stream)
        reader = New BinaryReader(input)
    End Sub

    Public Function [Read]() As Integer
        Return reader.Read()
    End Function

    Public Function ReadUTF8(ByRef buffer() As Byte, ByVal count As Integer) As String
        buffer = ReadCounted(count)
        Return UTF8.GetString(buffer)
    End Function

    Public Function ReadBytes(ByRef buffer() As Byte, ByVal count As Integer) As Integer
        buffer = ReadCounted(count)
        Return count
    End Function

    ''' <summary>
    ''' Loops because one stream Read may return fewer bytes than asked. It stops early at end of
    ''' stream, so the array can be shorter than count. A count of 0 gives an empty array.
    ''' </summary>
    Private Function ReadCounted(ByVal count As Integer) As Byte()
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")
        Dim chunk(Math.Min(count, 4096) - 1) As Byte
        Using data As New MemoryStream()
            Dim remaining As Integer = count
            While remaining > 0
                Dim n As Integer = reader.Read(chunk, 0, Math.Min(remaining, chunk.Length))
                If n = 0 Then Exit While
                data.Write(chunk, 0, n)
                remaining -= n
            End While
            Return data.ToArray()
        End Using
    End Function

    Public Function ReadByte() As Byte
        Return reader.ReadByte()
    End Function

    Public Function ReadInt() As Integer
        ' The stream carries big-endian integers, so the bytes are reversed on a little-endian
        ' host.
        Return Net.IPAddress.NetworkToHostOrder(reader.ReadInt32)
    End Function

    Public Function readASIString() As String
        Dim encodedLength As Integer
        Dim encodedString() As Byte = Nothing
        encodedLength = readInt()
        Return ReadUTF8(encodedString, encodedLength)
    End Function

    Public Function readASIDouble() As Double
        Dim value As Double
        Dim exponent As Double
        value = readInt() ' match java's implicite cast
        exponent = readInt() ' For exponent match java's int cast
        If value = 0 Then Return 0
        ' The mantissa is read as a fraction of 2^31 and scaled by 2^exponent. For example,
        ' mantissa 2^30 with exponent 1 gives 2^30 / 2^31 * 2 = 1.0.
        Return value / 2 ^ 31 * 2 ^ exponent
    End Function
End Class
