''' <summary>
''' Checks on the characters of names that the simulation engine reads.
''' </summary>
Public NotInheritable Class EncodingFormats

    ''' <summary>
    ''' True when every character is plain 7-bit ASCII; an empty or missing text is ASCII.
    ''' </summary>
    Public Shared Function IsASCII(ByVal text As String) As Boolean
        If text Is Nothing Then Return True
        For Each ch As Char In text
            If AscW(ch) > 127 Then Return False
        Next
        Return True
    End Function

End Class
