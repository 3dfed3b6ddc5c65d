' Defines an audit rule that compares a named response against a threshold held by the AuditDef
' base. ReadXML loads the properties and accepts the rule only when the response name is set and
' found in ResponseContainer; WriteXML writes the properties back, and DoCompare evaluates a
' textual comparison operator on two values.
Imports System.Xml
Imports AutoStat.AutoModSchema

Public Class ResponseAuditDef
    Inherits AuditDef

#Region "Vars"
    Private m_ResponseName As String = String.Empty

#End Region

#Region "Construction"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal theResponseName As String, _
                   ByVal theCompare As String, _
                   ByVal theValue As Double)

        MyBase.New(theCompare, theValue)
        m_ResponseName = theResponseName
    End Sub
#End Region

#Region "Serialization"
    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean

        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If

            ' An empty name and an unknown name both raise an error and reject the rule;
            ' exceptions during lookup are reported and also return False.
            If ResponseName <> String.Empty Then
                Dim aResp As Response = ResponseContainer.Get(ResponseName)
                If IsNothing(aResp) Then
                    ASConst.Messages.RaiseOnError( _
                        ASConst.Messages.ReadErrorObjectNotDefined("Response", _
                        ResponseName, "Response Audit"), ASConst.MsgType.eERROR)
                    Return False
                End If
            Else
                ASConst.Messages.RaiseOnError( _
                    ASConst.Messages.ReadErrorObjectNotDefined("Response", _
                    "n/a", "Response Audit"), ASConst.MsgType.eERROR)
                Return False
            End If

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function
    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim theReturnVal As Boolean = True

        Try

            ' A writer failure or a reported exception returns False; otherwise the result is
            ' True.
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True) Then
                Return False
            End If

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return theReturnVal
    End Function
#End Region

#Region "Properties"
    Public Property ResponseName() As String
        Get
            Return m_ResponseName
        End Get
        Set(ByVal value As String)
            m_ResponseName = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Evaluates val1 compare val2 with the operator given as text, e.g. (3, "&lt;=", 3) gives
    ''' True. An unrecognized operator returns Nothing, which converts to False in this Boolean
    ''' function, unlike AutoModAuditDef.AuditFailed, which returns True for an unknown operator.
    ''' </summary>
    Public Function DoCompare(ByVal val1 As Double, ByVal compare As String, ByVal val2 As Double) As Boolean
        Select Case compare
            Case "<"
                Return val1 < val2
            Case ">"
                Return val1 > val2
            Case "<="
                Return val1 <= val2
            Case ">="
                Return val1 >= val2
            Case "="
                Return val1 = val2
            Case "<>"
                Return val1 <> val2
            Case Else
                Return Nothing
        End Select
    End Function
#End Region
End Class
