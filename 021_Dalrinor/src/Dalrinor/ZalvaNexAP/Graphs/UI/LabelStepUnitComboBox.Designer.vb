Option Explicit On
Option Strict On

Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

    Partial Public Class LabelStepUnitComboBox

        Inherits ComboBox

#Region " IDisposable Support "

        ''' <summary>
        ''' Clean up all resources used by the combobox.
        ''' </summary>
        ''' <remarks>Call <c>Dispose</c> when finished with a <c>LabelStepUnitComboBox</c> before it goes out of scope.</remarks>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region " Designer generated code "

        ' Required by the Component Designer
        Private components As System.ComponentModel.IContainer

        ' NOTE: The following procedure is required by the Component Designer
        ' It can be modified using the Component Designer.  Do not modify it
        ' using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

#End Region

    End Class

End Namespace
