' Pairs a file name with a file-type label that defaults to the "NOT_A_STANDARD_AP_FILETYPE"
' marker; both stay settable, and ToString gives only the name, so formatting this object as text
' shows the bare file name.
Namespace ZalvaNexAP.Applications.Compare
Public Class ACFileNameType

#Region "CONSTRUCTORS"
    Public Sub New( _
            ByVal theFileName As String, Optional ByVal theFileType As String = "NOT_A_STANDARD_AP_FILETYPE")
        MyFileName = theFileName
        MyFileType = theFileType
    End Sub
#End Region

#Region "PROPERTIES"

    Public Property FileName() As String
        Get
            Return MyFileName
        End Get
        Set(ByVal Value As String)
            MyFileName = Value
        End Set
    End Property


    Public Property FileType() As String
        Get
            Return MyFileType
        End Get
        Set(ByVal Value As String)
            MyFileType = Value
        End Set
    End Property


#End Region


#Region "OVERRIDDEN"
    ''' <summary>
    ''' A Nothing name is passed straight through, so this can return Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return FileName
    End Function
#End Region


#Region "MEMBERS"
    ' DATA FIELDS
    Private MyFileName As String
    Private MyFileType As String
#End Region

End Class
End Namespace
