''' <summary>
''' Enumerates three save-action kinds, Closing, Save and SaveAs, valued zero through two.
''' </summary>
Public Enum APProjectSaveAction
  Closing = 0
  Save = 1
  SaveAs = 2
End Enum
