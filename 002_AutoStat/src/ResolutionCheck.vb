' Checks a chosen resolution index against a factor count using a fixed table, and turns the table
' entry into a user message. m_Results has five rows, indexed by resolution choice from 0 to
' MaxRow, and thirteen columns, indexed by factor count from 0 to MaxCol. ValidSelection and
' Message apply the same bounds check. Message maps the IV, _V and FF codes to a sentence naming
' the design that will be used, and ER to an error sentence.
Partial Public Class FactorialDOEAnalysis
    Inherits Analysis
    Public NotInheritable Class ResolutionCheck
        ''' <summary>
        ''' In the table, ER rejects, OK accepts with no message, and IV, _V and FF accept with a
        ''' message naming the design.
        ''' </summary>
        Private Shared ReadOnly ER As Integer = -1
        Private Shared ReadOnly OK As Integer = 0
        Private Shared ReadOnly IV As Integer = 4
        Private Shared ReadOnly _V As Integer = 5
        Private Shared ReadOnly FF As Integer = 6
        Private Shared ReadOnly MaxRow As Integer = 4
        Private Shared ReadOnly MaxCol As Integer = 12
        ''' <summary>
        ''' Column 12 is ER in every row, so twelve factors never pass ValidSelection.
        ''' </summary>
        Private Shared m_Results(,) As Integer = { _
                                                 {OK, IV, _V, FF, _
                                                  IV, _V, IV, IV, _
                                                  IV, IV, IV, IV, _
                                                  ER}, _
                                                 {OK, OK, ER, OK, _
                                                  ER, OK, OK, OK, _
                                                  ER, OK, OK, OK, _
                                                  ER}, _
                                                 {OK, OK, ER, ER, _
                                                  OK, ER, OK, OK, _
                                                  OK, OK, OK, OK, _
                                                  ER}, _
                                                 {OK, OK, OK, ER, _
                                                  ER, OK, ER, ER, _
                                                  OK, ER, OK, OK, _
                                                  ER}, _
                                                 {OK, OK, OK, OK, _
                                                  OK, OK, OK, OK, _
                                                  OK, OK, ER, ER, ER}}

        Private Shared ReadOnly ErMsg As String = "No such DOE exists for {0} factors."
        Private Shared ReadOnly DfMsg As String = "A {0} DOE will be used."
        Private Shared ReadOnly Res As String = "Resolution"
        Private Shared ReadOnly Full As String = "Full Factorial"
        Private Shared ReadOnly Four As String = " IV"
        Private Shared ReadOnly Five As String = " V"

        ''' <summary>
        ''' Private, so the class is used only through its shared methods.
        ''' </summary>
        Private Sub New()
            ' never called
        End Sub

        Public Shared Function ValidSelection(ByVal theResIndex As Integer, ByVal theFactorCnt As Integer) As Boolean
            Return (theResIndex >= 0 AndAlso theResIndex <= MaxRow) AndAlso _
                   (theFactorCnt >= 0 AndAlso theFactorCnt <= MaxCol) AndAlso _
                   (m_Results(theResIndex, theFactorCnt) <> ER)
        End Function

        ''' <summary>
        ''' Example: Message(0, 3) reads FF and returns "A Full Factorial DOE will be used.", while
        ''' Message(1, 2) reads ER and returns "No such DOE exists for 2 factors."
        ''' </summary>
        Public Shared Function Message(ByVal theResIndex As Integer, ByVal theFactorCnt As Integer) As String
            If (theResIndex >= 0 AndAlso theResIndex <= MaxRow) AndAlso _
               (theFactorCnt >= 0 AndAlso theFactorCnt <= MaxCol) Then

                Select Case m_Results(theResIndex, theFactorCnt)

                    Case ER
                        Return String.Format(ErMsg, theFactorCnt.ToString())
                    Case IV
                        Return String.Format(DfMsg, Res & Four)
                    Case _V
                        Return String.Format(DfMsg, Res & Five)
                    Case FF
                        Return String.Format(DfMsg, Full)
                    Case Else

                        ' OK entries produce an empty string.
                        Return String.Empty
                End Select
            Else
                ' Indices out of range get the same error text as an ER entry.
                Return String.Format(ErMsg, theFactorCnt.ToString())
            End If
        End Function
    End Class
End Class
