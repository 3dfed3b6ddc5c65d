' Defines an enumerated value type whose allowed values are a list of EnumEntry objects held in
' m_Values. ReadXML loads the type's properties, then appends one EnumEntry for each child of an
' AllEnumerationValues node. WriteXML writes the entries back under that element name when the
' list is not empty. Text from callers or editors becomes an EnumValue through StringToValue,
' which uses GetEnumEntry to match display text, entry text or an integer code. Add and Subtract
' give Nothing and IsAddable is False, while Compare orders values by their entries' integer
' codes.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Xml

Public Class EnumType
    Inherits ASType
    ''' <summary>
    ''' Allowed entries in insertion order. GetEnumEntry returns the first match in this order, so
    ''' an earlier entry wins when two share a text or code.
    ''' </summary>
    Private m_Values As New List(Of EnumEntry)

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal theVals As List(Of EnumEntry))
        MyBase.New
        ' Copies the entry references into the type's own list, so later changes to the caller's
        ' list do not alter the type.
        m_Values.AddRange(theVals)
    End Sub

    Public Overrides Function ReadXML(ByVal aNode As Xml.XmlNode) As Boolean
        Dim success As Boolean = True
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If
            ' A missing AllEnumerationValues node is not an error and leaves the list unchanged.
            Dim theBuckets As XmlNode = aNode.SelectSingleNode("AllEnumerationValues")
            If Not IsNothing(theBuckets) Then
                For Each aChild As XmlNode In theBuckets.ChildNodes
                    Dim theVal As New EnumEntry
                    theVal.ReadXML(aChild)
                    ' Entries are appended to whatever the list already holds, so reading into a
                    ' type built with entries adds to them rather than replacing them.
                    m_Values.Add(theVal)
                Next
            End If
            Return True
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex)
            Return False
        End Try
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
        Dim success As Boolean = True
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
                Return False
            End If

            If m_Values.Count > 0 Then
                OutFile.WriteStartElement("AllEnumerationValues")
                For Each aval As EnumEntry In m_Values
                    aval.WriteXML(OutFile)
                Next
                OutFile.WriteEndElement()    '/AllEnumerationValues
            End If

            ' Closes the element that WritePropertiesToXML, called with False, left open, so the
            ' values list ends up nested inside the type's element.
            OutFile.WriteEndElement()
        Catch ex As Exception
            Messages.RaiseOnError_Exception(ex)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function Add(ByVal Val1 As ASValue,
                         ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Compare(ByVal Val1 As ASValue,
                             ByVal Val2 As ASValue) As Integer
        Try
            Dim v1 As EnumValue = CType(Val1, EnumValue)
            Dim v2 As EnumValue = CType(Val2, EnumValue)
            ' Orders values by integer code: codes 5 and 2 give 3, so Val1 sorts after Val2. A
            ' failed cast or a value with no entry throws, is reported, and gives 1.
            Return v1.Value.EnumValue - v2.Value.EnumValue
        Catch ex As Exception
            ' if we got here we are not trying to compare like objects, so return positive
            ' to indicate that we think val1 > val2
            Messages.RaiseOnError_Exception(ex, True)
        End Try
        Return 1

    End Function

    Public Overrides Function GetValueType() As Type
        Return GetType(EnumValue)
    End Function

    Public Overrides ReadOnly Property IsAddable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function StringToValue(ByVal Val As String,
                                    Optional ByVal WarnIfCantCreate As Boolean = False) As ASValue
        ' Matches on display text, entry text or integer code. With no match the result is
        ' Nothing, with a warning first when asked.
        Dim ee As EnumEntry = GetEnumEntry(Val)
        If Not IsNothing(ee) Then
            Return New EnumValue(Me, ee)
        End If
        If WarnIfCantCreate Then
            ASEnvironment.Msg(Messages.InvalidEnumValue(Val), MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return Nothing
    End Function

    Default Public Overrides ReadOnly Property EditorDataToASValue(ByVal theED As EditorData, ByVal theFactor As Factor) As ASValue
        Get
            'don't need theFactor for enumeration values, just value can be converted.
            Return StringToValue(theED.Value1)
        End Get
    End Property

    Public Overrides Function Subtract(ByVal Val1 As ASValue, ByVal Val2 As ASValue) As ASValue
        Return Nothing
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Overrides Function IsValidValue(ByVal Val As ASValue, Optional ByVal WarnIfFalse As Boolean = False) As Boolean
        Dim tempv As EnumValue = TryCast(Val, EnumValue)
        If Not IsNothing(tempv) Then
            ' Membership uses List.Contains, which relies on the entry's Equals, so the entry must
            ' match one held by this type.
            Dim contained As Boolean = m_Values.Contains(tempv.Value)
            If Not contained AndAlso WarnIfFalse Then
                ASEnvironment.Msg(Messages.InvalidEnumValue(tempv.Value.DisplayAs), MsgBoxStyle.Exclamation, "Invalid Value")
            End If
            Return contained
        ElseIf WarnIfFalse Then
            ASEnvironment.Msg("Can't convert the value to an valid enumerated type.", MsgBoxStyle.Exclamation, "Invalid Value")
        End If
        Return False

    End Function

    Public Overrides ReadOnly Property ValidEditorDataForType(ByVal theEditdata As EditorData) As Boolean
        Get
            ' Passes True so that a bad string warns the user. Unlike IntegerType, no range check
            ' follows, because a successful lookup is the only test.
            Dim aval As ASValue = StringToValue(theEditdata.Value1, True)
            If IsNothing(aval) Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public Overrides Sub ClearAllRefs()
        If Not IsNothing(m_Values) Then
            m_Values.Clear()
            m_Values = Nothing
        End If
    End Sub

    <SkipXMLReadWrite()>
    Public Property EnumValues() As List(Of EnumEntry)
        Get
            ' The getter returns a copy, so changing the returned list does not change the type.
            ' Assign the property to replace the entries.
            Dim theList As New List(Of EnumEntry)
            theList.AddRange(m_Values)
            Return theList
        End Get
        Set(value As List(Of EnumEntry))
            ' Clears before adding, so assigning the getter's own copy back leaves the entries as
            ' they were.
            m_Values.Clear()
            m_Values.AddRange(value)
        End Set
    End Property

    Public Function GetEnumEntry(ByVal theVal As String) As EnumEntry
        ' Also prepares an integer form of theVal so that entries can match by code. IsNumeric
        ' accepts text such as "3.7", which CInt rounds to 4 and so matches code 4. It also
        ' accepts "1e20", whose overflow is caught, and then no code match is tried.
        Dim intCheck As Boolean = False
        Dim theInt As Integer = Integer.MinValue
        If IsNumeric(theVal) Then
            Try
                theInt = CInt(theVal)
                intCheck = True
            Catch ex As OverflowException
                intCheck = False
            End Try
        End If
        ' Within each entry, display text is tried first, then entry text, then code, and the
        ' first entry matching any of them wins. For example, "2" returns an earlier entry whose
        ' DisplayAs is "2" before a later entry whose code is 2.
        For Each aVal As EnumEntry In m_Values
            If aVal.DisplayAs = theVal Then
                Return aVal
            End If
            If aVal.Entry = theVal Then
                Return aVal
            End If
            If intCheck Then
                If aVal.EnumValue = theInt Then
                    Return aVal
                End If
            End If
        Next
        Return Nothing
    End Function
End Class
