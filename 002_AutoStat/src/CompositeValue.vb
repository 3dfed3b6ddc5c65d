Imports System.Xml

Public Class CompositeValue
    Inherits ASValue

    ''' <summary>
    ''' Member values by position; index i belongs to the type's member i.
    ''' </summary>
    Dim m_Values As New List(Of ASValue)

    ''' <summary>
    ''' Stores the caller's list by reference, so later changes to that list show through this
    ''' value.
    ''' </summary>
    Public Sub New(ThisType As CompositeType, _Values As List(Of ASValue))
        MyBase.New(ThisType)
        m_ASType = ThisType
        m_Values = _Values
    End Sub

    ''' <summary>
    ''' Starts with a CompositeType that has no members and an empty value list, which ReadXML can
    ''' then fill.
    ''' </summary>
    Public Sub New()
        MyBase.New(New CompositeType())
    End Sub

    ''' <summary>
    ''' Looks for a child element named after the current type's runtime class and lets the type
    ''' read itself from it. It then rebuilds values from the children of ASValueList, resolving
    ''' each tag as a .NET type name and asking the new instance to read its own node. Values are
    ''' appended to any already held. Any exception is reported and returns False.
    ''' </summary>
    Public Overrides Function ReadXML(aNode As XmlNode) As Boolean
        Try
            Dim XN As XmlNode = aNode.SelectSingleNode(Me.Type.GetType.ToString)
            If (Not IsNothing(XN)) Then
                ' If the type element is missing, the current type stays as it is.
                Me.Type.ReadXML(XN)
            End If
            XN = aNode.SelectSingleNode("ASValueList")
            If (Not IsNothing(XN)) Then
                For Each subNode As XmlNode In XN.ChildNodes
                    Dim realType As System.Type
                    Dim obj As ASValue
                    realType = System.Type.GetType(subNode.Name)
                    If (realType Is Nothing) OrElse (Not GetType(ASValue).IsAssignableFrom(realType)) Then
                        ASConst.Messages.RaiseOnError(ASConst.Messages.NoSubObject("Composite Value", "Value"), ASConst.MsgType.eERROR)
                        Return False
                    End If
                    obj = Activator.CreateInstance(realType)
                    If (obj.ReadXML(subNode)) Then
                        m_Values.Add(obj)
                    Else
                        ASConst.Messages.RaiseOnError(ASConst.Messages.NoSubObject("Composite Value", "Value"), ASConst.MsgType.eERROR)
                        Return False
                    End If
                Next
            End If
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return (True)
    End Function
    ''' <summary>
    ''' Writes an element named after this value's runtime class, containing the type's XML followed
    ''' by an ASValueList element with each value's XML. The returned flag reflects only the type
    ''' write.
    ''' </summary>
    Public Overrides Function WriteXML(OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim rval As Boolean = True
        Try
            OutFile.WriteStartElement(Me.GetType.ToString)
            rval = Me.Type.WriteXML(OutFile)
            OutFile.WriteStartElement("ASValueList")
            For Each thisval As ASValue In m_Values
                thisval.WriteXML(OutFile)
            Next
            OutFile.WriteEndElement()
            OutFile.WriteEndElement()
        Catch e As Exception
            ASConst.Messages.RaiseOnError_Exception(e, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return (rval)
    End Function

    ''' <summary>
    ''' Returns Nothing for any input; CompositeType.Interpolate does the member-by-member
    ''' interpolation.
    ''' </summary>
    Public Overrides Function Interpolate(Val1 As ASValue, Val2 As ASValue, Ratio As Double) As ASValue
        Return (Nothing)
    End Function

    Public Overrides Function ToDoubleArray(theList As List(Of ASValue), IncrementHint As ASValue) As Double()
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Renders "name = value" pairs joined by ", ", such as "A = 1, B = 2". Each member gets the
    ''' full Maxlen, then the whole text is cut to Maxlen characters with no ellipsis. A negative
    ''' Maxlen turns the cut off.
    ''' </summary>
    Public Overrides Function ToUserString(Optional Maxlen As Integer = 10000) As String
        Dim theType As CompositeType
        Dim SB As New System.Text.StringBuilder
        ' The cast throws if the owning type is not a CompositeType, and getMemberName throws if
        ' there are more values than names.
        theType = CType(m_ASType, CompositeType)
        For i As Integer = 0 To m_Values.Count - 1
            SB.Append(theType.getMemberName(i))
            SB.Append(" = ")
            SB.Append(m_Values.Item(i).ToUserString(Maxlen))
            If (i <> m_Values.Count - 1) Then
                SB.Append(", ")
            End If
        Next
        If (Maxlen >= 0) AndAlso (SB.Length > Maxlen) Then
            Return (SB.ToString(0, Maxlen))
        End If
        Return (SB.ToString())
    End Function

    ''' <summary>
    ''' Uses the same layout as ToUserString, but calls each member's ToString_enUS and applies no
    ''' length limit.
    ''' </summary>
    Public Overrides Function ToString_enUS() As String
        Dim theType As CompositeType
        Dim SB As New System.Text.StringBuilder
        theType = CType(m_ASType, CompositeType)
        For i As Integer = 0 To m_Values.Count - 1
            SB.Append(theType.getMemberName(i))
            SB.Append(" = ")
            SB.Append(m_Values.Item(i).ToString_enUS())
            If (i <> m_Values.Count - 1) Then
                SB.Append(", ")
            End If
        Next
        Return (SB.ToString())
    End Function

    ''' <summary>
    ''' Valid only when the value count equals the type's member count and every member value is
    ''' itself valid.
    ''' </summary>
    Public Overrides Function Valid() As Boolean
        If (m_Values.Count <> CType(m_ASType, CompositeType).GetNumMembers()) Then
            Return (False)
        End If
        For i As Integer = 0 To m_Values.Count - 1
            If (Not m_Values.Item(i).Valid()) Then
                Return (False)
            End If
        Next
        Return (True)
    End Function

    Public Overrides Function ValidateWithWarning() As Boolean
        Return (Valid())
    End Function

    ''' <summary>
    ''' Also clears the owning type, which empties its member lists, so any other value that shares
    ''' that type instance loses its member names and types.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        If (Not IsNothing(m_ASType)) Then
            m_ASType.ClearAllRefs()
            m_ASType = Nothing
        End If
        If (Not IsNothing(m_Values)) Then
            For Each thisval As ASValue In m_Values
                thisval.ClearAllRefs()
            Next
            m_Values.Clear()
            m_Values = Nothing
        End If
    End Sub

    Public Function GetValue(I As Integer) As ASValue
        Return (m_Values.Item(I))
    End Function

    Public Overrides Function ToString() As String
        Return (ToUserString(10000))
    End Function

    ''' <summary>
    ''' Equal when the other object is a CompositeValue, the type texts match, and the values are
    ''' equal pair by pair in order.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If (obj Is Nothing) OrElse (Not TypeOf obj Is CompositeValue) Then
            Return (False)
        End If
        ' Compares the class name of this value's type with the other type's ToString text, so
        ' member lists are not compared at this step.
        If (Not m_ASType.GetType().ToString().Equals(TryCast(obj, ASValue).Type.ToString())) Then
            Return (False)
        End If
        Dim Other As CompositeValue = TryCast(obj, CompositeValue)
        If (m_Values.Count <> Other.m_Values.Count) Then
            Return (False)
        End If
        For i As Integer = 0 To m_Values.Count - 1
            If (Not m_Values.Item(i).Equals(Other.m_Values.Item(i))) Then
                Return (False)
            End If
        Next
        Return (True)
    End Function

    ''' <summary>
    ''' Weights each member's hash by its 1-based position, so hashes 10 and 20 give 1*10 + 2*20 =
    ''' 50, and swapping the members changes the result. The Double sum is then hashed down to an
    ''' Integer.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim Hash As Double = 0.0
        For i As Integer = 0 To m_Values.Count - 1
            Hash += CDbl(i + 1) * CDbl(m_Values.Item(i).GetHashCode())
        Next
        Return (Hash.GetHashCode())
    End Function
End Class
