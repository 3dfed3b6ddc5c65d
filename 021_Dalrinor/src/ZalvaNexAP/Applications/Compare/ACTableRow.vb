' Holds one table row as an ArrayList of ACTableCell objects; Cell returns Nothing, rather than
' throwing, for an index outside that list.
Namespace ZalvaNexAP.Applications.Compare

    Public Class ACTableRow

#Region "Private data"
        Private myCells As New ArrayList()
#End Region

#Region "Properties"
        Public ReadOnly Property Cells() As ArrayList
            Get
                Return myCells
            End Get
        End Property

        Public Function Cell(ByVal Index As Integer) As ACTableCell
            If Index < 0 OrElse Index > myCells.Count - 1 Then Return Nothing

            Return CType(myCells(Index), ACTableCell)
        End Function

#End Region

    End Class

End Namespace
