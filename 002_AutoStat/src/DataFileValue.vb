Option Explicit On
Option Strict On
#Region "Imports"
#End Region

''' <summary>
'''    Namespace that encompases all classes and modules that are part of the AutoStat program.
''' </summary>
''' <remarks></remarks>
''' <summary>
'''    This class is used to hold a data file value.
''' </summary>
''' <remarks></remarks>
Public Class DataFileValue
    Inherits ASValue

#Region "Vars"

    ''' <summary>
    ''' Nothing means no file; FileName then reads as empty text.
    ''' </summary>
    Private m_Value As DataFile = Nothing

#End Region

#Region "Constructors"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Creates a new instance of the DataFileValue class by setting its type
    '''   to a new instance of the DataFileType class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The default type has file type Unknown, which the FileName setter then uses for its
        ' lookup.
        MyBase.New(New DataFileType)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Creates a new instance of the DataFileValue class by passing the specified
    '''    type to the base class and setting its value to the given data file.
    ''' </summary>
    ''' <param name="theType">  The DataFileType this object is based </param>
    ''' <param name="theDataFile">  The DataFile this object is based on </param>
    ''' <remarks></remarks>
    Public Sub New(ByVal theType As ASType, ByVal theDataFile As DataFile)
        MyBase.New(theType) 'saved the type
        Value = theDataFile 'save the value
    End Sub
#End Region

#Region "Save Items"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Reads the object from XML.
    ''' </summary>
    ''' <param name="aNode">  Reference of the XML node to save the data to. </param>
    ''' <returns>True if reading from XML was successful, False otherwise. </returns>
    ''' <remarks></remarks>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        ' Uses the ASValue helpers, not the property-based helpers that the type classes use.
        Return (ASEnvironment.XML.ReadASValueFromXML(Me, aNode))
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Writes the object to XML, uses the file name for the value
    ''' </summary>
    ''' <param name="OutFile">  The XML file to save the data to. </param>
    ''' <returns>True if writing to XML was successful, False otherwise.</returns>
    ''' <remarks></remarks>
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Return (ASEnvironment.XML.WriteASValueToXML(Me, OutFile))

    End Function
#End Region

#Region "Functions"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Data files cannot be interpolated, so this function always returns nothing.
    ''' </summary>
    ''' <param name="Val1">The first value in the interpolation.</param>
    ''' <param name="Val2">The second value in the interpolation.</param>
    ''' <param name="Ratio">A value between 0 and 1 to perform the interpolation.</param>
    ''' <returns>Nothing.</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue
        Return Nothing
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   This function converts a list of DataFileValue objects into an array of double precision values.
    '''     It accepts a list of DataFileValues and also the value of the next value 
    '''     (usually by adding an increment to these DataFileValues)
    '''     Since DataFiles shouldn't be used in arrays,
    '''     this function returns a null for DataFileValue objects.
    '''    However this function is kept and implemented since ASValue was designed
    '''    to accept DataFiles
    ''' </summary>
    ''' <param name="theList"> List of values to be added to an array of double values </param>
    ''' <param name="IncrementHint"> Next value in the array expected, usually for slider zooming </param>
    ''' <returns> Null for file objects since it is not allowed </returns>
    ''' <remarks></remarks>
    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of ASValue), ByVal IncrementHint As ASValue) As Double()
        Return Nothing
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Outputs the DataFileValue as a string for display to the user.
    ''' </summary>
    ''' <returns> The string value of the data file. </returns>
    ''' <remarks></remarks>
    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String

        ' Requires Value to be set. Unlike the FileName getter, this does not handle Nothing.
        Return Value.ToString

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function returns true if the DataFileValue is valid, false if it is not.
    ''' The check is done by the DataFileType of this value.
    ''' </summary>
    ''' <returns>True if the value is valid, otherwise false.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Valid() As Boolean

        ' With a DataFileType as the type, this is always True, because that type accepts
        ' every value.
        Return CType(Type, DataFileType).IsValidValue(Me)

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Identical to the Valid() function above, but issues a warning if the object is not valid.
    '''   Calls IsValidValue by specifying True for the WarnIfFalse argument.
    ''' </summary>
    ''' <returns> True if found valid, false and warning otherwise. </returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateWithWarning() As Boolean

        Return CType(Type, DataFileType).IsValidValue(Me, True)

    End Function
#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Returns an editor data object based on the current value.
    '''   Used for viewing and editing data file names by the user (as a string).
    ''' </summary>
    ''' <value>  The string file name </value>
    ''' <returns>  An editor data object containing the data file in the third value. </returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            ' The file's text goes in the third slot, the one DataFileType reads back through
            ' Value3 and checks in ValidEditorDataForType. Value must be set.
            Return (New EditorData(String.Empty, String.Empty, m_Value.ToString, String.Empty, String.Empty, False, String.Empty))
        End Get
    End Property

  
    ''' <summary>
    ''' Drops both the type and the file. Afterwards FileName reads empty, and the FileName
    ''' setter can no longer be used because it needs the type.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()

        If IsNothing(m_ASType) = False Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
        m_Value = Nothing

    End Sub


#Region "Properties"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   The file name of the data file.
    ''' </summary>
    ''' <value> The string file name. </value>
    ''' <returns> The file name, or an empty string if there is no data file. </returns>
    ''' <remarks></remarks>
    Public Property FileName() As String
        Get
            If (Not IsNothing(m_Value)) Then
                Return m_Value.FileName
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal Value As String)

            ' Empty text clears the file instead of creating one with an empty name.
            If Value = String.Empty Then
                m_Value = Nothing
            Else
                ' The container is asked first for a DataFile with this name and file type. A
                ' new DataFile is built only when the container returns Nothing. The type must
                ' be a DataFileType for this cast.
                m_Value = DataFileContainer.Get(Value, CType(Me.m_ASType, DataFileType).FileType)
                If IsNothing(m_Value) Then
                    m_Value = New DataFile(Value, CType(Me.m_ASType, DataFileType).FileType, "")
                End If
            End If

        End Set
    End Property

    <SkipXMLReadWrite()>
    Public Property Value() As DataFile
        Get
            Return m_Value
        End Get
        Set(ByVal theValue As DataFile)
            m_Value = theValue
        End Set
    End Property

#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Convert current value as string.
    ''' </summary>
    ''' <returns> The string value of the data file </returns>
    ''' <remarks>
    '''   Used when loading default values, controlling column names.
    '''  Works in a similar way as ToUserString() but is not affected by
    '''   user unit settings.
    ''' </remarks>
    Public Overrides Function ToString() As String
        ' Requires Value to be set, as in ToUserString.
        Return (Value.ToString)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Returns the string value of the data file.
    ''' </summary>
    ''' <returns> The string value of the data file </returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString_enUS() As String
        Return (Value.ToString)
    End Function

    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        If Not TypeOf Obj Is DataFileValue Then Return False
        Try
            Dim NewObj As DataFileValue = CType(Obj, DataFileValue)
            ' Equality is whatever DataFile.Equals defines, and Value must be set on this
            ' instance. Any other object, or Nothing, returns False.
            Return (Value.Equals(NewObj.Value))
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)

        End Try

        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the DataFile that Equals compares; Value must be set.
        Return Value.GetHashCode
    End Function

End Class
