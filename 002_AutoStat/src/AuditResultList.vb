' Keeps at most one audit result per audit type, each holding a list of message strings, and
' reports an error when any stored list is non-empty. UpdateResults creates or refills a type's
' slot, Results and HasError read the slots, and Clear empties them. WriteXML and ReadXML
' round-trip the slots as one element per type containing Result elements.
Imports System.Xml
Imports System.Collections.Generic

Public Class AuditResult

    Public Enum AuditType As Integer
        Message = 0
        AutoMod = 1
        Response = 2
    End Enum

    Private m_Type As AuditType = AuditType.AutoMod
    Private m_Results As New List(Of String)

    ''' <summary>
    ''' Copies the given strings into this object's own list, so later changes to the caller's list
    ''' are not seen; Nothing leaves the list empty.
    ''' </summary>
    Public Sub New(ByVal theType As AuditType, _
            Optional ByVal theResults As List(Of String) = Nothing)
        m_Type = theType
        If Not IsNothing(theResults) Then
            m_Results.AddRange(theResults)
        End If
    End Sub

    Public ReadOnly Property Type() As AuditType
        Get
            Return m_Type
        End Get
    End Property

    <SkipXMLReadWrite()> _
    Public Property Results() As IList(Of String)
        Get
            ' A read-only wrapper, so callers can change the strings only through the setter.
            Return m_Results.AsReadOnly()
        End Get
        Set(ByVal value As IList(Of String))
            m_Results.Clear()
            m_Results.AddRange(value)
        End Set
    End Property

    Public ReadOnly Property IsError() As Boolean
        Get
            ' An empty list counts as no error, so a slot can exist without making HasError true.
            Return m_Results.Count > 0
        End Get
    End Property


End Class

Public Class AuditResultList

    ''' <summary>
    ''' One slot per AuditType, indexed by the enum value (Message 0, AutoMod 1, Response 2).
    ''' </summary>
    Private m_AuditResults() As AuditResult = {Nothing, _
                                               Nothing, _
                                               Nothing}

    Public Function HasError() As Boolean
        ' if a CheckResult exists and has any results, then 
        ' THERE IS AN ERROR.
        For Each checkResult As AuditResult In m_AuditResults
            If Not IsNothing(checkResult) AndAlso checkResult.IsError Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub UpdateResults(ByVal theType As AuditResult.AuditType, ByVal theResults As List(Of String))
        ' The enum value is the array index, so Response (2) fills the third slot.
        If IsNothing(m_AuditResults(theType)) Then
            m_AuditResults(theType) = New AuditResult(theType, theResults)
        Else
            ' An existing slot keeps its object and only its strings are replaced.
            m_AuditResults(theType).Results = theResults
        End If
    End Sub

    ''' <summary>
    ''' Results come in enum order with empty slots skipped; if only Response is set, one item is
    ''' returned.
    ''' </summary>
    Public Function Results() As IList(Of AuditResult)
        Dim allResults As New List(Of AuditResult)
        For Each aResult As AuditResult In m_AuditResults
            If Not IsNothing(aResult) Then
                allResults.Add(aResult)
            End If
        Next
        Return allResults.AsReadOnly()
    End Function

    Public Sub Clear()
        Dim i As Integer
        For i = 0 To m_AuditResults.Length - 1
            m_AuditResults(i) = Nothing
        Next
    End Sub

    Public Function ReadXML(ByVal aNode As Xml.XmlNode) As Boolean
        Try
            ' Slots are not cleared first, so types missing from the XML keep their earlier
            ' results.
            For Each typeNode As XmlNode In aNode.ChildNodes
                Dim theType As AuditResult.AuditType
                Dim theResults As New List(Of String)
                ' An element name that is not an AuditType name makes Enum.Parse throw, so the
                ' method returns False after keeping any slots already updated.
                theType = CType(System.Enum.Parse(GetType(AuditResult.AuditType), typeNode.Name), AuditResult.AuditType)
                For Each childNode As XmlNode In typeNode.ChildNodes
                    theResults.Add(childNode.InnerText)
                Next
                UpdateResults(theType, theResults)
            Next
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True

    End Function

    Public Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean

        OutFile.WriteStartElement(GetType(AuditResultList).ToString())
        For Each aResult As AuditResult In m_AuditResults
            If Not IsNothing(aResult) Then
                ' Types with no strings are still written, and reading them back gives a slot with
                ' no error.
                OutFile.WriteStartElement(aResult.Type.ToString())
                For Each aResultString As String In aResult.Results
                    OutFile.WriteElementString("Result", aResultString)
                Next
                OutFile.WriteEndElement()
            End If
        Next
        OutFile.WriteEndElement()

        Return True

    End Function

End Class
