' Describes a record-like value type made of an ordered list of named member types, and carries
' out arithmetic, comparison, range tests and interpolation on CompositeValue instances by handing
' each member position to the matching member type. m_Names and m_Types are parallel lists, and
' CompositeValue stores its member values in the same order, so every per-member loop relies on
' index i meaning the same member in all three. Members come either from a list of Factor objects
' through SetFactors or from XML through ReadXML. IsAddable reads m_IsAddable, which SetFactors
' computes and which the XMLSerialize_IsAddable property also reads and writes.
Imports System.Xml

Public Class CompositeType
    Inherits ASType

    ''' <summary>
    ''' Member names, in the same order as m_Types; index i here names the member whose type is
    ''' m_Types(i).
    ''' </summary>
    Dim m_Names As New List(Of String)
    Dim m_Types As New List(Of ASType)
    Dim m_IsAddable As Boolean = False

    Public Sub New()
    End Sub

    Public Sub New(theFactors As List(Of Factor))
        SetFactors(theFactors)
        Valid()
    End Sub

    ''' <summary>
    ''' Reads properties first, then treats each child element that has exactly one child as a
    ''' name/type pair. The inner element's tag is resolved as a .NET type name, instantiated and
    ''' asked to read itself, and the FactorName attribute on the wrapper gives the member name.
    ''' Children with zero or several children are skipped. A bad type name or a failed read raises
    ''' an error and returns False, and any pairs read before it stay in place.
    ''' </summary>
    Public Overrides Function ReadXML(aNode As XmlNode) As Boolean
        Dim rval As Boolean = ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
        For Each subNode As XmlNode In aNode.ChildNodes
            If (subNode.ChildNodes.Count = 1) Then
                Dim realType As System.Type
                Dim obj As ASType
                Dim thisNode As XmlNode = subNode.ChildNodes.Item(0)
                ' Type.GetType needs a name it can resolve in a loaded assembly; otherwise it
                ' returns Nothing and the check below fails.
                realType = System.Type.GetType(thisNode.Name)
                If (realType Is Nothing) OrElse (Not GetType(ASType).IsAssignableFrom(realType)) Then
                    ASConst.Messages.RaiseOnError(ASConst.Messages.NoSubObject("Composite Type", "Type"), ASConst.MsgType.eERROR)
                    Return False
                End If
                obj = Activator.CreateInstance(realType)
                If (obj.ReadXML(thisNode)) Then
                    m_Types.Add(obj)
                    ' The name and the type are appended together so the two lists stay aligned; a
                    ' missing FactorName attribute yields an empty name.
                    m_Names.Add(ASEnvironment.XML.GetStringAttribute(subNode, "FactorName", String.Empty))
                Else
                    ASConst.Messages.RaiseOnError(ASConst.Messages.NoSubObject("Composite Type", "Type"), ASConst.MsgType.eERROR)
                    Return False
                End If
            End If
        Next
        Return (rval)
    End Function
    ''' <summary>
    ''' Writes properties, then one NameTypePair element per member, holding a FactorName attribute
    ''' and the member type's own XML. Only as many pairs as the shorter list are written. rval ends
    ''' as the result of the last member's write, or the properties result when there are no
    ''' members.
    ''' </summary>
    Public Overrides Function WriteXML(OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim rval As Boolean = ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False)
        Dim nTypes As Integer = IIf((m_Names.Count <= m_Types.Count), m_Names.Count, m_Types.Count)
        For i As Integer = 0 To nTypes - 1
            OutFile.WriteStartElement("NameTypePair")
            OutFile.WriteStartAttribute("FactorName")
            OutFile.WriteString(m_Names.Item(i))
            OutFile.WriteEndAttribute()
            rval = m_Types.Item(i).WriteXML(OutFile)
            OutFile.WriteEndElement()
        Next
        OutFile.WriteEndElement()
        Return (rval)
    End Function

    Public Property XMLSerialize_IsAddable() As Boolean
        Get
            Return (m_IsAddable)
        End Get
        Set(ByVal value As Boolean)
            m_IsAddable = value
        End Set
    End Property

    ''' <summary>
    ''' Adds two composites member by member with each member type's Add and builds a new
    ''' CompositeValue over this type. It returns Nothing if the type is not addable, if either
    ''' argument is not a CompositeValue, or if any member sum is Nothing. For example, Integer and
    ''' Real members holding (2, 1.5) and (3, 0.25) give (5, 1.75).
    ''' </summary>
    Public Overrides Function Add(Val1 As ASValue, Val2 As ASValue) As ASValue
        Dim C1 As CompositeValue = TryCast(Val1, CompositeValue)
        Dim C2 As CompositeValue = TryCast(Val2, CompositeValue)
        If (Not IsAddable) OrElse IsNothing(C1) OrElse IsNothing(C2) Then
            Return (Nothing)
        End If
        Dim Vals As New List(Of ASValue)
        ' The loop bound is m_Names.Count, so both values must hold at least that many members or
        ' GetValue throws.
        For i As Integer = 0 To m_Names.Count - 1
            Vals.Add(m_Types.Item(i).Add(C1.GetValue(i), C2.GetValue(i)))
            If (Vals.Item(i) Is Nothing) Then
                Return (Nothing)
            End If
        Next
        Return (New CompositeValue(Me, Vals))
    End Function

    ''' <summary>
    ''' Lexicographic: the first member whose comparison is non-zero decides the result, so (1, 9)
    ''' against (2, 0) takes its sign from the first member alone. Both arguments must be
    ''' CompositeValue instances that hold every member, because they are used without a Nothing
    ''' test.
    ''' </summary>
    Public Overrides Function Compare(Val1 As ASValue, Val2 As ASValue) As Integer
        Dim C1 As CompositeValue = TryCast(Val1, CompositeValue)
        Dim C2 As CompositeValue = TryCast(Val2, CompositeValue)
        For i As Integer = 0 To m_Names.Count - 1
            Dim rval As Integer = GetMemberType(i).Compare(C1.GetValue(i), C2.GetValue(i))
            If (rval <> 0) Then
                Return (rval)
            End If
        Next
        Return (0)
    End Function

    Public Overrides Function GetValueType() As System.Type
        Return (GetType(CompositeValue))
    End Function

    Public Overrides ReadOnly Property IsAddable() As Boolean
        Get
            Return (m_IsAddable)
        End Get
    End Property

    ''' <summary>
    ''' Returns False for any input; per-value checks are made by CompositeValue.Valid.
    ''' </summary>
    Public Overrides Function IsValidValue(Val As ASValue, Optional WarnIfFalse As Boolean = False) As Boolean
        Return (False)
    End Function

    ''' <summary>
    ''' A composite cannot be built from a single string, so this returns Nothing for any input.
    ''' </summary>
    Public Overrides Function StringToValue(Val As String, Optional WarnIfCantCreate As Boolean = False) As ASValue
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Works like Add but uses each member's Subtract, and returns Nothing in the same cases.
    ''' </summary>
    Public Overrides Function Subtract(Val1 As ASValue, Val2 As ASValue) As ASValue
        Dim C1 As CompositeValue = TryCast(Val1, CompositeValue)
        Dim C2 As CompositeValue = TryCast(Val2, CompositeValue)
        If (Not IsAddable) OrElse IsNothing(C1) OrElse IsNothing(C2) Then
            Return (Nothing)
        End If
        Dim Vals As New List(Of ASValue)
        For i As Integer = 0 To m_Names.Count - 1
            Vals.Add(m_Types.Item(i).Subtract(C1.GetValue(i), C2.GetValue(i)))
            If (Vals.Item(i) Is Nothing) Then
                Return (Nothing)
            End If
        Next
        Return (New CompositeValue(Me, Vals))
    End Function

    ''' <summary>
    ''' Checks only that the name and type lists have equal length; the member types themselves are
    ''' not validated.
    ''' </summary>
    Public Overrides Function Valid() As Boolean
        If (m_Names.Count <> m_Types.Count) Then
            Return (False)
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Splits the list of composites into one list per member position and passes it, with the
    ''' matching member of the hint, to that member's type. The first member whose type returns an
    ''' array other than Nothing supplies the whole result, and later members are not asked. Every
    ''' element of V must be a CompositeValue, because the cast result is used directly.
    ''' </summary>
    Public Overrides Function ToDoubleArray(V As List(Of ASValue), incHint As ASValue) As Double()
        If (Not IsAddable) Then
            Return (Nothing)
        End If
        Dim Hint As CompositeValue
        Dim SubList As New List(Of ASValue)
        Hint = TryCast(incHint, CompositeValue)
        For i As Integer = 0 To m_Types.Count - 1
            ' SubList is reused for each member, so it is cleared before that member's values are
            ' gathered.
            SubList.Clear()
            For j As Integer = 0 To V.Count - 1
                SubList.Add(TryCast(V.Item(j), CompositeValue).GetValue(i))
            Next
            ' A hint that is Nothing or is not a CompositeValue passes Nothing to every member.
            Dim SubHint As ASValue = If(Hint IsNot Nothing, Hint.GetValue(i), Nothing)
            Dim Result As Double() = m_Types.Item(i).ToDoubleArray(SubList, SubHint)
            If (Result IsNot Nothing) Then
                Return (Result)
            End If
        Next
        Return (Nothing)
    End Function

    ''' <summary>
    ''' Renders the value as space-separated member texts without names.
    ''' </summary>
    Public Overloads Function ToUserString(Val As CompositeValue, Maxlen As Integer) As String
        Return (ToUserStringCat(Val, Maxlen))
    End Function

    ''' <summary>
    ''' Returns True only if every member lies between the matching members of the bounds, so the
    ''' range is a box and not a lexicographic interval. For example, (5, 0) with bounds (1, 1) and
    ''' (9, 9) is False, because the second member is out of range. It returns False when the type
    ''' is not addable.
    ''' </summary>
    Public Overrides Function Between(Oval As ASValue, Ofirst As ASValue, Olast As ASValue) As Boolean
        Dim FirstVal, LastVal As CompositeValue
        Dim ThisVal As CompositeValue = TryCast(Oval, CompositeValue)
        FirstVal = TryCast(Ofirst, CompositeValue)
        LastVal = TryCast(Olast, CompositeValue)
        If (Not IsAddable) Then
            Return (False)
        End If
        For i As Integer = 0 To m_Names.Count - 1
            If (Not m_Types.Item(i).Between(ThisVal.GetValue(i), FirstVal.GetValue(i), LastVal.GetValue(i))) Then
                Return (False)
            End If
        Next
        Return (True)
    End Function

    ''' <summary>
    ''' Interpolates each member with the same Ratio, and returns Nothing if the type is not addable
    ''' or any member result is Nothing.
    ''' </summary>
    Public Overrides Function Interpolate(Ov1 As ASValue, Ov2 As ASValue, Ratio As Double) As ASValue
        Dim C1 As CompositeValue = TryCast(Ov1, CompositeValue)
        Dim C2 As CompositeValue = TryCast(Ov2, CompositeValue)
        If (Not IsAddable) Then
            Return (Nothing)
        End If
        Dim Vals As New List(Of ASValue)
        For i As Integer = 0 To m_Names.Count - 1
            Vals.Add(m_Types.Item(i).Interpolate(C1.GetValue(i), C2.GetValue(i), Ratio))
            If (Vals.Item(i) Is Nothing) Then
                Return (Nothing)
            End If
        Next
        Return (New CompositeValue(Me, Vals))
    End Function

    ''' <summary>
    ''' Calls ClearAllRefs on each member type, then empties and drops both lists; after this every
    ''' member method that reads the lists throws.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        If (Not IsNothing(m_Names)) Then
            m_Names.Clear()
            m_Names = Nothing
        End If
        If (Not IsNothing(m_Types)) Then
            For Each thisType As ASType In m_Types
                thisType.ClearAllRefs()
            Next
            m_Types.Clear()
            m_Types = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Appends each factor's DataType and Name in order, so a second call adds the factors again
    ''' after the existing members. Addability is then recomputed: it is True if all member types
    ''' are addable and turns False at the first one that is not. An empty factor list gives True.
    ''' </summary>
    Public Sub SetFactors(theFactors As List(Of Factor))
        Dim NewNames As List(Of String)
        Dim NewTypes As New List(Of ASType)
        NewNames = New List(Of String)
        For Each thisFactor As Factor In theFactors
            m_Types.Add(thisFactor.DataType)
            m_Names.Add(thisFactor.Name)
        Next
        m_Names.AddRange(NewNames)
        m_Types.AddRange(NewTypes)
        m_IsAddable = True
        For Each thisType As ASType In m_Types
            If (Not thisType.IsAddable) Then
                m_IsAddable = False
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' The name count serves as the member count; it matches the type count whenever Valid holds.
    ''' </summary>
    Public Function GetNumMembers() As Integer
        Return (m_Names.Count)
    End Function

    Public Function GetMemberType(i As Integer) As ASType
        Return (m_Types.Item(i))
    End Function

    Public Function getMemberName(i As Integer) As String
        Return (m_Names.Item(i).ToString())
    End Function

    Public Function getMemberNames() As List(Of String)
        ' Returns the internal list itself, so a caller that changes it changes this type's names
        ' and can break the pairing with m_Types.
        Return (m_Names)
    End Function

    ''' <summary>
    ''' Case-sensitive linear search that returns the first matching index, or -1 when no member has
    ''' that name.
    ''' </summary>
    Public Function GetMemberNumber(Name As String) As Integer
        For i As Integer = 0 To m_Names.Count - 1
            If (m_Names.Item(i).ToString().Equals(Name)) Then
                Return (i)
            End If
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Builds "name value" pairs separated by spaces, so members A and B holding 1 and 2 give "A 1
    ''' B 2". Each value is rendered with a large limit, so the text is cut only once, at the end.
    ''' </summary>
    Public Function toUserStringWithNames(Val As CompositeValue, Maxlen As Integer) As String
        Dim rval As String = String.Empty
        For i As Integer = 0 To m_Names.Count - 1
            If (i > 0) Then
                rval &= " "
            End If
            rval = rval & m_Names.Item(i).ToString() & " " & Val.GetValue(i).ToUserString(100000)
        Next
        ' Cuts the text to Maxlen - 4 characters and appends " ...", so the result is exactly
        ' Maxlen long; for Maxlen 10 that is 6 characters plus " ...". A Maxlen below 4 makes
        ' Substring throw.
        If (rval.Length > Maxlen) Then
            Return (rval.Substring(0, Maxlen - 4) & " ...")
        End If
        Return (rval)
    End Function

    ''' <summary>
    ''' Works like toUserStringWithNames but leaves out the names, so values 1 and 2 give "1 2".
    ''' </summary>
    Public Function ToUserStringCat(Val As CompositeValue, Maxlen As Integer) As String
        Dim rval As String = String.Empty
        For i As Integer = 0 To m_Names.Count - 1
            If (i > 0) Then
                rval &= " "
            End If
            rval &= Val.GetValue(i).ToUserString(100000)
        Next
        If (rval.Length > Maxlen) Then
            Return (rval.Substring(0, Maxlen - 4) & " ...")
        End If
        Return (rval)
    End Function

End Class
