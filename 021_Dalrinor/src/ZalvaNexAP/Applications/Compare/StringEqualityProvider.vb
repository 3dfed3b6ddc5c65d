' Makes Hashtable keys compare case-insensitively by their ToString text: Equals lowercases both
' sides, and GetHashCode hashes the lowercased text, so keys that are equal also hash alike.
Imports System.Collections.Generic

Namespace ZalvaNexAP.Applications.Compare
Public Class StringEqualityProvider
    Implements IEqualityComparer

    Public Sub New()
    End Sub

    Public Overloads Function Equals(ByVal x As Object, ByVal y As Object) As Boolean Implements System.Collections.IEqualityComparer.Equals
        Return x.ToString().ToLower() = y.ToString().ToLower()

    End Function

    Public Overloads Function GetHashCode(ByVal obj As Object) As Integer Implements System.Collections.IEqualityComparer.GetHashCode
        Return obj.ToString().ToLower().GetHashCode()
    End Function
End Class
End Namespace
