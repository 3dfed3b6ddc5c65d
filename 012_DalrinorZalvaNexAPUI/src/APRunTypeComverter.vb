#Region " Imports "

Option Strict Off
Option Explicit On 

Imports Dalrinor.ZalvaNexAP.Common

#End Region

Friend Module APRunTypeComverter
    ''' <summary>
    ''' NamedRun gives 1, ConfidenceRun 2, and every other run type 0.
    ''' </summary>
    Public Function ConvertAPRunTypeToIndex(ByVal theRunType As APRuntype) As Integer

        Select Case theRunType
            Case APRuntype.NamedRun
                Return 1
            Case APRuntype.ConfidenceRun
                Return 2
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Every index but 1 or 2 gives Standard, so Standard goes to 0 and back.
    ''' </summary>
    Public Function ConvertIndexToAPRunType(ByVal theIndex As Integer) As APRuntype

        Select Case theIndex
            Case 1
                Return APRuntype.NamedRun
            Case 2
                Return APRuntype.ConfidenceRun
            Case Else
                Return APRuntype.Standard
        End Select

    End Function
End Module
