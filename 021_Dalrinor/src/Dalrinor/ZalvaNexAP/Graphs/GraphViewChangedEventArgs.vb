Imports System

Namespace Dalrinor.ZalvaNexAP.Graphs
	Public Class GraphViewChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' A shared instance built with -1 for both values; it can be reused because nothing can
        ''' change its values after construction.
        ''' </summary>
        Public Shared ReadOnly Empty As New GraphViewChangedEventArgs

        ''' <summary>
        ''' -1 in either field means no clock time or index was given, which is what the
        ''' parameterless constructor and Empty supply.
        ''' </summary>
        Private itsClockTime As Double = -1
        Private itsClockTimeIndex As Int32 = -1

        Public Sub New()
            Me.New(-1, -1)
        End Sub

        Public Sub New(ByVal clockTime As Double, ByVal index As Int32)
            itsClockTime = clockTime
            itsClockTimeIndex = index
        End Sub

        Public ReadOnly Property ClockTime() As Double
            Get
                Return itsClockTime
            End Get
        End Property

        Public ReadOnly Property ClockTimeIndex() As Int32
            Get
                Return itsClockTimeIndex
            End Get
        End Property
    End Class
End Namespace
