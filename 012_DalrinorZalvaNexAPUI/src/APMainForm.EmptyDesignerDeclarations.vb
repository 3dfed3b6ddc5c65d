#Region "Imports"

Imports Microsoft.Win32
Imports System.ComponentModel

Imports SimGUISharedDefs
Imports SimAppsSharedDefs

#End Region 'Imports

Partial Public Class APMainForm
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#Region "Windows Form Designer Declarations"

#End Region 'Windows Form Designer Declarations

#End Region 'Windows Form Designer generated code

End Class 'APMainForm
