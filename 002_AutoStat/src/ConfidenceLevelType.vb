Imports System.Xml

Public Class ConfidenceLevelType
    Inherits ASType

    ' This type is just used to have a reasonable type passed into the DoubleValue constructor
    ' to identify that we are representing a Confidence Level and not just a General number
    ' in the System.  This type cannot be added to a PropertiesList
    Private AllowNone As Boolean
    Private Shared TheInstance As ConfidenceLevelType = Nothing
    ' TheNoneInstance allows you to pass in a None value
    Private Shared TheNoneInstance As ConfidenceLevelType = Nothing

    Public Sub New(ByVal _allowNone As Boolean)
        AllowNone = _allowNone
    End Sub

    ''' <summary>
    ''' Returns one shared instance per flag value, built on first request, so every caller asking
    ''' with the same flag gets the same object.
    ''' </summary>
    Public Shared Function GetInstance(ByVal _allowNone As Boolean) As ConfidenceLevelType
        If (_allowNone) Then
            If TheNoneInstance Is Nothing Then
                TheNoneInstance = New ConfidenceLevelType(True)
            End If
            Return TheNoneInstance
        Else
            If TheInstance Is Nothing Then
                TheInstance = New ConfidenceLevelType(False)
            End If
            Return TheInstance
        End If
    End Function
    Public Function IsNoneAllowed() As Boolean
        Return AllowNone
    End Function

    ' Now the implementation of the functions in ASType
    ' will not use any of these functions so all we implement 
    ' is the default necessary minimum.
    Public Overrides Function Add(ByVal Val1 As ASValue, _
                                   ByVal Val2 As ASValue) As ASValue

        Return Nothing

    End Function


    ''' <summary>
    ''' Orders two DoubleValue entries by their numbers: -1 when the first is smaller, 1 when
    ''' larger, 0 otherwise. A NaN on either side gives 0 because both tests are false.
    ''' </summary>
    Public Overrides Function Compare(ByVal Val1 As ASValue, _
                                   ByVal Val2 As ASValue) As Integer

        ' The DoubleValue will verify Val1, Val2 are the correct ASValues
        Dim NumVal1 As Double = TryCast(Val1, DoubleValue).Value
        Dim NumVal2 As Double = TryCast(Val2, DoubleValue).Value
        If (NumVal1 < NumVal2) Then
            Return -1
        ElseIf (NumVal1 > NumVal2) Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Overrides Function GetValueType() As Type
        Return Nothing
    End Function

    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function IsValidValue(ByVal Val As ASValue, _
                                    Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        Return True
    End Function

    Public Overrides Function ReadXML(ByVal aNode As Xml.XmlNode) As Boolean
        Return True
    End Function

    Public Overrides Function StringToValue(ByVal Val As String, _
                                   Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Subtract(ByVal Val1 As ASValue, _
                                    ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Drops both shared instances; the next GetInstance call builds new ones, while objects
    ''' already holding the old ones keep them.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        TheInstance = Nothing
        TheNoneInstance = Nothing
    End Sub

End Class
