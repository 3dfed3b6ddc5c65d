Option Explicit On
Option Strict On

''' <summary>
''' Namespace for all classes that are a part of the core of AutoStat.
''' This includes the IOController, Modules and DataSets.
''' </summary>
''' <remarks></remarks>
''' ----------------------------------------------------------------------------
''' Description	: Class to hold a Data File Cell Value.  The Value is held as a string
'''               However, this class provides access to it as a Value number
''' ----------------------------------------------------------------------------
Public Class DataFileCellValue
    Inherits ASValue

    ''' <summary>
    ''' The cell is always kept as text and parsed again on each numeric read. The stored string
    ''' is what Equals, GetHashCode and the XML helpers see.
    ''' </summary>
    Private m_Value As String = String.Empty

    Public Sub New()
        MyBase.New(New DataFileCellType)
    End Sub

    ''' <summary>
    ''' The string is stored as given, with no check against the type. Valid or
    ''' ValidateWithWarning does that check.
    ''' </summary>
    Public Sub New(ByVal theType As ASType, ByVal theValue As String)
        MyBase.New(theType) 'saved the type
        Value = theValue 'save the value
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Reads the object from XML
    ''' </summary>
    ''' <param name="aNode">The XML node to save the data to.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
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
    ''' -----------------------------------------------------------------------------
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Return (ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True))

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function needs to be overriden in the subclasses.
    ''' The purpose of this interpolate function is to allow data cells to updated 'intelligently'
    ''' For example if the original data file had 5 data columns, and the later data file had 3 more
    ''' data columns, then when the newest results are used, the value of the first 5 columns need to be
    ''' updated from the original to the  newest results. while the newst 3 columns can be updated with the 
    ''' value of zero or the default value 
    ''' </summary>
    ''' <param name="Val1">The first value in the interpolation.</param>
    ''' <param name="Val2">The second value in the interpolation.</param>
    ''' <param name="Ratio">A value between 0 and 1 to perform the interpolation.</param>
    ''' <returns>A new ASValue that is the result of the interpolation.</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Overrides Function Interpolate(ByVal Val1 As ASValue, ByVal Val2 As ASValue, ByVal Ratio As Double) As ASValue

        Try

            ' Both inputs must be DataFileCellValue. Anything else falls through to the final
            ' Return Nothing.
            Dim NewVal1 As DataFileCellValue = TryCast(Val1, DataFileCellValue)
            Dim NewVal2 As DataFileCellValue = TryCast(Val2, DataFileCellValue)

            If Not IsNothing(NewVal1) AndAlso Not IsNothing(NewVal2) Then    'check for nothings
                Dim NewType As DataFileCellType = TryCast(Type, DataFileCellType)
                Dim NewType1 As DataFileCellType = TryCast(NewVal1.Type, DataFileCellType)
                Dim NewType2 As DataFileCellType = TryCast(NewVal2.Type, DataFileCellType)

                If Not IsNothing(NewType) AndAlso Not IsNothing(NewType1) AndAlso Not IsNothing(NewType2) Then
                    ' This type and both input types must all be "Integer" or all be "Real". A
                    ' mix, such as Integer with Real, gives Nothing. Ratio is not clamped, so
                    ' values outside 0 to 1 extrapolate.
                    If NewType.CellDataType = "Integer" AndAlso NewType1.CellDataType = "Integer" AndAlso NewType2.CellDataType = "Integer" Then
                        Dim NewVal As Integer

                        ' Math.Round rounds halves to even. At Ratio 0.5, the values 2 and 3
                        ' give 2.5, which becomes 2, and 3 and 4 give 3.5, which becomes 4.
                        ' Non-numeric text counts as 0. A result outside the Integer range
                        ' throws and ends in the catch.
                        NewVal = CInt(Math.Round(((1 - Ratio) * NewVal1.ValueAsInteger) + (Ratio * NewVal2.ValueAsInteger)))

                        ' The result takes this value's type, not the type of Val1 or Val2.
                        Return New DataFileCellValue(Me.Type, NewVal.ToString)

                    ElseIf NewType.CellDataType = "Real" AndAlso NewType1.CellDataType = "Real" AndAlso NewType2.CellDataType = "Real" Then
                        Dim NewVal As Double

                        NewVal = (1 - Ratio) * NewVal1.ValueAsDouble + Ratio * NewVal2.ValueAsDouble

                        ' Double.ToString uses the current culture, so the stored text may
                        ' carry a comma as the decimal separator; ToString_enUS gives a point.
                        Return New DataFileCellValue(Me.Type, NewVal.ToString)
                    Else
                        'Return null ~ we can never intrpolate 
                        Return Nothing
                    End If
                End If
            End If

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return Nothing

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts a list of numeric cell values to an array of doubles.
    ''' </summary>
    ''' <param name="theList"></param>
    ''' <param name="IncrementHint"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function ToDoubleArray(ByVal theList As System.Collections.Generic.List(Of ASValue), ByVal IncrementHint As ASValue) As Double()

        Try

            Dim NewType As DataFileCellType = TryCast(Type, DataFileCellType)
            If IsNothing(NewType) = False Then
                ' Only this value's type is checked, not the list elements. The loop casts
                ' each element, so a non-DataFileCellValue in the list throws and the method
                ' returns Nothing. Non-numeric entries become 0, and an empty list gives a
                ' zero-length array.
                If NewType.CellDataType = "Integer" OrElse NewType.CellDataType = "Real" Then
                    Dim Result(theList.Count - 1) As Double
                    Dim i As Integer = 0

                    For Each DFCVal As DataFileCellValue In theList
                        Result(i) = DFCVal.ValueAsDouble
                        i += 1
                    Next

                    Return Result
                Else
                    Return Nothing
                End If
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return Nothing
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the cell value as a single string for display to the user.
    ''' </summary>
    ''' <returns>The Value property of this class.</returns>
    ''' <remarks>
    ''' </remarks> 
    ''' -----------------------------------------------------------------------------
    Public Overrides Function ToUserString(Optional ByVal Maxlen As Integer = 10000) As String

        Return Value

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the validily of this object.
    ''' </summary>
    ''' <returns>True if the value is valid, otherwise false.</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function Valid() As Boolean

        ' Type must be a DataFileCellType, which does the actual check.
        Return CType(Type, DataFileCellType).IsValidValue(Me)

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Similar to Valid(), except a warning is issued if the object is no valid.
    ''' </summary>
    ''' <returns>True if valid, false if not. A warning is issued if the function returns false.</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function ValidateWithWarning() As Boolean

        Return CType(Type, DataFileCellType).IsValidValue(Me, True)

    End Function

    Public Overrides ReadOnly Property ASValueToEditorData() As EditorData
        Get
            ' The cell text goes in the first slot and the type's full name in the last slot.
            Return (New EditorData(m_Value, String.Empty, String.Empty, String.Empty, String.Empty, False, GetType(DataFileCellType).ToString))
        End Get
    End Property


    ''' <summary>
    ''' The string value holds no references, so only the type is released. Afterwards the value
    ''' has no type, and Valid, ValidateWithWarning and Interpolate cannot be used.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()

        If IsNothing(m_ASType) = False Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The base value of this ASValue
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal theValue As String)
            m_Value = theValue
        End Set
    End Property

    Public ReadOnly Property ValueAsInteger() As Integer
        Get
            ' IsNumeric and CInt both follow the current culture. "3.7" gives 4 and "2.5"
            ' gives 2, because halves round to even. Empty or non-numeric text gives 0. Text
            ' beyond the Integer range throws OverflowException.
            If IsNumeric(m_Value) = True Then
                Return CInt(m_Value)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property ValueAsDouble() As Double
        Get
            ' Non-numeric text gives 0, which cannot be told apart from a stored "0".
            If IsNumeric(m_Value) = True Then
                Return CDbl(m_Value)
            Else
                Return 0
            End If
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Value
    End Function

    Public Overrides Function ToString_enUS() As String
        ' A Real cell holds its number in the current culture, as ToString gives it; here with a point.
        Dim CellType As DataFileCellType = TryCast(Type, DataFileCellType)
        If Not IsNothing(CellType) AndAlso CellType.CellDataType = "Real" AndAlso IsNumeric(m_Value) Then Return ValueAsDouble.ToString(ASEnvironment.EnUSCI.NumberFormat)
        Return Value
    End Function

    ''' <summary>
    ''' Comparison is on the raw text, ordinal and case-sensitive, so "5" and "5.0" differ
    ''' although ValueAsDouble is equal. Any other object, including Nothing, returns False.
    ''' </summary>
    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        Try
            Dim NewObj As DataFileCellValue = TryCast(Obj, DataFileCellValue)
            If IsNothing(NewObj) Then Return False
            Return (Value.Equals(NewObj.Value))
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, True, ASConst.MsgType.eERROR)
        End Try

        Return False
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same raw text that Equals compares, so equal values hash alike.
        Return Value.GetHashCode
    End Function
End Class
