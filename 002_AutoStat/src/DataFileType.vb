Option Explicit On
Option Strict On
#Region "Imports"
#End Region

''' <summary>
''' Namespace for all classes that are a part of the core of AutoStat.
''' This includes the IOController, Modules and DataSets.
''' </summary>
''' <remarks></remarks>
''' -----------------------------------------------------------------------------
''' Project	 : AutoStatCore
''' Class	 : DataFileType
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Type/value pair for datafile handling:
'''    Datafiles (CAP and generic)
''' </summary>
''' <remarks>
''' </remarks>
''' 
Public Class DataFileType
    Inherits ASType

    ''' <summary>
    ''' Unknown until set. This file type is passed to every DataFile that StringToValue
    ''' creates.
    ''' </summary>
    Private m_FileType As DataFile.Type = DataFile.Type.Unknown

#Region "Constructors"

    ''' <summary>
    ''' Creator
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor that allows the FileType of to be set.
    ''' </summary>
    ''' <param name="theType">The DataFile.Type to set.</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal theType As DataFile.Type)

        Me.m_FileType = theType

    End Sub
#End Region

#Region "Save Items"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Reads the object from XML
    ''' </summary>
    ''' <param name="aNode">The XML node to save the data to.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean

        Return (ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode))

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Writes the object to XML
    ''' </summary>
    ''' <param name="OutFile">The file to save the object to.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Return (ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True))

    End Function
#End Region

#Region "Functions"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Adds two DataFileValues together, however since you cannot add two
    ''' File DataFileValues together, this function doesn't do anything, 
    ''' it just returns nothing.
    ''' </summary>
    ''' <param name="Val1">The value to add to.</param>
    ''' <param name="Val2">The value by which to add.</param>
    ''' <returns>Nothing.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue

        '/// Since we can't add two files together,
        '/// this function doesn't do anything.
        Return Nothing

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Compares the DataFileValue objects by the FileName, ignoring case
    ''' </summary>
    ''' <param name="Val1">The first value to add.</param>
    ''' <param name="Val2">The second value to add.</param>
    ''' <returns>An integer indicating which is greater than the other.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer

        ' Ordering is by file name alone, ignoring case. Two values naming the same file in
        ' different case compare 0 even if their file types differ. Both arguments must be
        ' DataFileValue with a DataFile set; otherwise the error is raised and 1 is returned.
        Try
            '/// We will compare the two DataFileValues by the filename
            Return (String.Compare(CType(Val1, DataFileValue).Value.FileName, CType(Val2, DataFileValue).Value.FileName, True))

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return 1

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the class type of the values that are created from this type.
    ''' </summary>
    ''' <returns>The System.Type of the values of this class.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function GetValueType() As Type

        Return (GetType(DataFileValue))

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns true or false depending on if this ASType is capable of 
    ''' adding values together.  DataFileType can NOT.
    ''' </summary>
    ''' <value>Returns False</value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            ' Matches Add and Subtract, which always return Nothing for this type.
            Return False
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns true or false depending on if the value passed in to this function
    ''' is valid or not.  IsValidValue for a DataFileValue will always return true.
    ''' </summary>
    ''' <param name="Val">The data to check for validity.</param>
    ''' <param name="WarnIfFalse">When True, a warning message box will be shown if the value is not valid.</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean

        ' Every value passes, so Valid and ValidateWithWarning on a DataFileValue with this
        ' type never warn.
        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts the string to a value of this type
    ''' </summary>
    ''' <param name="Val">The String to convert.</param>
    ''' <param name="WarnIfCantCreate">When True, a warning message box will be shown if an object is not created.</param>
    ''' <returns>An ASValue if succeed, Nothing if fail.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function StringToValue(ByVal Val As String, Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue

        Try
            ' Empty text is rejected, with its own message, before the disk is checked.
            If Val = String.Empty Then
                If WarnIfCantCreate = True Then
                    ASEnvironment.Msg("The file name can't be empty.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
                End If
                Return Nothing
            End If

            ' IO.File.Exists also returns False for a malformed path or one the process may
            ' not read. Those cases get the same "doesn't exist" warning.
            If IO.File.Exists(Val) = False Then
                If WarnIfCantCreate = True Then
                    ASEnvironment.Msg((ASConst.Messages.FileDoesntExist(Val)), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Invalid Value")
                End If
                Return Nothing
            End If

            ' The new value gets its own DataFileType copy carrying this file type; it does
            ' not share this instance. The DataFile is built directly here, not looked up
            ' through DataFileContainer as in the FileName setter.
            Return (New DataFileValue(New DataFileType(Me.m_FileType), New DataFile(Val, m_FileType, ""))) 'the second paramter should be optional

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return Nothing

    End Function

    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            ' Only a DataFileFactor can resolve the file. The name in Value3 is looked up in
            ' it, and a missing factor or a missing entry gives Nothing.
            Dim DFFact As DataFileFactor = TryCast(theFactor, DataFileFactor)
            If IsNothing(DFFact) = False Then
                Dim DSFile As DataFile = DFFact(theED.Value3)
                If Not IsNothing(DSFile) Then
                    ' Unlike StringToValue, the new value shares this type instance.
                    Return (New DataFileValue(Me, DSFile))
                End If
            End If

            Return Nothing
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Subtracts one DataFileValue from another, however since you cannot
    ''' subtract a File DataFileValue from another, this function 
    ''' doesn't do anything, it just returns nothing.
    ''' </summary>
    ''' <param name="Val1">The value to subtract from.</param>
    ''' <param name="Val2">The value by which to subtract.</param>
    ''' <returns>Nothing</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue

        '/// Since we can't subtract two files from one another,
        '/// this function doesn't do anything.
        Return Nothing

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function returns true if the DataFileValue is valid, false if it is not
    ''' because this is always true, it always returns true.
    ''' </summary>
    ''' <returns>Returns True</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function Valid() As Boolean

        '/// Since this type is always valid, 
        '/// you always return true.
        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function returns true if the EditorData holds a file name in its third value.
    ''' </summary>
    ''' <returns>True if the file name is not empty, otherwise False.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            ' Only checks that a name is present. This does not check whether the file exists
            ' or whether a factor knows it.
            Return (Not theEditdata.Value3 = String.Empty)
        End Get
    End Property
#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the DataFileType
    ''' </summary>
    ''' <value></value>
    ''' <returns>The DataFile.Type enumeration of this object</returns>
    ''' <remarks>
    ''' </remarks>
    Public Property FileType() As DataFile.Type
        Get
            Return m_FileType
        End Get
        Set(ByVal Value As DataFile.Type)
            ' Changing this affects later StringToValue calls and the container lookup in
            ' DataFileValue.FileName.
            m_FileType = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This sub should clear all circular references.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ClearAllRefs()

    End Sub
End Class
