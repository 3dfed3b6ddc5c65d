' Holds the compare display options and tracks whether an assignment changed them: font setters
' set the Font flag and view setters set the View flag, but only when the new value differs, and
' nothing is raised at set time. UpdateCompareOptions copies a whole set through those setters,
' raises APOptionsChanged from the ACEnvironment.GlobalOptions instance if that instance has a
' flag set, and then clears the flags on both objects. The HistoryList enum is added here to the
' partial ACEnvironment class.
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Compare
Partial Public Class ACEnvironment
    ''' <summary>
    ''' Declared inside the partial ACEnvironment class, so it is referenced as
    ''' ACEnvironment.HistoryList; Undefined is its last member.
    ''' </summary>
    Enum HistoryList
        LeftFile
        LeftDir
        RightFile
        RightDir
        CompareHistory
        ErrorLogHistory
        SourceDirectories
        DestinationDirectories
        Undefined
    End Enum
End Class

Public Class ACGlobalOptions

    ''' <summary>
    ''' The values index MyChangedFlags: Font is element 0 and View is element 1.
    ''' </summary>
    Enum ChangedFlags
        Font
        View
    End Enum

#Region "Constructors"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies through the property setters onto an instance that still holds the field defaults, so
    ''' any option that differs from those defaults leaves FontChanged or FileViewChanged set on the
    ''' copy.
    ''' </summary>
    Public Sub New(ByVal theOptions As ACGlobalOptions)
        CopyOptions(theOptions, Me)
    End Sub
#End Region


#Region "Events"
    Public Delegate Sub ACOptionsChangedDelegate( _
        ByVal FontChanged As Boolean, _
        ByVal FileViewChanged As Boolean)

    Public Event APOptionsChanged As ACOptionsChangedDelegate

#End Region


#Region "Properties - New - Font"
    Public Property DataFont() As Font
        Get
            Return MyD_Font
        End Get
        Set(ByVal Value As Font)
            ' Fonts are compared by their ToString text, so a different Font object with the same
            ' description is not a change; Value must not be Nothing because its ToString is
            ' called.
            If MyD_Font.ToString <> Value.ToString Then
                FontChanged = True : MyD_Font = Value
            End If
        End Set
    End Property

    Public Property HeaderFont() As Font
        Get
            Return MyH_Font
        End Get
        Set(ByVal Value As Font)
            If MyH_Font.ToString <> Value.ToString Then
                FontChanged = True : MyH_Font = Value
            End If
        End Set
    End Property

#End Region


#Region "Properties - New - Color Scheme"
    ''' <summary>
    ''' Falls back in two steps: the last used folder if set, otherwise DefaultColorSchemeDirectory,
    ''' which itself falls back to APConstants.DefaultColorSchemeDir when its field is empty.
    ''' </summary>
    ReadOnly Property ColorSchemeDirectory() As String
        Get
            If LastColorSchemeDirectory <> String.Empty Then
                Return LastColorSchemeDirectory
            Else
                Return DefaultColorSchemeDirectory
            End If
        End Get
    End Property

    Property LastColorSchemeDirectory() As String
        Get
            Return MyLastUsedColorSchemeDirectory
        End Get
        Set(ByVal Value As String)
            MyLastUsedColorSchemeDirectory = Value
        End Set
    End Property
    Property DefaultColorSchemeDirectory() As String
        Get
            If MyDefaultColorSchemeDirectory <> String.Empty Then
                Return MyDefaultColorSchemeDirectory
            Else
                Return APConstants.DefaultColorSchemeDir
            End If
        End Get
        Set(ByVal Value As String)
            MyDefaultColorSchemeDirectory = Value
        End Set
    End Property

#End Region

#Region "Properties - New - Compare Parameters"

    ''' <summary>
    ''' This and the next three view setters set FileViewChanged only on a real change, so assigning
    ''' the current value leaves the flag as it was.
    ''' </summary>
    Public Property CombinedFiles() As Boolean
        Get
            Return MyCombinedFilesFlag
        End Get
        Set(ByVal Value As Boolean)
            If MyCombinedFilesFlag <> Value Then
                MyCombinedFilesFlag = Value
                FileViewChanged = True
            End If
        End Set
    End Property

    Public Property SingleHeader() As Boolean
        Get
            Return MySingleHeaderFlag
        End Get
        Set(ByVal Value As Boolean)
            If MySingleHeaderFlag <> Value Then
                MySingleHeaderFlag = Value
                FileViewChanged = True
            End If
        End Set
    End Property

    Public Property LockedKeyColumn() As Boolean
        Get
            Return MyLockedKeyFlag
        End Get
        Set(ByVal Value As Boolean)
            If MyLockedKeyFlag <> Value Then
                MyLockedKeyFlag = Value
                FileViewChanged = True
            End If
        End Set
    End Property

    Public Property UseNumericThresholds() As Boolean
        Get
            Return MyUseNumericThresholds
        End Get
        Set(ByVal Value As Boolean)
            If MyUseNumericThresholds = Value Then Return
            FileViewChanged = True
            MyUseNumericThresholds = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared, so every ACGlobalOptions instance sees the same selected file name; CopyOptions and
    ''' RestoreFactoryDefaults leave it untouched.
    ''' </summary>
    Public Shared Property SelectedColorSchemeFileName() As String
        Get
            Return MySelectedColorSchemeFileName
        End Get
        Set(ByVal value As String)
            MySelectedColorSchemeFileName = value
        End Set
    End Property

    Public Property DefaultNumericRangeType() As NumericRangeType
        Get
            Return MyDefaultNumericRangetype
        End Get
        Set(ByVal value As NumericRangeType)
            MyDefaultNumericRangetype = value
        End Set
    End Property

    Public Property FontChanged() As Boolean
        Get
            Return MyChangedFlags(ChangedFlags.Font)
        End Get
        Set(ByVal Value As Boolean)
            MyChangedFlags(ChangedFlags.Font) = Value
        End Set
    End Property

    Public Property FileViewChanged() As Boolean
        Get
            Return MyChangedFlags(ChangedFlags.View)
        End Get
        Set(ByVal Value As Boolean)
            MyChangedFlags(ChangedFlags.View) = Value
        End Set
    End Property

    Public Property NewFileViewNormalized() As Boolean
        Get
            Return MyFileViewNormalizedFlag
        End Get
        Set(ByVal value As Boolean)
            MyFileViewNormalizedFlag = value
        End Set
    End Property


#End Region

#Region "Methods - New"
    ''' <summary>
    ''' Copies every per-instance option except the shared color-scheme file name. Because it
    ''' assigns through Dest's setters, Dest's flags record which font or view settings actually
    ''' differed, while DefaultNumericRangeType, NewFileViewNormalized and the folders change
    ''' without setting any flag.
    ''' </summary>
    Private Shared Sub CopyOptions(ByRef Source As ACGlobalOptions, _
                                   ByRef Dest As ACGlobalOptions)

        'copy from Source to Dest
        With Dest
            ' set new options from source
            .DataFont = Source.DataFont
            .HeaderFont = Source.HeaderFont

            .CombinedFiles = Source.CombinedFiles
            .SingleHeader = Source.SingleHeader
            .LockedKeyColumn = Source.LockedKeyColumn
            .UseNumericThresholds = Source.UseNumericThresholds
            .NewFileViewNormalized = Source.NewFileViewNormalized

            .DefaultNumericRangeType = Source.DefaultNumericRangeType

            .DefaultColorSchemeDirectory = Source.DefaultColorSchemeDirectory
            .LastColorSchemeDirectory = Source.LastColorSchemeDirectory
        End With

    End Sub

    ''' <summary>
    ''' Goes through the setters, so restoring sets the change flags for any font or view option
    ''' that differed, but it neither raises APOptionsChanged nor clears the flags.
    ''' </summary>
    Public Sub RestoreFactoryDefaults()

        DataFont = APConstants.DEFAULT_FONT
        HeaderFont = APConstants.DEFAULT_FONT
        CombinedFiles = True
        SingleHeader = True
        LockedKeyColumn = True
        UseNumericThresholds = False
        NewFileViewNormalized = True
        DefaultNumericRangeType = NumericRangeType.Normal
        DefaultColorSchemeDirectory = APConstants.DefaultColorSchemeDir
        LastColorSchemeDirectory = String.Empty
    End Sub

    ''' <summary>
    ''' Order matters: the copy sets Dest's flags, the event is then raised from the
    ''' ACEnvironment.GlobalOptions instance and fires only if that instance has a flag set, and
    ''' only afterwards are the flags on both Source and Dest cleared.
    ''' </summary>
    Public Overloads Shared Sub UpdateCompareOptions(ByRef Source As ACGlobalOptions, _
        ByRef Dest As ACGlobalOptions)

        ' move options from source to dest
        CopyOptions(Source, Dest)

        ' let any listeners know options may have changed
        ACEnvironment.GlobalOptions.RaiseEvent_ACOptionsChanged()

        ' reset Changed flag
        Source.ResetChangedToFalse()
        Dest.ResetChangedToFalse()

    End Sub

    Public Sub ResetChangedToFalse()
        FileViewChanged = False : FontChanged = False
    End Sub

    ''' <summary>
    ''' Raises APOptionsChanged on this instance right away. The event also fires when only an
    ''' earlier, not yet reset font change is pending, and then reports the font as changed. The
    ''' flags are not cleared here.
    ''' </summary>
    Public Sub SetUseNumericThresholds(ByVal theFlag As Boolean)
        UseNumericThresholds = theFlag
        RaiseEvent_ACOptionsChanged()
    End Sub

    Private Sub RaiseEvent_ACOptionsChanged()
        ' Handlers are called only when at least one flag is set, and they receive both flags as
        ' they stand at that moment.
        If FontChanged OrElse FileViewChanged Then
            RaiseEvent APOptionsChanged(FontChanged, FileViewChanged)
        End If
    End Sub

#End Region


#Region "Members - New"
    Private Shared MySelectedColorSchemeFileName As String = String.Empty
    Private MyCombinedFilesFlag As Boolean = True
    Private MySingleHeaderFlag As Boolean = True
    Private MyLockedKeyFlag As Boolean = True
    Private MyUseNumericThresholds As Boolean = False
    Private MyFileViewNormalizedFlag As Boolean = True

    ''' <summary>
    ''' Indexed by ChangedFlags; the used elements start False, so a new instance reports no change
    ''' until a setter changes a value.
    ''' </summary>
    Private MyChangedFlags() As Boolean = {False, False, False, False}

    Private MyDefaultNumericRangetype As NumericRangeType = NumericRangeType.Normal
    Private MyH_Font As Font = APConstants.DEFAULT_FONT
    Private MyD_Font As Font = APConstants.DEFAULT_FONT

    Private MyDefaultColorSchemeDirectory As String = String.Empty
    Private MyLastUsedColorSchemeDirectory As String = String.Empty

#End Region

End Class

End Namespace
