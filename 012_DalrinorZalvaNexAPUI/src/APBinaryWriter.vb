' Writes to a stream in the format APBinaryReader decodes, with integers in network byte order.
' Everything goes through a BinaryWriter, which buffers until Flush is called.
Imports System.IO

Public Class APBinaryWriter
    Private writer As BinaryWriter

    Public Sub New(ByVal output As Stream)
        writer = New BinaryWriter(output)
    End Sub

    Public Sub WriteInt(ByVal value As Integer)
        writer.Write(Net.IPAddress.HostToNetworkOrder(value))
    End Sub

    ''' <summary>
    ''' Characters are encoded with BinaryWriter's default UTF-8 encoding and no length prefix, so
    ''' callers send any length first themselves.
    ''' </summary>
    Public Sub WriteString(ByVal data As String)
        writer.Write(data.ToCharArray)
    End Sub

    Public Sub WriteBytes(ByVal data() As Byte)
        writer.Write(data)
    End Sub

    Public Sub WriteChars(ByVal data() As Char)
        writer.Write(data)
    End Sub

    Public Sub WriteByte(ByVal data As Byte)
        writer.Write(data)
    End Sub

    Public Sub Flush()
        writer.Flush()
    End Sub
End Class
