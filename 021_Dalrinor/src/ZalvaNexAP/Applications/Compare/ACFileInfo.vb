Namespace ZalvaNexAP.Applications.Compare
''' <summary>
''' Holds one file's name, path and type together with its directory-compare state, and picks the
''' display brushes that state calls for.
''' </summary>
Public Class ACFileInfo

#Region "CONSTRUCTORS"

    ' USED TO CREATE A FILE INFO OBJECT THAT JUST KNOWS YOU, THE FILE NAME, 
    ' WHERE THE FILE RESIDES AND ITS DATATYPE 
    Public Sub New( _
        ByVal theFileName As String, _
        ByVal theFilePath As String, _
        ByVal theFileType As String)

        ' A Nothing argument keeps the field default rather than storing Nothing, so the string
        ' properties never return Nothing from this constructor.
        If Not IsNothing(theFileName) Then
            MyFileName = theFileName
        End If

        If Not IsNothing(theFilePath) Then
            MyFilePath = theFilePath
        End If
            

        If Not IsNothing(theFileType) Then
            MyFileType = theFileType
        End If

        ' Existence is read from disk only here; FileExists is read-only and is not refreshed
        ' later, so a file created or deleted afterwards is not reflected.
        If FullFileName <> String.Empty Then
            MyFileExistsFlag = IO.File.Exists(FullFileName)
        End If

    End Sub

    ' USED TO CREATE A FILEINFO OBJECT WHEN THE DIRECTORY COMPARE IS PERFORMED. THIS 
    ' OBJECT INDICATES THAT a) IT IS OKTOCOMPARE (NOT UNIT SIZE DIFFERENCE), b) IT 
    ' EXISTS AND c) FILE COMPARE WAS PERFORMED.
    Public Sub New( _
            ByVal theFileName As String, _
            ByVal OKToCompareFlag As Boolean, _
            ByVal FileExistsFlag As Boolean, _
            ByVal IdenticalFlag As Boolean, Optional ByVal ReadErrorFlag As Boolean = False)

        ' No path or type is given here, so those stay at their field defaults. Existence comes
        ' from the caller, not the disk, and Compared is always True for objects built this way.
        MyFileName = theFileName
        MyComparedFlag = True
        MyOKToCompareFlag = OKToCompareFlag
        MyFileExistsFlag = FileExistsFlag
        MyIdenticalFlag = IdenticalFlag
        MyReadErrorFlag = ReadErrorFlag

    End Sub

    ' USED TO CREATE A FILEINFO OBJECT TO SHOW IF PARTICULAR FILES EXIST (TEMP FILES)
    Public Sub New()

    End Sub

#End Region


#Region "PROPERTIES"
    Public ReadOnly Property FileName() As String
        Get
            Return MyFileName
        End Get
    End Property


    Public ReadOnly Property FileType() As String
        Get
            Return MyFileType
        End Get

    End Property


    'THE FULL FILENAME
    Public ReadOnly Property FullFileName() As String
        Get
            ' An empty name or an empty path yields an empty string rather than a partial path.
            If MyFileName = String.Empty OrElse MyFilePath = String.Empty Then
                Return String.Empty
            End If
            Return IO.Path.Combine(MyFilePath, MyFileName)
        End Get
    End Property


    ' WAS THIS COMPARED IN A DIRECTORY COMPARE
    ' SET WHEN COMPARED ITEMS RETURN FROM THREAD JOB (FROM SELECTED FILES LIST)
    Public Property Compared() As Boolean
        Get
            Return MyComparedFlag
        End Get
        Set(ByVal Value As Boolean)
            MyComparedFlag = Value
        End Set
    End Property


    ' IS THE FILE IDENTICAL
    Public Property Identical() As Boolean
        Get
            Return MyIdenticalFlag
        End Get
        Set(ByVal Value As Boolean)
            MyIdenticalFlag = Value
        End Set
    End Property


    ' DOES THE FILE EXIST 
    Public ReadOnly Property FileExists() As Boolean
        Get
            Return MyFileExistsFlag
        End Get
    End Property

    Public Property ReadError() As Boolean
        Get
            Return MyReadErrorFlag
        End Get
        Set(ByVal Value As Boolean)
            MyReadErrorFlag = Value
        End Set
    End Property

    Public Property FileSize() As Long
        Get
            Return MyFileSize
        End Get
        Set(ByVal theSize As Long)
            MyFileSize = theSize
        End Set
    End Property

    ' COULD WE COMPARE TWO FILES IN A DIRECTORY COMPARE IF WE WANTED TO
    ' OR WERE THE FILES IN DIRECTORY TOO BIG
    Public Property OKToCompare() As Boolean
        Get
            Return MyOKToCompareFlag
        End Get
        Set(ByVal value As Boolean)
            MyOKToCompareFlag = value
        End Set
    End Property
#End Region


#Region "OVERRIDDEN"
    ''' <summary>
    ''' The read-error suffix makes this non-empty even for a blank name, which the brush methods
    ''' rely on when they test for a blank row.
    ''' </summary>
    Public Overrides Function tostring() As String
        If ReadError Then
            Return MyFileName & " (Can't Read File)"
        End If
        Return MyFileName
    End Function
#End Region

#Region "METHODS"
    ''' <summary>
    ''' The order of checks sets the priority: a missing file first, then can't-compare, then read
    ''' error, then identical or different. An entry that is both unreadable and not OK to compare
    ''' shows the can't-compare colour.
    ''' </summary>
    Public Function BackColorBrush( _
            ByVal theCS As ACColorScheme, _
            ByVal Which As Side) As Brush

        ' NO FILE ON DIR (NOT COMPARED YET)
        If Not FileExists Then
            ' A name that is only whitespace counts as a blank row here and gets the plain
            ' directory background.
            If Trim(ToString) = String.Empty Then
                Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryBackColor)
            Else
                Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryFileNotExistsBackColor)
            End If
        End If

        ' CANT COMPARE
        If Not OKToCompare Then
            Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryCantCompareBackColor)
        End If

        ' READ ERROR
        If ReadError Then
            Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryFileReadErrorBackColor)
        End If

        ' FILES ARE IDENTICAL
        If Identical Then
            Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryFileSameBackColor)
        Else
            ' FILE ARE NOT IDENTICAL
            If Which = Side.L Then
                Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftDirectoryDifferentBackColor)
            Else
                Return theCS.GetBrush(ACColorScheme.BrushIndex.RightDirectoryDifferentBackColor)
            End If
        End If
    End Function

    ''' <summary>
    ''' Uses the same check order as BackColorBrush. A blank missing row gets DirectoryBackColor as
    ''' its foreground, so its text is drawn in the background colour.
    ''' </summary>
    Public Function ForeColorBrush( _
            ByVal theCS As ACColorScheme, _
            ByVal Which As Side) As Brush

        ' NO FILE ON DIR (NOT COMPARED YET)
        If Not FileExists Then
            If ToString() = String.Empty Then
                Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryBackColor)
            Else
                Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryFileNotExistsForeColor)
            End If
        End If

        ' CANT COMPARE
        If Not OKToCompare Then
            Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryCantCompareForeColor)
        End If

        ' READ ERROR
        If ReadError Then
            Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryFileReadErrorForeColor)
        End If

        ' FILES ARE IDENTICAL
        If Identical Then
            Return theCS.GetBrush(ACColorScheme.BrushIndex.DirectoryFileSameForeColor)
        Else
            ' FILE ARE NOT IDENTICAL
            If Which = Side.L Then
                Return theCS.GetBrush(ACColorScheme.BrushIndex.LeftDirectoryDifferentForeColor)
            Else
                Return theCS.GetBrush(ACColorScheme.BrushIndex.RightDirectoryDifferentForeColor)
            End If
        End If

    End Function

#End Region

#Region "MEMBERS"
    Private MyFileName As String = String.Empty
    Private MyFileType As String = String.Empty
    ''' <summary>
    ''' This default is not empty, so FullFileName is empty only for an empty name or an explicitly
    ''' empty path.
    ''' </summary>
    Private MyFilePath As String = "NOT_A_STANDARD_AP_FILETYPE"
    Private MyOKToCompareFlag As Boolean = False
    Private MyFileExistsFlag As Boolean = False
    Private MyFileSize As Long = 500001
    Private MyComparedFlag As Boolean = False
    Private MyIdenticalFlag As Boolean = False
    Private MyReadErrorFlag As Boolean = False

#End Region

End Class
End Namespace
