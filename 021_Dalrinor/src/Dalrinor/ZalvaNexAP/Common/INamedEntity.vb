Namespace Dalrinor.ZalvaNexAP.Common
    ''' <summary>
    ''' Something in a model known by a long and a short name.
    ''' </summary>
    Public Interface INamedEntity
        ReadOnly Property Name(ByVal type As NameType) As String
        ReadOnly Property LongName() As String
        ReadOnly Property ShortName() As String
    End Interface
End Namespace
