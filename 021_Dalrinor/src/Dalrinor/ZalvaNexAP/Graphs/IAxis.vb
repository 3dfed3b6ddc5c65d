' Defines one chart axis: its range, step, title and labels. Labels is read-only, so callers
' change its contents in place or through ClearLabels.
Imports System.Collections

Namespace Dalrinor.ZalvaNexAP.Graphs
    Public Interface IAxis

#Region " Properties "
		Property CustomSteps() As ICollection
		ReadOnly Property Labels() As IList
        Property LabelValue() As Double
        Property Max() As Double
        Property Min() As Double
        Property [Step]() As Double
        Property Title() As String
        Property FirstLabel() As Integer
#End Region

#Region " Methods "
        Sub ClearLabels()
#End Region

    End Interface
End Namespace
