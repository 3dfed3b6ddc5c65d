' Declares the handler signatures for chart, extended-property and graph-view changes. The view
' handler receives the APGraph itself as sender.
Namespace Dalrinor.ZalvaNexAP.Graphs

    Public Delegate Sub ChartChangedEventHandler(ByVal sender As Object, ByVal e As ChartChangedEventArgs)

    Public Delegate Sub ExPropertyChangedEventHandler(ByVal sender As Object, ByVal e As ExPropertyChangedEventArgs)

    Public Delegate Sub GraphViewChangedEventHandler(ByVal graph As APGraph, ByVal e As GraphViewChangedEventArgs)

End Namespace
