' Holds shared string constants: file-dialog filter strings, the product and error captions, the
' ASI and HOME names, file extensions with a leading dot, and three extensions without one.
Imports System.Windows.Forms
''' <summary>
''' Constants.vb contains various application constants
''' </summary>
Public NotInheritable Class Constants
  ''' <summary>
  ''' Each filter is a "description|pattern" pair. Every piece except ALL ends with a bar so the
  ''' pieces can be joined, which is why ALL must come last in each combined filter.
  ''' </summary>
  Public NotInheritable Class FileFilters
    Public Const AMO_MOD As String = _
      "AutoMod (*.amo, *.mod)|" & _
      "*.amo; *.mod|"
    Public Const AP As String = "ZalvaNex AP (options.def)|options.def|"
    Public Const SIM As String = "Simulator Models (options.def)|options.def|"
    Public Const ALL As String = "All files (*.*)|*.*"
    Public Const TXT As String = "Text Files (*.txt)|*.txt|"
    Public Const ZIP As String = "Zip Archives (*.zip)|*.zip|"
    Public Const OPEN_MODEL_FILTERS As String = _
      AMO_MOD & AP & SIM & ALL
    Public Const SAVE_FILTERS As String = ZIP & ALL
    Public Const OPEN_TEXT_FILTERS As String = TXT & ALL

  End Class
  Public Const PRODUCT_NAME As String = "Model Zip Archiver"
  Public Const [ERROR] As String = "Error"

  Public Const ASI As String = "ASI"
  Public Const HOME As String = "HOME"

  Public Const ZIP As String = ".zip"
  Public Const DIR As String = ".dir"
  Public Const ARC As String = ".arc"
  Public Const ASTAT As String = ".astat"
  Public Const ASD As String = ".asd"
  Public Const AVW As String = ".avw"

  Public Const OFD_AMO As String = "amo"
  Public Const SFD_ZIP As String = "zip"
  Public Const OFD_TXT As String = "txt"

End Class
