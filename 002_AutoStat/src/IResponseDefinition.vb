''' <summary>
''' Exposes edit and validity flags and a Boolean-returning call that creates a response.
''' </summary>
Public Interface IResponseDefinition

    ReadOnly Property EditOK() As Boolean
    ReadOnly Property DefinitionValid() As Boolean

    Function CreateNewResponse() As Boolean

End Interface
