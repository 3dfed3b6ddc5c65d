' Defines how continuous-report sample times are produced between two dates. They come either as a
' new list or filled into a caller's list, after configuration from a report definition.
Imports System.Collections

Namespace Dalrinor.ZalvaNexAP.Graphs

	Public Interface IContinuousReportSampling

		Event SampleTimesChanged As EventHandler

		Function GetSampleTimes(ByVal start As Date, ByVal [end] As Date) As IList

		Sub GetSampleTimes(ByVal start As Date, ByVal [end] As Date, ByVal list As IList)

		Sub Configure(ByVal contRepDef As Common.APContinuousReportDef)

	End Interface

End Namespace
