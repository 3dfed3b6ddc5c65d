''' <summary>
''' Exposes edit and validity flags and a Boolean-returning call that creates a factor.
''' </summary>
Public Interface IFactorDefinition

    ReadOnly Property EditOK() As Boolean
    ReadOnly Property DefinitionValid() As Boolean

    Function CreateNewFactor() As Boolean

End Interface
