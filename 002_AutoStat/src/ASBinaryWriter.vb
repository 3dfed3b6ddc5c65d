Imports System.IO
Imports System.Net

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
''' <summary>
''' Ecrit des nombres entiers et longs, et des String dans un binaire au format UT8-28
''' </summary>
Public Class ASBinaryWriter

    Private m_Writer As BinaryWriter = Nothing

    Sub New(ByVal theOutput As Stream)
        MyBase.New()
        m_Writer = New BinaryWriter(theOutput)
    End Sub

    Sub WriteInt(ByVal theValue As Integer)
        ' Big-endian: 1 is written as 00 00 00 01.
        m_Writer.Write(IPAddress.HostToNetworkOrder(theValue))
    End Sub
    Sub WriteLong(ByVal theValue As Long)
        m_Writer.Write(IPAddress.HostToNetworkOrder(theValue))
    End Sub

    Sub WriteString(ByVal theData As String)
        ' No length prefix is written, so the reader must know where the text ends.
        m_Writer.Write(theData.ToCharArray())
    End Sub

    Sub WriteUTF8(ByVal theData As String)

        Static thestream8 As New Text.UTF8Encoding(False)

        Dim aSize As Integer = thestream8.GetByteCount(theData)
        ' The upper bound is aSize + 1, so the array holds two prefix bytes plus the text.
        Dim aValue() As Byte = New Byte(aSize + 1) {}
        aValue(0) = CByte(aSize >> 8)
        ' The prefix is the big-endian byte length, so lengths of 0 to 65535 fit; "héllo" is 6 bytes
        ' and goes out as 00 06 then the 6 bytes.
        aValue(1) = CByte(aSize And &HFF)
        Array.Copy(thestream8.GetBytes(theData), 0, aValue, 2, aSize)
        m_Writer.Write(aValue)
    End Sub

    Sub WriteBytes(ByVal theData() As Byte)
        m_Writer.Write(theData)
    End Sub

    Sub Write(ByVal theData() As Byte, ByVal theIndex As Integer, ByVal theCount As Integer)
        m_Writer.Write(theData, theIndex, theCount)
    End Sub
    Sub WriteChars(ByVal theData() As Char)
        m_Writer.Write(theData)
    End Sub
    Sub WriteByte(ByVal theData As Byte)
        m_Writer.Write(theData)
    End Sub

    Sub Flush()
        m_Writer.Flush()
    End Sub

    Sub Close()
        ' This also closes the stream passed to New.
        m_Writer.Close()
    End Sub


End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
