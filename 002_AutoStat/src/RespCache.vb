' Holds the response samples gathered for one run under one sample method, along with how many
' samples were requested. The method is cloned on the way in, so the cache keeps its own copy. The
' samples list is kept by reference and is left Nothing by the three-argument constructor.
' ClearAllRefs empties that list, which the caller who supplied it will also see.
Option Explicit On
Option Strict On

Public Class RespCache

    Private _RunId As Integer
    Private _SampleMethod As SampleMethod
    Private _NumSamples As Integer
    Private _Samples As List(Of Double)

    ''' <summary>
    ''' The private parameterless constructor means every instance is created with a run id and a
    ''' sample method.
    ''' </summary>
    Private Sub New()
    End Sub
    Public Sub New(ByVal runid As Integer, ByVal sm As SampleMethod, ByVal numsamples As Integer, ByVal samples As List(Of Double))
        _RunId = runid
        ' sm must not be Nothing, since Clone is called on it.
        _SampleMethod = sm.Clone
        _NumSamples = numsamples
        _Samples = samples
    End Sub
    Public Sub New(ByVal runid As Integer, ByVal sm As SampleMethod, ByVal numsamples As Integer)
        _RunId = runid
        _SampleMethod = sm.Clone
        _NumSamples = numsamples
    End Sub
    Public Sub ClearAllRefs()
        If IsNothing(_SampleMethod) = False Then
            _SampleMethod.ClearAllRefs()
            _SampleMethod = Nothing
        End If
        If IsNothing(_Samples) = False Then
            _Samples.Clear()
            _Samples = Nothing
        End If
    End Sub
    Public Property SampleMethod As SampleMethod
        Get
            SampleMethod = _SampleMethod
        End Get
        Private Set(value As SampleMethod)
            ' The private setter clones as well, so the stored method is never the caller's
            ' object.
            _SampleMethod = value.Clone
        End Set
    End Property
    Public Property NumSamples() As Integer
        Get
            NumSamples = _NumSamples
        End Get
        Set(ByVal value As Integer)
            _NumSamples = value
        End Set
    End Property
    Public Property Samples As List(Of Double)
        Get
            Samples = _Samples
        End Get
        Private Set(value As List(Of Double))
            _Samples = value
        End Set
    End Property
    Public Property RunId As Integer
        Get
            RunId = _RunId
        End Get
        Private Set(value As Integer)
            _RunId = value
        End Set
    End Property

End Class
