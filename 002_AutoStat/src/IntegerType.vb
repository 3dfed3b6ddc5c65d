Option Explicit On
Option Strict On

Imports System.Xml

''' <summary>
''' Whole-number type with optional bounds and two keyword values, "Default" and "Infinite". Each
''' keyword is stored as an ordinary number, chosen by the Default and Infinity properties.
''' </summary>
Public Class IntegerType
    Inherits ASType

    Private m_AllowInfinity As Boolean = False
    Private m_InfinityValue As Integer = Integer.MaxValue
    Private m_AllowDefault As Boolean = False
    Private m_DefaultValue As Integer = 0
    Private m_HasMax As Boolean = False
    Private m_MaxValue As Integer = Integer.MaxValue
    Private m_HasMin As Boolean = False
    Private m_MinValue As Integer = Integer.MinValue

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Bounds given as Integer.MinValue or Integer.MaxValue count as not set, so
    ''' New(Integer.MinValue, 10) has only a maximum.
    ''' </summary>
    Public Sub New(ByVal Min As Integer, ByVal Max As Integer)
        MyBase.New()
        Minimum = Min
        Maximum = Max
    End Sub

    ''' <summary>
    ''' Leaves the maximum unset.
    ''' </summary>
    Public Sub New(ByVal Min As Integer)
        MyBase.New()
        Minimum = Min
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean
        Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

    Public Overrides Function Add(ByVal Val1 As ASValue,
                            ByVal Val2 As ASValue) As ASValue
        Try
            Dim old As Integer = CType(Val1, IntegerValue).Value
            ' An out-of-range result gives Nothing rather than being clamped: with Minimum 0 and
            ' Maximum 10, 7 + 5 gives Nothing. A failed cast is reported and also gives Nothing.
            Dim nNew As Integer = old + CType(Val2, IntegerValue).Value
            If (Not HasMin OrElse nNew >= Me.Minimum) _
                AndAlso (Not HasMax OrElse nNew <= Maximum) Then
                Return New IntegerValue(Me, nNew)
            End If
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        Return Nothing
    End Function

    Public Overrides Function Compare(ByVal Val1 As ASValue,
                              ByVal Val2 As ASValue) As Integer
        Try
            Dim v1 As IntegerValue = CType(Val1, IntegerValue)
            Dim v2 As IntegerValue = CType(Val2, IntegerValue)
            Return v1.Value.CompareTo(v2.Value)
        Catch ex As Exception
            ' if we got here we are not trying to compare like objects, so return positive
            ' to indicate that we think val1 > val2
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        Return 1
    End Function

    Public Overrides Function GetValueType() As System.Type
        Return GetType(IntegerValue)
    End Function

    Public Overrides ReadOnly Property IsAddable As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function StringToValue(ByVal Val As String,
                                     Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        Try
            ' Numbers are tried before the keywords, and the keywords match only in this exact
            ' case, so "default" gets the integer warning. CInt rounds halves to even, so "2.5"
            ' becomes 2. Text outside the Integer range throws, is reported, and ends at the
            ' integer warning below. No bounds are checked here; ValidEditorDataForType does that
            ' next.
            If IsNumeric(Val) Then
                Return New IntegerValue(Me, CInt(Val))
            ElseIf Val = "Default" Then
                If Me.AllowDefault Then
                    Return New IntegerValue(Me, Me.Default)
                Else
                    If WarnIfCantCreate Then
                        ASEnvironment.Msg("Default is not a valid value.", MsgBoxStyle.Exclamation, "Invalid Value")
                    End If
                    Return Nothing
                End If
            ElseIf Val = "Infinite" Then
                If Me.AllowInfinity Then
                    Return New IntegerValue(Me, Me.Infinity)
                Else
                    If WarnIfCantCreate Then
                        ASEnvironment.Msg("Infinite is not a valid value.", MsgBoxStyle.Exclamation, "Invalid Value")
                    End If
                    Return Nothing
                End If
            End If
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        ' if we got here Val is not a legit value
        If WarnIfCantCreate Then
            ASEnvironment.Msg("The value must be an integer.", MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return Nothing
    End Function

    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            'don't need theFactor for integer values, just value can be converted.
            Return StringToValue(theED.Value1)
        End Get
    End Property

    Public Overrides Function Subtract(ByVal Val1 As ASValue,
                               ByVal Val2 As ASValue) As ASValue
        Try
            ' if subtraction takes val1 below minimum, Minimum should be returned
            'So we just return Nothing, indicating that you can't subtract those values from each other
            Dim nNew As Integer = CType(Val1, IntegerValue).Value - CType(Val2, IntegerValue).Value
            ' For example, with Minimum 0, 3 - 5 gives Nothing.
            If (Not HasMin OrElse nNew >= Me.Minimum) _
                AndAlso (Not HasMax OrElse nNew <= Maximum) Then
                Return New IntegerValue(Me, nNew)
            End If
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        Return Nothing
    End Function

    Public Overrides Function Valid() As Boolean
        Return True    'all settings get enforced
    End Function

    ''' <summary>
    ''' Tests whether the supplied ASValue is compatable with this ASType as defined
    ''' </summary>
    ''' <param name="Val">An ASValue of this type</param>
    ''' <param name="WarnIfFalse">When this is true, the user get an error message if this is not valid.</param>
    ''' <returns>False if ASValue is not within the range rules of this.</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsValidValue(ByVal Val As ASValue,
                                        Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        ' Val must be an IntegerValue, and the cast is not caught. The Default and Infinity
        ' numbers get no exemption and are checked against the bounds like any other value.
        Dim theVal As Double = CType(Val, IntegerValue).Value
        'theVal should be an integer if we got here bt check anyway
        If (HasMax AndAlso theVal > Maximum) OrElse
            (HasMin AndAlso theVal < Minimum) Then
            If WarnIfFalse Then
                ' When only one bound is set, the other argument passed here is Integer.MinValue
                ' or Integer.MaxValue.
                ASEnvironment.Msg(Messages.OutOfRange(theVal, Me.Minimum, Me.Maximum),
                                                MsgBoxStyle.Exclamation, "Invalid Value")
            End If
            Return False
        End If
        Return True
    End Function

    Public Overrides Function ToUserString(ByVal Val As ASValue,
                                           Optional ByVal Maxlen As Integer = 10000) As String
        Dim objval As IntegerValue = TryCast(Val, IntegerValue)
        If Not IsNothing(objval) Then
            ' Default is tested first, so when both keywords are allowed and share a number, the
            ' text is "Default".
            If Me.AllowDefault AndAlso objval.Value = [Default] Then
                Return "Default"
            ElseIf AllowInfinity AndAlso objval.Value = Infinity Then
                Return "Infinite"
            End If
        End If
        ' Anything else, including other value types, uses the value's own text.
        Return Val.ToUserString(Maxlen)
    End Function

    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            Dim theVal As ASValue = StringToValue(theEditdata.Value1, True)
            If IsNothing(theVal) Then
                Return False
            End If
            Return IsValidValue(theVal, True)
        End Get
    End Property

    ''' <summary>
    ''' Clears all references created by ClearAllRefs, so that 
    ''' all memory used by references can be freed. 
    ''' </summary>
    ''' <remarks>This ASType contains no references so nothing happens here.</remarks>
    Public Overrides Sub ClearAllRefs()
        'nothing to do since we don't contain objects
    End Sub

    Public Property AllowInfinity() As Boolean
        Get
            Return m_AllowInfinity
        End Get
        Set(ByVal value As Boolean)
            m_AllowInfinity = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at Integer.MaxValue, the same number that Maximum uses to mean no upper bound.
    ''' </summary>
    Public Property Infinity() As Integer
        Get
            Return m_InfinityValue
        End Get
        Set(ByVal value As Integer)
            m_InfinityValue = value
        End Set
    End Property

    Public Property AllowDefault() As Boolean
        Get
            Return m_AllowDefault
        End Get
        Set(ByVal value As Boolean)
            m_AllowDefault = value
        End Set
    End Property

    Public Property [Default]() As Integer
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal value As Integer)
            m_DefaultValue = value
        End Set
    End Property

    Public ReadOnly Property [HasMin]() As Boolean
        Get
            Return m_HasMin
        End Get
    End Property

    Public Property Minimum() As Integer
        Get
            Return m_MinValue
        End Get
        Set(ByVal value As Integer)
            m_MinValue = value
            ' Setting Integer.MinValue is how the lower bound is removed, and any other value
            ' turns it on.
            m_HasMin = Not (m_MinValue = Integer.MinValue)
        End Set
    End Property

    Public ReadOnly Property [HasMax]() As Boolean
        Get
            Return m_HasMax
        End Get
    End Property

    Public Property Maximum() As Integer
        Get
            Return m_MaxValue
        End Get
        Set(ByVal value As Integer)
            m_MaxValue = value
            ' Same rule for the upper bound, using Integer.MaxValue.
            m_HasMax = Not (m_MaxValue = Integer.MaxValue)
        End Set
    End Property

End Class
