#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

''' <summary>
''' The MultipleFactorImplemtor is a factor implementor that sets more than one factor
''' as one kind of "change".  Its used by various analysis algorithms.
''' </summary>
''' <remarks></remarks>
Public Class MultipleFactorImplementor : Inherits FactorImplementor


    ''' <summary>
    ''' The pairs applied together as one change. This class only holds them: the DoFactors
    ''' overloads and ResetFactors here never set any factor.
    ''' </summary>
    Private _FVals As FactorValuePairList
    Public ReadOnly Property FVals() As FactorValuePairList
        Get
            FVals = _FVals
        End Get
    End Property

    ''' <summary>
    ''' The list is kept by reference, not cloned, so later changes the caller makes to it show
    ''' through FVals.
    ''' </summary>
    Public Sub New(ByVal vals As FactorValuePairList)
        _FVals = vals
    End Sub

    ''' <summary>
    ''' Clears the list's own references before dropping it. A second call does nothing because
    ''' the field is then Nothing.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        If IsNothing(_FVals) = False Then
            _FVals.ClearAllRefs()
            _FVals = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns true if really made changes or the environment may have changed (for example the database may have default factor values) 
    ''' so that it can not use an existing run
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>No changes = false</remarks>
    Public Overrides Function ResetFactors() As Boolean
        ' Doesn't do anything as it doesn't set its own factors
        ResetFactors = False
    End Function

    ''' <summary>
    ''' For each factor, setting the correct values
    ''' returns if the factors were done
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function DoFactors(ByVal vals As FactorValuePairList) As Boolean
        ' Overload for those algorithms that do not support multiple preps
        ' Doesn't do anything as again its not its responsibility
        DoFactors = False
    End Function

    ''' <summary>
    ''' For each factor, setting the correct values, doing preps, exec, warnups and snaping
    ''' returns if the factors were done
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>The vals list passed in is for the factors this function sets</remarks>
    Public Overrides Function DoFactors(ByVal fvals As FactorValuePairList, ByVal rc As RunControl, ByVal randomseed As RandomSeed) As Boolean
        ' Doesn't do anything as again its not its responsibility
        DoFactors = False
    End Function

    ''' <summary>
    ''' Always False, whatever pairs are held.
    ''' </summary>
    Public Overrides Function Valid() As Boolean
        Valid = False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim mfi As MultipleFactorImplementor

        mfi = TryCast(obj, MultipleFactorImplementor)
        If mfi Is Nothing OrElse _FVals Is Nothing Then
            Return False
        End If

        ' Equality rests only on the held pairs, so two implementors with equal lists compare
        ' equal.
        Return _FVals.Equals(mfi.FVals)
    End Function

End Class
