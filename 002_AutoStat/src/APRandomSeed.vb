''' <summary>
''' Holds a seed number with two seeds derived from it: an LCG seed, which is (seed − 1) × inc
''' reduced into Integer range, and a CRN seed, which is seed − 1. Both can be rebuilt from the
''' tab-separated text that ToXMLString writes, because the string constructor reads the fields back
''' in the same order.
''' </summary>
Public Class APRandomSeed
    Inherits RandomSeed

    Protected ItsLCGSeed As Integer = 0
    Protected ItsInc As Integer = 0
    Protected ItsCRNSeed As Integer = 0

    Public Sub New(ByVal aSeedNum As Integer, ByVal inc As Integer)
        MyBase.New(aSeedNum)
        ItsInc = inc
        ' Double avoids Integer overflow; the product is reduced by Integer.MaxValue until it
        ' fits. Example: seed 3 with inc 2,000,000,000 gives 4,000,000,000, then 1,852,516,353.
        Dim tmp As Double = CDbl(aSeedNum - 1) * CDbl(inc)
        ' Negative or already-fitting products skip the loop and are kept as they are.
        While tmp > Integer.MaxValue
            tmp -= Integer.MaxValue
        End While
        ItsLCGSeed = CInt(tmp)
        ' Seed number 1 maps to CRN seed 0.
        ItsCRNSeed = aSeedNum - 1
    End Sub

    Public Sub New(ByVal theVal As String)
        ' Reads the four tab-separated fields in ToXMLString order.
        Dim theParts() As String = theVal.Split(vbTab.ToCharArray)
        ' A field that is not numeric makes CInt throw InvalidCastException.
        _seedNumber = CInt(theParts(0))
        ItsLCGSeed = CInt(theParts(1))
        ItsInc = CInt(theParts(2))
        ItsCRNSeed = CInt(theParts(3))
    End Sub

    Public ReadOnly Property GetLCGSeed() As Integer
        Get
            Return ItsLCGSeed
        End Get
    End Property

    Public ReadOnly Property GetCRNSeed() As Integer
        Get
            Return ItsCRNSeed
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Index {2} puts the seed number first, and the CRN seed is labelled CMRG.
        Return String.Format("{2} (CMRG = {0}, LCG = {1})", ItsCRNSeed, ItsLCGSeed, _seedNumber)
    End Function
    Public Overrides ReadOnly Property ToXMLString() As String
        Get
            Return _seedNumber & vbTab & ItsLCGSeed & vbTab & ItsInc & vbTab & ItsCRNSeed
        End Get

    End Property
End Class
