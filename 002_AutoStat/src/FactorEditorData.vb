''' <summary>
''' Holds the values that editor controls exchange with other classes, in three layers. EditorData
''' carries five string slots, a flag and a type-name string. FactorEditorData ties an ordered list
''' of EditorData to one Factor and an editor kind. ComboFactorEditorData keys several
''' FactorEditorData by factor name. Both factor classes implement IFactorEditorData, so callers can
''' ask either one for the editor type, first entry or entry list. They save to XML as an element
''' named after the runtime type, with a FactorName attribute and one nested child per entry, and
''' reading resolves that name through FactorContainer.
''' </summary>
Public Class EditorData
    Implements IComparer

    ' EditorDatas are used to exchange data from controls to other classes
    ' Since Value entries can change their types all data is converted to strings
    ' The datatype contains the type
    ' BoolValue is used for check boxes

    Private m_Values() As String = {String.Empty, String.Empty, String.Empty, _
                                    String.Empty, String.Empty}
    Private m_BoolValue As Boolean = False
    ''' <summary>
    ''' ToString compares this against GetType(...).ToString of the known value types, so it must
    ''' hold that exact type-name text for the special display orders to apply.
    ''' </summary>
    Private m_DataType As String = String.Empty

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies the arguments into slots 0 to 4 in order without checks. Because VB string comparison
    ''' treats Nothing like an empty string, a Nothing slot behaves as empty in Equals and ToString.
    ''' </summary>
    Public Sub New(ByVal Val1 As String, ByVal Val2 As String, ByVal Val3 As String, _
                   ByVal Val4 As String, ByVal Val5 As String, ByVal BoolValue As Boolean, _
                   ByVal theDataType As String)
        m_Values(0) = Val1
        m_Values(1) = Val2
        m_Values(2) = Val3
        m_Values(3) = Val4
        m_Values(4) = Val5
        m_BoolValue = BoolValue
        m_DataType = theDataType
    End Sub

    ''' <summary>
    ''' Value1 to Value5 read and write slots 0 to 4 of m_Values directly.
    ''' </summary>
    Public Property Value1() As String
        Get
            Return m_Values(0)
        End Get
        Set(ByVal value As String)
            m_Values(0) = value
        End Set
    End Property

    Public Property Value2() As String
        Get
            Return m_Values(1)
        End Get
        Set(ByVal value As String)
            m_Values(1) = value
        End Set
    End Property

    Public Property Value3() As String
        Get
            Return m_Values(2)
        End Get
        Set(ByVal value As String)
            m_Values(2) = value
        End Set
    End Property

    Public Property Value4() As String
        Get
            Return m_Values(3)
        End Get
        Set(ByVal value As String)
            m_Values(3) = value
        End Set
    End Property

    Public Property Value5() As String
        Get
            Return m_Values(4)
        End Get
        Set(ByVal value As String)
            m_Values(4) = value
        End Set
    End Property

    Public Property BoolValue() As Boolean
        Get
            Return m_BoolValue
        End Get
        Set(ByVal value As Boolean)
            m_BoolValue = value
        End Set
    End Property

    Public Property DataType() As String
        Get
            Return m_DataType
        End Get
        Set(ByVal value As String)
            m_DataType = value
        End Set
    End Property

    ''' <summary>
    ''' Two instances are equal only if all five slots, the flag and the type name match, compared
    ''' with VB's string operator.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim theData As EditorData = TryCast(obj, EditorData)
        If IsNothing(theData) Then Return False
        If m_Values(0) <> theData.m_Values(0) Then Return False
        If m_Values(1) <> theData.m_Values(1) Then Return False
        If m_Values(2) <> theData.m_Values(2) Then Return False
        If m_Values(3) <> theData.m_Values(3) Then Return False
        If m_Values(4) <> theData.m_Values(4) Then Return False
        If m_BoolValue <> theData.m_BoolValue Then Return False
        If m_DataType <> theData.m_DataType Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Passes Me to the shared XML helper and returns its success flag unchanged.
    ''' </summary>
    Public Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
    End Function

    ''' <summary>
    ''' Writing also goes through the shared helper with Me, mirroring ReadXML.
    ''' </summary>
    Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
    End Function

    Public Overrides Function ToString() As String
        ' A boolean entry displays only its flag, ignoring all string slots.
        If DataType = GetType(BooleanType).ToString Then
            Return m_BoolValue.ToString
        End If
        Dim Result As String = String.Empty
        Dim i As Integer
        ' usedEnums lists slot indices in display order. For NumbersAndUnitType the order becomes
        ' 0,2,1,3,4, so Value1="10", Value2="", Value3="m" gives "10 m". For DistributionType it
        ' becomes 0,2,3,4,1, so Value1="N", Value2="x", Value3="5", Value4="1" gives "N 5 1 x".
        Dim usedEnums() As Integer = {0, 1, 2, 3, 4}
        If DataType = GetType(NumbersAndUnitType).ToString Then
            usedEnums(1) = 2 ' Using Units as Value 2
            usedEnums(2) = 1
        ElseIf DataType = GetType(DistributionType).ToString Then
            usedEnums(1) = 2
            usedEnums(2) = 3
            usedEnums(3) = 4
            usedEnums(4) = 1 ' To be displayed last
        End If
        For Each i In usedEnums
            ' Empty slots are skipped, so the single-space separator is added only between
            ' non-empty values.
            If m_Values(i) <> String.Empty Then
                If Result = String.Empty Then
                    Result = m_Values(i)
                Else
                    Result = Result & " " & m_Values(i)
                End If
            End If
        Next
        ' When every slot is empty, the text is a visible placeholder, and Compare then sorts by
        ' that placeholder text.
        If Result = String.Empty Then Result = "(Empty String)"
        Return Result
    End Function

    ''' <summary>
    ''' Uses only x and y, never Me, so any instance can serve as the comparer. If either argument
    ''' is not an EditorData, the pair counts as equal (0).
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim Facx As EditorData = TryCast(x, EditorData)
        Dim Facy As EditorData = TryCast(y, EditorData)
        If IsNothing(Facx) OrElse IsNothing(Facy) Then
            Return 0
        End If
        ' Sort is only usefull on single values
        ' Number sort is specfied since otherwise 1 10 2 10 would be a sorted list
        If IsNumeric(Facx.Value1) AndAlso IsNumeric(Facy.Value1) Then
            ' Only Value1 is compared numerically, through the sign of the difference. For
            ' example, "2" against "10" gives -8, so the result is -1. If either side is not
            ' numeric, both fall back to a case-insensitive compare of their display text.
            Dim xVal As Double = CDbl(Facx.Value1) - CDbl(Facy.Value1)
            If xVal < 0 Then Return -1
            If xVal > 0 Then Return +1
            Return 0
        Else
            Return String.Compare(Facx.ToString, Facy.ToString, True)
        End If
    End Function

End Class

''' <summary>
''' Binds one Factor to an editor kind and an ordered list of entries. A new instance starts as
''' OneEntry with an empty list.
''' </summary>
Public Class FactorEditorData
    Implements IFactorEditorData

    Public Enum EditorType
        BeginEndIncrement
        HighLow
        OneEntry
        MultiEntry
    End Enum

    Private m_Factor As Factor = Nothing
    Private m_EditorType As EditorType = EditorType.OneEntry
    ''' <summary>
    ''' Insertion order matters: GetEditorData returns the first entry, and Equals compares entries
    ''' position by position.
    ''' </summary>
    Private m_EditorData As New List(Of EditorData)

    Public Sub New()
    End Sub
    Public Sub New(ByVal theFactor As Factor, ByVal theEditortype As EditorType)
        m_Factor = theFactor
        m_EditorType = theEditortype
    End Sub

    Public Sub DebugPrint() Implements IFactorEditorData.DebugPrint
        Dim theText As String = String.Empty
        For Each theEditorData As EditorData In m_EditorData
            If theText = String.Empty Then
                theText = theEditorData.Value1
            Else
                theText = theText & " - " & theEditorData.Value1
            End If
        Next
    End Sub

    Public Property Factor() As Factor Implements IFactorEditorData.Factor
        Get
            Return m_Factor
        End Get
        Set(ByVal value As Factor)
            m_Factor = value
        End Set
    End Property

    Public Function HasFactor(ByVal theFactor As Factor) As Boolean Implements IFactorEditorData.HasFactor
        ' Matches by reference identity, not by factor name.
        Return m_Factor Is theFactor
    End Function

    ''' <summary>
    ''' The argument is ignored; the stored Type is returned whatever factor is passed.
    ''' </summary>
    Public Function GetEditorType(Optional ByVal theFactor As Factor = Nothing) As FactorEditorData.EditorType Implements IFactorEditorData.GetEditorType
        Return [Type]
    End Function

    Public Property [Type]() As EditorType
        Get
            Return m_EditorType
        End Get
        Set(ByVal value As EditorType)
            m_EditorType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first entry, or Nothing when the list is empty. The factor argument is ignored.
    ''' </summary>
    Public Function GetEditorData(Optional ByVal theFactor As Factor = Nothing) As EditorData Implements IFactorEditorData.GetEditorData
        If m_EditorData.Count > 0 Then
            Return m_EditorData.Item(0)
        Else
            Return Nothing
        End If
    End Function

    Public Function GetEditorDataList(Optional ByVal theFactor As Factor = Nothing) As List(Of EditorData) Implements IFactorEditorData.GetEditorDataList
        ' Returns the live list itself, so callers that add or remove items change this object.
        Return m_EditorData
    End Function

    Public Sub AddEditorData(ByVal theEditorData As EditorData)
        ' A Nothing entry is dropped rather than stored.
        If Not IsNothing(theEditorData) Then
            m_EditorData.Add(theEditorData)
        End If
    End Sub

    Public Sub ReplaceEditorData(ByVal theEditorData As EditorData)
        ' Clears before adding, so passing Nothing leaves the list empty.
        m_EditorData.Clear()
        AddEditorData(theEditorData)
    End Sub

    ''' <summary>
    ''' Requires the same Factor instance, the same editor kind and equal entries in the same order.
    ''' The same entries in a different order are not equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim theData As FactorEditorData = TryCast(obj, FactorEditorData)
        If IsNothing(theData) Then Return False
        ' Factor
        If m_Factor Is theData.m_Factor = False Then Return False
        ' type
        If m_EditorType <> theData.m_EditorType Then Return False
        ' The values
        If m_EditorData.Count <> theData.m_EditorData.Count Then Return False
        For i As Integer = 0 To m_EditorData.Count - 1
            If m_EditorData(i).Equals(theData.m_EditorData(i)) = False Then Return False
        Next
        Return True
    End Function

    Public Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean Implements IFactorEditorData.ReadXML
        ' Factor
        Dim FactorName As String = ASEnvironment.XML.GetStringAttribute(aNode, "FactorName", String.Empty)
        ' A missing attribute yields an empty name. If the lookup finds no factor, an error is
        ' raised and False is returned before the type or any entries are read.
        m_Factor = FactorContainer.Get(FactorName)
        If IsNothing(m_Factor) Then
            ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("Factor", FactorName, "Constant Factor Value"), ASConst.MsgType.eERROR)
            Return False
        End If

        'the type
        m_EditorType = ASEnvironment.XML.GetEnumDataEditTypeAttribute(aNode, "Type", m_EditorType)

        ' The values
        For Each theNode As System.Xml.XmlNode In aNode.ChildNodes
            ' Each child node becomes one entry. The child's ReadXML result is not checked, and
            ' entries are appended to whatever the list already holds.
            Dim newEditorData As New EditorData
            newEditorData.ReadXML(theNode)
            AddEditorData(newEditorData)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Resets the type to BeginEndIncrement rather than the OneEntry default, and leaves the list
    ''' reference as Nothing.
    ''' </summary>
    Public Sub ClearAllRefs()
        m_Factor = Nothing
        m_EditorType = EditorType.BeginEndIncrement
        If Not IsNothing(m_EditorData) Then
            m_EditorData.Clear()
            m_EditorData = Nothing
        End If
    End Sub

    Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean Implements IFactorEditorData.WriteXML
        Try
            ' Both attributes are written right after the start element, before any child entry
            ' element. XmlTextWriter accepts attributes only at that point.
            OutFile.WriteStartElement(Me.GetType.ToString)
            ' Factor
            OutFile.WriteStartAttribute("FactorName")
            ' A Nothing factor throws here; the Catch reports it and returns False.
            OutFile.WriteString(m_Factor.Name)
            OutFile.WriteEndAttribute()
            ' Type 
            OutFile.WriteStartAttribute("Type")
            OutFile.WriteString(m_EditorType.ToString)
            OutFile.WriteEndAttribute()

            ' The values
            For Each theEditorData As EditorData In m_EditorData
                ' Each entry writes its own nested element through the shared helper. Per-entry
                ' results are not checked.
                theEditorData.WriteXML(OutFile)
            Next
            OutFile.WriteEndElement()

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function


End Class

''' <summary>
''' Groups the editor data of several factors under one owning Factor. Queries route to the child
''' whose factor name matches the argument.
''' </summary>
Public Class ComboFactorEditorData
    Implements IFactorEditorData

    Private m_Factor As Factor = Nothing
    ''' <summary>
    ''' Keyed by Factor.Name, so two different factors with the same name share one slot.
    ''' </summary>
    Private m_FactorEditorData As New Dictionary(Of String, FactorEditorData)

    Public Sub New()
    End Sub
    Public Sub New(ByVal theFactor As Factor)
        m_Factor = theFactor
    End Sub

    Public Sub DebugPrint() Implements IFactorEditorData.DebugPrint
        For Each theFactorEditorData As FactorEditorData In m_FactorEditorData.Values
            theFactorEditorData.DebugPrint()
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when no factor is passed or no child matches its name. Otherwise it returns
    ''' that child's first entry.
    ''' </summary>
    Public Function GetEditorData(Optional ByVal theFactor As Factor = Nothing) As EditorData Implements IFactorEditorData.GetEditorData
        If Not IsNothing(theFactor) Then
            If m_FactorEditorData.ContainsKey(theFactor.Name) Then
                Return m_FactorEditorData.Item(theFactor.Name).GetEditorData(theFactor)
            End If
        End If
        Return Nothing
    End Function
    Public Function GetEditorDataList(Optional ByVal theFactor As Factor = Nothing) As List(Of EditorData) Implements IFactorEditorData.GetEditorDataList
        If Not IsNothing(theFactor) Then
            If m_FactorEditorData.ContainsKey(theFactor.Name) Then
                Return m_FactorEditorData.Item(theFactor.Name).GetEditorDataList(theFactor)
            End If
        End If
        Return Nothing
   End Function

    ''' <summary>
    ''' Falls back to OneEntry when no factor is passed or no child matches, as in a new
    ''' FactorEditorData.
    ''' </summary>
    Public Function GetEditorType(Optional ByVal theFactor As Factor = Nothing) As AutoStat.FactorEditorData.EditorType Implements IFactorEditorData.GetEditorType
        If Not IsNothing(theFactor) Then
            If m_FactorEditorData.ContainsKey(theFactor.Name) Then
                Return m_FactorEditorData.Item(theFactor.Name).GetEditorType(theFactor)
            End If
        End If
        Return AutoStat.FactorEditorData.EditorType.OneEntry
   End Function

    ''' <summary>
    ''' Exposes the live dictionary; changes made through it affect this object.
    ''' </summary>
    Public ReadOnly Property FactorEditorData() As Dictionary(Of String, FactorEditorData)
        Get
            Return m_FactorEditorData
        End Get
    End Property

    Public Sub AddFactorEditorData(ByVal theFactorEditorData As FactorEditorData)
        ' A second entry for the same factor name replaces the first, so the last one added wins.
        If m_FactorEditorData.ContainsKey(theFactorEditorData.Factor.Name) Then
            ' We replace since data may be different (happens!)
            m_FactorEditorData.Item(theFactorEditorData.Factor.Name) = theFactorEditorData
        Else
            m_FactorEditorData.Add(theFactorEditorData.Factor.Name, theFactorEditorData)
        End If
    End Sub


    Public Property Factor() As Factor Implements IFactorEditorData.Factor
        Get
            Return m_Factor
        End Get
        Set(ByVal value As Factor)
            m_Factor = value
        End Set
    End Property

    Public Function HasFactor(ByVal theFactor As Factor) As Boolean Implements IFactorEditorData.HasFactor
        ' True if the owning factor is the same instance. Otherwise it checks whether any child is
        ' keyed by that factor's name.
        If m_Factor Is theFactor Then Return True
        Return m_FactorEditorData.ContainsKey(theFactor.Name)
   End Function

    ''' <summary>
    ''' Ignores the owning Factor. Both sides need the same number of children, and each child must
    ''' have an equal counterpart under the same name. TryGetValue sets theOtherData to Nothing on a
    ''' miss, so reusing the variable across iterations cannot pass a stale match.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim theData As ComboFactorEditorData = TryCast(obj, ComboFactorEditorData)
        If IsNothing(theData) Then Return False
        If m_FactorEditorData.Count <> theData.m_FactorEditorData.Count Then Return False
        Dim theOtherData As FactorEditorData = Nothing
        For Each theFactorEditorData As FactorEditorData In m_FactorEditorData.Values
            theData.m_FactorEditorData.TryGetValue(theFactorEditorData.Factor.Name, theOtherData)
            If IsNothing(theOtherData) OrElse theFactorEditorData.Equals(theOtherData) = False Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Each child node is read as a FactorEditorData. Children whose factor cannot be resolved have
    ''' already raised their own error and are skipped, while the combo still returns True.
    ''' </summary>
    Public Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean Implements IFactorEditorData.ReadXML
        ' Factor
        Dim FactorName As String = ASEnvironment.XML.GetStringAttribute(aNode, "FactorName", String.Empty)
        m_Factor = FactorContainer.Get(FactorName)
        If IsNothing(m_Factor) Then
            ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("Factor", FactorName, "Constant Factor Value"), ASConst.MsgType.eERROR)
            Return False
        End If

        ' The values
        For Each theNode As System.Xml.XmlNode In aNode.ChildNodes
            Dim newEditorData As New FactorEditorData
            If newEditorData.ReadXML(theNode) Then
                AddFactorEditorData(newEditorData)
            End If
        Next
        Return True
    End Function

    Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean Implements IFactorEditorData.WriteXML
        Try
            ' Writes the same element and attribute layout as FactorEditorData, with each child
            ' written as its own nested element, in dictionary order.
            OutFile.WriteStartElement(Me.GetType.ToString)
            ' Factor
            OutFile.WriteStartAttribute("FactorName")
            OutFile.WriteString(m_Factor.Name)
            OutFile.WriteEndAttribute()
            ' The values
            For Each theFactorData As FactorEditorData In m_FactorEditorData.Values
                theFactorData.WriteXML(OutFile)
            Next
            OutFile.WriteEndElement()

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

End Class
