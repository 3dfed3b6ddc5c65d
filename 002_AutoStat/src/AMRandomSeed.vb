Public Class AMRandomSeed
  Inherits RandomSeed

  ' a collection of AMRandomStream.
  Private _Seeds() As AMRandomStream
  Public Shared SEED_NUMBER As Integer = 6
  Private Shared SEED_PERIOD As Long = 2147483548

  ''' <summary>
  ''' -1 is the seed number handed to the base when none is given.
  ''' </summary>
  Public Sub New()
    ' use base constructior
    MyBase.New(-1)
  End Sub

  Public Sub New(ByVal seedNum As Integer)
    'use base constructor
    MyBase.new(seedNum)
  End Sub

  ''' <summary>
  ''' Linear search using String.Equals, which is exact and case-sensitive. The first matching
  ''' stream wins, and -1 comes back when no name matches.
  ''' </summary>
  Default Public ReadOnly Property Seed(ByVal name As String) As Integer
    Get
      Dim CurrIndex As Integer
      ' search through the seeds until we get the one we want.
      For CurrIndex = 0 To _Seeds.Length - 1
        If _Seeds(CurrIndex).Name.Equals(name) Then Return _Seeds(CurrIndex).Seed
      Next
      Return -1
    End Get
  End Property

  '  GetSeed6
  Public Function GetSeed6(ByVal sysName As String, ByVal name As String) As Long()

    Dim ReturnVal As Long()
    ' A new array on every call, so callers may change it freely.
    ReturnVal = New Long() {-1, -1, -1, -1, -1, -1}

    Return ReturnVal

  End Function

End Class

'  AMRandomStream : stores information about am random seeds.
Public Class AMRandomStream
  'Name of the stream
  Private _Name As String = String.Empty
  'Name of the system associate with the stream
  Private _SysName As String
  'Random stream type
  Private _Type As Integer
  'Random stream Seed.
  Private _Seed As Integer
  'Random stream seed6
  Private _Seed6 As New List(Of Long)


  ''' <summary>
  ''' Every stream starts with type -1, seed -1 and nSeeds entries of -1. An nSeeds of zero or
  ''' less gives an empty Seed6.
  ''' </summary>
  Public Sub New(ByVal nSeeds As Integer)
    Dim MyIndex As Integer
    _Type = -1
    _Seed = -1
    For MyIndex = 0 To nSeeds - 1
      _Seed6.Add(-1)
    Next
  End Sub

  Public Property Name() As String
    Get
      Return _Name
    End Get
    Set(ByVal Value As String)
      _Name = Value
    End Set
  End Property

  Public Property SysName() As String
    Get
      Return _SysName
    End Get
    Set(ByVal Value As String)
      _SysName = Value
    End Set
  End Property

  Public Property RandomStreamType() As Integer
    Get
      Return _Type
    End Get
    Set(ByVal Value As Integer)
      _Type = Value
    End Set
  End Property

  Public Property Seed() As Integer
    Get
      Return _Seed
    End Get
    Set(ByVal Value As Integer)
      _Seed = Value
    End Set
  End Property

  Public Property Seed6() As Long()
    Get
      ' ToArray returns a copy, so edits to the result do not reach the stream. The setter
      ' replaces both the values and the length, and throws on Nothing.
      Return _Seed6.ToArray
    End Get
    Set(ByVal value As Long())
      _Seed6.Clear()
      For i As Integer = 0 To value.Count - 1
        _Seed6.Add(value(i))
      Next
    End Set
  End Property

End Class
