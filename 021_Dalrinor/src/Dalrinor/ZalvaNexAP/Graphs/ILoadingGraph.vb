' Declares the handler signature for graph-loading notifications.
Namespace Dalrinor.ZalvaNexAP.Graphs

	Public Delegate Sub LoadingGraphEventHandler(ByVal sender As Object, ByVal e As LoadingGraphEventArgs)

End Namespace
