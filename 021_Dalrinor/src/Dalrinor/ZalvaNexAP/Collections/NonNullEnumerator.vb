Namespace Dalrinor.ZalvaNexAP.Collections

    ''' <summary>
    ''' Walks another enumerator, skipping its Nothing items.
    ''' </summary>
    Public Class NonNullEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' Filters Nothing items out of a wrapped enumerator. MoveNext advances the inner
        ''' enumerator until it lands on a non-Nothing item, and Current reads straight through to
        ''' it. The wrapped enumerator holds all of the position state, so Reset only passes the
        ''' call on.
        ''' </summary>
        Private itsEnumerator As IEnumerator

        Public Sub New(ByVal enumerator As IEnumerator)
            itsEnumerator = enumerator
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Return itsEnumerator.Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            While itsEnumerator.MoveNext()
                If itsEnumerator.Current IsNot Nothing Then Return True
            End While
            Return False
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            itsEnumerator.Reset()
        End Sub

    End Class

End Namespace
