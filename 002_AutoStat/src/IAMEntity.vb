''' <summary>
''' Lets implementers expose a readable and writable Owner, typed as Object.
''' </summary>
Public Interface IAMEntity
    Property Owner() As Object
End Interface
