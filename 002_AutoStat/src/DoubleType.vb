' Describes a kind of double-precision number and acts on DoubleValue instances of that kind. It
' holds an optional minimum and maximum, a positivity rule, and infinity and default settings.
' Arithmetic and text parsing create DoubleValue objects bound to this type, and Add and Subtract
' pass their results through IsValidValue. IsValidValue enforces the positivity and range rules
' and can warn the user. Stored limits, infinity and default values are clamped to the Single
' range, and a limit left at that range's edge counts as no limit.
Option Strict On

Imports System.Xml
Imports System.Windows.Forms
Imports AutoStat.ASConst

Public Class DoubleType
    Inherits ASType

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Limits pass through the same clamping as the property setters, and the assignments also set
    ''' HasMin and HasMax.
    ''' </summary>
    Public Sub New(ByVal Min As Double, ByVal Max As Double)
        Minimum = EnforceSingleMinMaxValue(Min)
        Maximum = EnforceSingleMinMaxValue(Max)
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

    ''' <summary>
    ''' Returns the sum as a new value of this type. Returns Nothing when the sum breaks this type's
    ''' rules, or when a cast or a missing argument raises an error, which is reported first.
    ''' </summary>
    Public Overrides Function Add(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Try
            Dim doubleVal As Double = CType(Val1, DoubleValue).Value + CType(Val2, DoubleValue).Value
            Dim dblVal As New DoubleValue(Me, doubleVal)
            If IsValidValue(dblVal) Then Return dblVal
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True, MsgType.eERROR)
        End Try
        Return Nothing
    End Function

    Public Overrides Function Compare(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As Integer
        Try
            Dim doubleValue1 As Double = CType(Val1, DoubleValue).Value
            Dim doubleValue2 As Double = CType(Val2, DoubleValue).Value
            ' Differences under 1e-14 compare as 0. The tolerance is absolute, so for large
            ' magnitudes it only covers exact equality.
            If (doubleValue1 = doubleValue2) OrElse (Math.Abs(doubleValue1 - doubleValue2) < 0.00000000000001) Then
                Return 0
            ElseIf (doubleValue1 < doubleValue2) Then
                Return -1
            End If
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True, MsgType.eERROR)
        End Try
        ' Reached when the first value is larger, and also after a caught error.
        Return 1
    End Function

    Public Overrides Function GetValueType() As Type
        Return GetType(DoubleValue)
    End Function

    Public Overrides ReadOnly Property IsAddable As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Text that IsNumeric accepts becomes a DoubleValue of this type with no range check. Anything
    ''' else returns Nothing, with a message box when WarnIfCantCreate is set.
    ''' </summary>
    Public Overrides Function StringToValue(Val As String, Optional WarnIfCantCreate As Boolean = False) As ASValue
        Try
            If IsNumeric(Val) Then
                Return New DoubleValue(Me, CType(Val, Double))
            End If
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True, MsgType.eERROR)
        End Try
        If WarnIfCantCreate Then
            ASEnvironment.Msg("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return Nothing
    End Function

    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            ' Only the first editor field is used, and no warning is shown for bad text.
            Return StringToValue(theED.Value1)
        End Get
    End Property

    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Try
            Dim doubleVal As Double = CType(Val1, DoubleValue).Value - CType(Val2, DoubleValue).Value
            Dim dblVal As New DoubleValue(Me, doubleVal)
            If IsValidValue(dblVal) Then Return dblVal
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True, MsgType.eERROR)
        End Try
        Return Nothing
    End Function


    Public Overrides Function Valid() As Boolean
        Return True
    End Function


    Public Overloads Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        Dim dblValue As Double = CType(Val, DoubleValue).Value
        ' Zero fails the positivity rule as well as negatives.
        If (Positive AndAlso (dblValue <= 0)) Then
            If WarnIfFalse Then ASEnvironment.Msg(Messages.MustBePositive(dblValue), MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        ElseIf (HasMax AndAlso (dblValue > Maximum) OrElse (HasMin AndAlso (dblValue < Minimum))) Then
            If WarnIfFalse Then ASEnvironment.Msg(Messages.OutOfRange(dblValue, Minimum, Maximum), MsgBoxStyle.Exclamation, "Invalid Value")
            Return False
        End If
        Return True
    End Function

    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            ' Warns first on text that is not a number, then on a value that breaks the rules.
            Dim theVal As ASValue = StringToValue(theEditdata.Value1, True)
            If IsNothing(theVal) Then Return False
            Return IsValidValue(theVal, True)
        End Get
    End Property


    Public Overrides Sub ClearAllRefs()
    End Sub

    Public Property Positive As Boolean

    Public ReadOnly Property HasMin As Boolean
        Get
            Return m_HasMin
        End Get
    End Property

    Public Property Minimum As Double
        Get
            Return m_MinValue
        End Get
        Set(ByVal theValue As Double)
            m_MinValue = EnforceSingleMinMaxValue(theValue)
            ' A minimum at or below Single.MinValue clamps to it and turns the lower bound off;
            ' for example, setting -1E40 leaves HasMin False.
            m_HasMin = (m_MinValue <> Single.MinValue)
        End Set
    End Property

    Public ReadOnly Property HasMax As Boolean
        Get
            Return m_HasMax
        End Get
    End Property

    Public Property Maximum As Double
        Get
            Return m_MaxValue
        End Get
        Set(ByVal theValue As Double)
            m_MaxValue = EnforceSingleMinMaxValue(theValue)
            ' Likewise, a maximum at or above Single.MaxValue turns the upper bound off.
            m_HasMax = (m_MaxValue <> Single.MaxValue)
        End Set
    End Property

    Public Property AllowInfinity As Boolean
        Get
            Return m_AllowInfinity
        End Get
        Set(ByVal theValue As Boolean)
            m_AllowInfinity = theValue
        End Set
    End Property

    Public Property Infinity() As Double
        Get
            Return m_InfinityValue
        End Get
        Set(ByVal theValue As Double)
            m_InfinityValue = EnforceSingleMinMaxValue(theValue)
        End Set
    End Property

    Public Property AllowDefault As Boolean
        Get
            Return m_AllowDefault
        End Get
        Set(ByVal theValue As Boolean)
            m_AllowDefault = theValue
        End Set
    End Property

    Public Property [Default]() As Double
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal theValue As Double)
            m_DefaultValue = EnforceSingleMinMaxValue(theValue)
        End Set
    End Property

    Private m_HasMin As Boolean = False
    Private m_HasMax As Boolean = False
    Private m_MinValue As Double = Single.MinValue
    Private m_MaxValue As Double = Single.MaxValue
    ''' <summary>
    ''' Clamps to the Single range, so 1E39 becomes Single.MaxValue; NaN passes unchanged because
    ''' both comparisons are False for it.
    ''' </summary>
    Private Function EnforceSingleMinMaxValue(ByVal theValue As Double) As Double
        If theValue < Single.MinValue Then Return Single.MinValue
        If theValue > Single.MaxValue Then Return Single.MaxValue
        Return theValue
    End Function

    Private m_AllowInfinity As Boolean = False
    Private m_InfinityValue As Double = Single.MaxValue
    Private m_AllowDefault As Boolean = False
    Private m_DefaultValue As Double = 0.0
End Class
