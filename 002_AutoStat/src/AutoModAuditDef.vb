' Defines an audit rule that checks one statistic of AutoMod entities against a threshold and
' resolves the entities and statistic it refers to. ReadXML loads the settings and rejects the
' rule unless the system, each listed entity and the statistic exist in the model definition. The
' accessors StatResp, EntityList, ReportFileName and InError share lazily built state: the first
' of them to be called runs Initialize once, which picks the statistic response, the report file
' name and the entities to audit. AuditFailed then compares a measured value to the threshold
' passed to the AuditDef base, optionally scaled by snap length.
Imports System.Xml
Imports System.Collections.Generic
Imports AutoStat.AutoModSchema


Public Class AutoModAuditDef
    Inherits AuditDef
#Region "Vars"
    Protected m_System As String = String.Empty
    Protected m_EntityType As String = String.Empty
    Protected m_Statistic As String = String.Empty
    Protected m_ValueType As String = String.Empty
    Protected m_Type As String = String.Empty
    ''' <summary>
    ''' Entity names joined by ", "; ReadXML and Initialize split on that exact two-character
    ''' separator, so names separated by a bare comma are treated as one name.
    ''' </summary>
    Protected m_Entities As String = String.Empty
    ''' <summary>
    ''' Results of Initialize, meaningful only once m_Initialized is True; read them through the
    ''' accessor functions, which trigger Initialize, rather than directly.
    ''' </summary>
    Private m_StatResp As AutoModSchema.Response = Nothing
    Private m_EntList As New List(Of ASEntity)
    Private m_ReportFileName As String = String.Empty
    Private m_Initialized As Boolean = False
    Private m_InError As Boolean = False
#End Region

#Region "Consts"
    ''' <summary>
    ''' Values of Type: ONLY_CHECK audits just the listed entities and EXCEPT_FOR audits all but
    ''' them; when names are listed, Initialize treats any Type other than ONLY_CHECK as exclusion.
    ''' </summary>
    Public Const EXCEPT_FOR As String = "Except for"
    Public Const ONLY_CHECK As String = "Only check"
    ''' <summary>
    ''' When ValueType equals this, AuditFailed multiplies the threshold by the snap length.
    ''' </summary>
    Public Const VT_SNAPLEN As String = "theSnap length times"
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal theSystem As String, _
                   ByVal theEntType As String, _
                   ByVal theStat As String, _
                   ByVal theCompare As String, _
                   ByVal theValueType As String, _
                   ByVal theValue As Double, _
                   ByVal theType As String, _
                   ByVal theEntities As String)

        MyBase.New(theCompare, theValue)
        m_System = theSystem
        m_EntityType = theEntType
        m_Statistic = theStat
        m_ValueType = theValueType
        m_Type = theType
        m_Entities = theEntities
    End Sub

#Region "Serialization"
    Public Overrides Function ReadXML(ByVal aNode As XmlNode) As Boolean

        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If

            ' Each check returns False on the first missing piece; an empty System or EntityType
            ' fails without a message, while an unknown object or an empty Statistic raises an
            ' error.
            If System = String.Empty Then
                Return False
            End If
            ' A system name that the definition cannot resolve yields Nothing, which is reported
            ' as an undefined System.
            Dim theEnt As ASEntity = ASModel.AutoModModel.Definition(System)
            If IsNothing(theEnt) Then
                ASConst.Messages.RaiseOnError( _
                    ASConst.Messages.ReadErrorObjectNotDefined("System", _
                    System, "AutoMod Audit"), ASConst.MsgType.eERROR)
                Return False
            End If

            If EntityType = String.Empty Then
                Return False
            End If

            Dim strList As New List(Of String)
            ' Empty entries are dropped, so an empty Entities string validates no entities and
            ' passes this step.
            strList.AddRange(m_Entities.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries))
            For Each entity As String In strList
                ' Each listed name must exist as an entity of EntityType within the resolved
                ' system.
                Dim ent As ASEntity = ASModel.AutoModModel.Definition.Entity(theEnt, New AMString(EntityType), entity)
                If IsNothing(ent) Then
                    ASConst.Messages.RaiseOnError( _
                        ASConst.Messages.ReadErrorObjectNotDefined(EntityType, _
                        entity, "AutoMod Audit"), ASConst.MsgType.eERROR)
                    Return False
                End If
            Next

            Dim theResp As AutoModSchema.Response = Nothing
            If Statistic <> String.Empty Then
                ' The response is looked up here only to validate the name; Initialize resolves
                ' and keeps it later.
                theResp = ASModel.AutoModModel.Definition.Statistic(theEnt, New AMString(EntityType), New AMString(Statistic), Nothing)
                If IsNothing(theResp) Then
                    ASConst.Messages.RaiseOnError( _
                        ASConst.Messages.ReadErrorObjectNotDefined("Statistic", Statistic, "AutoMod Audit"), _
                        ASConst.MsgType.eERROR)
                    Return False
                End If
            Else
                ASConst.Messages.RaiseOnError( _
                        ASConst.Messages.ReadErrorObjectNotDefined("Statistic", "n/a", "AutoMod Audit"), _
                        ASConst.MsgType.eERROR)
                Return False
            End If

        Catch ex As Exception
            ' Any exception during loading or lookup is reported and becomes a False result
            ' instead of propagating.
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Writes all properties; a writer failure or a reported exception returns False.
    ''' </summary>
    Public Overrides Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        Dim theReturnVal As Boolean = True

        Try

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
    Public Property System() As String
        Get
            Return m_System
        End Get
        Set(ByVal value As String)
            m_System = value
        End Set
    End Property
    Public Property EntityType() As String
        Get
            Return m_EntityType
        End Get
        Set(ByVal value As String)
            m_EntityType = value
        End Set
    End Property
    Public Property Statistic() As String
        Get
            Return m_Statistic
        End Get
        Set(ByVal value As String)
            m_Statistic = value
        End Set
    End Property
    Public Property ValueType() As String
        Get
            Return m_ValueType
        End Get
        Set(ByVal value As String)
            m_ValueType = value
        End Set
    End Property
    Public Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal value As String)
            m_Type = value
        End Set
    End Property
    Public Property Entities() As String
        Get
            Return m_Entities
        End Get
        Set(ByVal value As String)
            m_Entities = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' StatResp, EntityList, ReportFileName and InError all initialize on first use; since
    ''' Initialize marks itself done even when it fails, a failed lookup is not retried and later
    ''' calls return the same empty or error state.
    ''' </summary>
    Public Function StatResp() As AutoModSchema.Response
        If Not m_Initialized Then
            Initialize()
        End If

        Return m_StatResp
    End Function
    Public Function EntityList() As List(Of ASEntity)
        If Not m_Initialized Then
            Initialize()
        End If

        Return m_EntList
    End Function
    Public Function ReportFileName() As String
        If Not m_Initialized Then
            Initialize()
        End If

        Return m_ReportFileName
    End Function
    Public Function InError() As Boolean
        If Not m_Initialized Then
            Initialize()
        End If

        Return m_InError
    End Function
    ''' <summary>
    ''' Returns True when the statistic meets the Compare/Value condition. Example: Value 0.5 with
    ''' ValueType VT_SNAPLEN and snap length 1000 gives a threshold of 500, so Compare "&gt;" with
    ''' theStatVal 600 returns True. An unrecognized Compare also returns True, counting as a
    ''' failure.
    ''' </summary>
    Public Function AuditFailed(ByVal theStatVal As Double, ByVal theSnapLen As Double) As Boolean
        Dim val As Double = Value
        If ValueType = VT_SNAPLEN Then
            val = val * theSnapLen
        End If

        Select Case Compare
            Case "<"
                Return theStatVal < val
            Case ">"
                Return theStatVal > val
            Case "<="
                Return theStatVal <= val
            Case ">="
                Return theStatVal >= val
            Case "="
                Return theStatVal = val
            Case "<>"
                Return theStatVal <> val
            Case Else
                Return True
        End Select
    End Function
    Public Overrides Function ToString() As String
        ' Joins the last two names with "and": for "A, B, C" LastIndexOf gives 4, and Substring(5)
        ' keeps the leading space, giving "A, B and C". A single name is used as is, and an empty
        ' list shows N/A.
        Dim myEntities As String = "N/A"
        If m_Entities <> String.Empty Then
            Dim commaIndex As Integer = m_Entities.LastIndexOf(", ")
            If commaIndex > 0 AndAlso commaIndex < (m_Entities.Length - 1) Then
                myEntities = m_Entities.Substring(0, commaIndex) & " and" & m_Entities.Substring(commaIndex + 1)
            Else
                myEntities = m_Entities
            End If
        End If

        ' Arguments are placed by index, so EntityType appears before System in the text although
        ' it comes second in the argument list.
        Return String.Format("Show entities of type {1} in system {0} whose {2} is {3} {4} {5} ({6} {7}).", _
                             System, EntityType, Statistic, Compare, ValueType, Value, Type, myEntities)
    End Function

    ''' <summary>
    ''' Walks the system's response entity types until one matches m_EntityType by text, then picks
    ''' the statistic and the audited entities for that type alone; if no type matches, m_StatResp
    ''' stays Nothing and the missing-statistic warning follows.
    ''' </summary>
    Private Sub Initialize()
        Dim theSysEnt As ASEntity = ASModel.AutoModModel.Definition(m_System)
        Dim entTypes As List(Of AMString) = ASModel.AutoModModel.Definition.ResponseEntityTypesForSystem(theSysEnt)
        For Each entType As AMString In entTypes
            If entType.ToString = m_EntityType Then
                Dim allEntities As List(Of ASEntity)
                Dim stats As List(Of AutoModSchema.Response) = ASModel.AutoModModel.Definition.StatisticsForType(theSysEnt, entType, Nothing)
                For Each resp As AutoModSchema.Response In stats
                    If CType(resp, ASEntity).ToString = m_Statistic Then
                        m_StatResp = resp
                        ' Report name is the system name, the response type's table name and
                        ' ".rep", e.g. system Plant with table Loads gives Plant.Loads.rep.
                        m_ReportFileName = theSysEnt.Name & "." & m_StatResp.Type.TableName & ".rep"
                        Exit For
                    End If
                Next

                allEntities = New List(Of ASEntity)
                allEntities.AddRange(ASModel.AutoModModel.Definition.ResponseEntitiesForType(theSysEnt, entType))

                ' With no names listed, only EXCEPT_FOR means audit every entity; any other Type
                ' leaves the list empty, which later raises the no-entities warning.
                If m_Entities = String.Empty Then
                    If m_Type <> AutoModAuditDef.EXCEPT_FOR Then
                        Exit For
                    Else
                        m_EntList.AddRange(allEntities)
                    End If
                Else
                    Dim checkList As New List(Of String)
                    checkList.AddRange(m_Entities.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries))

                    ' Membership is tested on ToString with List.Contains; with ONLY_CHECK an
                    ' entity is kept when listed, otherwise when not listed. Example: list "A, B"
                    ' and entities A, B, C give A and B for ONLY_CHECK and C for EXCEPT_FOR.
                    Dim auditIfContained As Boolean = (m_Type = AutoModAuditDef.ONLY_CHECK)

                    For Each ent As ASEntity In allEntities
                        Dim contained As Boolean = checkList.Contains(ent.ToString)

                        If contained = auditIfContained Then
                            m_EntList.Add(ent)
                        End If
                    Next
                End If
                ' Only the first matching entity type is used.
                Exit For
            End If
        Next

        ' A missing statistic is reported ahead of an empty entity list; both set m_InError and
        ' raise warnings rather than errors.
        If IsNothing(m_StatResp) Then
            m_InError = True
            ASConst.Messages.RaiseOnError(ASConst.AuditMessages.CantFindStatistic(Me), ASConst.MsgType.eWARNING)
        ElseIf m_EntList.Count = 0 Then
            m_InError = True
            ASConst.Messages.RaiseOnError(ASConst.AuditMessages.CantFindEntitiesToAudit(Me), ASConst.MsgType.eWARNING)
        Else
            m_InError = False
        End If

        m_Initialized = True
    End Sub
#End Region
End Class
