Imports System.Xml
Imports System.Collections.Generic

Public Class AuditContainer
    ''' <summary>
    ''' List of all Response Audit Definitions which will be executed
    ''' </summary>
    Private Shared m_AllResponseAudits As New List(Of ResponseAuditDef)
    ''' <summary>
    ''' List of all AutoMod Audit Definitions which will be executed
    ''' </summary>
    Private Shared m_AllAutoModAudits As New List(Of AutoModAuditDef)
    ''' <summary>
    ''' A limit on the number of audit results that will be seen before it is stopped and no more audits are run
    ''' The intent here is to not overload the Error List
    ''' </summary>
    Private Shared m_AuditResultLimit As Integer = 30
    ''' <summary>
    ''' List of strings to be searched for in the Error file.
    ''' </summary>
    Private Shared m_ErrorKeyWords As String = "Error Warning"
    ''' <summary>
    ''' Generate each of the audits as they are executed, successfull or not
    ''' </summary>
    Public Shared DEBUGAudits As Boolean = False


    ''' <summary>
    ''' A list of Audit definitions for all of the current AutoMod entities
    ''' </summary>
    Private Shared m_DefaultAutoModAuditDefs As List(Of AutoModAuditDef) = Nothing
    ''' <summary>
    ''' The mask used to generate the Default Auto Mod Auditing.
    ''' Basically Type, Entity, Report, Compare, Value
    ''' </summary>
    Private Shared m_DefaultAutoModAuditMask() As String = {"ProcessSystem,Process,Total Claim Count,=,the number,0", _
                            "ProcessSystem,Resource,Total Claim Count,=,the number,0", _
                            "ProcessSystem,Queue,Total Claim Count,=,the number,0", _
                            "ProcessSystem,OrderList,Total Usage,=,the number,0", _
                            "ProcessSystem,Block,Total Claim Count,=,the number,0", _
                            "ProcessSystem,Counter,Total Claim Count,=,the number,0", _
                            "ProcessSystem,Resource,Utilization,=,the number,1", _
                            "ProcessSystem,Counter,Utilization,=,the number,1", _
                            "ProcessSystem,Block,Utilization,=,the number,1", _
                            "ProcessSystemPowerFreeSystem,Motor,Percent Up,<,the number,.25", _
                            "ProcessSystemPowerFreeSystem,Photoeye,Percent Blocked,>,the number,.75", _
                            "ProcessSystemPowerFreeSystem,Photoeye,Percent Blocked,=,the number,0", _
                            "ProcessSystemPowerFreeSystem,Station,Total Claim Count,=,the number,0", _
                            "ProcessSystemPowerFreeSystem,Chain,Total Claim Count,=,the number,0", _
                            "ProcessSystemPowerFreeSystem,Carrier,Vehicle Type's Max Time In Current Status,>,theSnap length times,.5", _
                            "ProcessSystemPathMoverSystem,Vehicle,Vehicle Type's Max Time In Current Status,>,theSnap length times,.5", _
                            "ProcessSystemASRSSystem,SRM,Vehicle Type's Max Time In Current Status,>,theSnap length times,.5", _
                            "ProcessSystemRobotSystem,Robot,Vehicle Type's Max Time In Current Status,>,theSnap length times,.5", _
                            "ProcessSystemConveyorSystem,Motor,Percent Up,=,the number,0", _
                            "ProcessSystemConveyorSystem,Photoeye,Percent_Blocked,=,the number,1", _
                            "ProcessSystemConveyorSystem,Photoeye,Percent_Blocked,=,the number,0", _
                            "ProcessSystemConveyorSystem,Station,Total Claim Count,=,the number,0", _
                            "ProcessSystemConveyorSystem,Section,Total Claim Count,=,the number,0"}


    Public Delegate Sub OnAuditChangedDelegate()
    Public Shared Event OnAuditDefinitionChanged As OnAuditChangedDelegate
    Public Shared Event OnAuditResultsChanged As OnAuditChangedDelegate

    ''' <summary>
    ''' A list of audit reports, their associated audit definitions.
    ''' When Data Tables are created on the Project Explorer,
    ''' they are turned into selectable report files
    ''' </summary>
    Private Shared m_AutoModAuditReportFiles As New Dictionary(Of String, List(Of AutoModAuditDef))

    ' Classes cannot be public default constructors
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Runs once, on first use of the class. The handlers are never removed, so the container
    ''' follows every later model close and response deletion.
    ''' </summary>
    Shared Sub New()
        ' Listen to the ASModel's OnModelClosed event
        ' So the container can be cleared when a new model is loaded
        AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
        ' Listen to the ResponseConatiner's OnResponseDeleted event
        ' So, if a response is deleted, all associated Audit Responses will be deleted
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
    End Sub

    Public Shared Function ReadXML(ByVal InFile As System.Xml.XmlDocument) As Boolean
        Try
            ' The element name is the full type name, the same one WriteXML writes. With no such
            ' element nothing is loaded and True is returned. Audits read here are appended to the
            ' current lists, which are not cleared first.
            Dim mainNodes As XmlNodeList = InFile.DocumentElement.SelectNodes(GetType(AuditContainer).ToString)
            If mainNodes.Count = 1 Then
                Dim mainNode As XmlNode = mainNodes.Item(0)
                Dim childNodes As XmlNodeList
                Dim childNode As XmlNode
                Dim theRADef As ResponseAuditDef
                Dim theAMDef As AutoModAuditDef

                'get response audits
                childNodes = mainNode.SelectNodes(GetType(ResponseAuditDef).ToString)
                For Each childNode In childNodes
                    theRADef = New ResponseAuditDef
                    ' A definition whose own ReadXML returns False is dropped without any message.
                    If theRADef.ReadXML(childNode) Then
                        AddResponseAudit(theRADef)
                    End If
                Next

                'get automod audits
                childNodes = mainNode.SelectNodes(GetType(AutoModAuditDef).ToString)
                For Each childNode In childNodes
                    theAMDef = New AutoModAuditDef
                    If theAMDef.ReadXML(childNode) Then
                        AddAutoModAudit(theAMDef)
                    End If
                Next

                'get the limit for the number of the audit warnings to be displayed
                AuditResultLimit = ASEnvironment.XML.GetIntegerAttribute(mainNode, "AuditResultLimit", AuditResultLimit)
                'get the list of error to look for
                ErrorKeyWords = ASEnvironment.XML.GetStringAttribute(mainNode, "ErrorKeyWords", ErrorKeyWords)
            ElseIf mainNodes.Count > 1 Then
                ' This is caught just below, so more than one container element shows a message
                ' and returns False with nothing loaded. An exception inside the loops instead
                ' leaves the audits read so far in place.
                Throw New NotSupportedException(ASConst.Messages.INVALID_FORMAT(IO.Path.GetFileName(InFile.BaseURI)))
            End If
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True
    End Function
    Public Shared Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        ' The two attributes must be written before the child elements, because XmlTextWriter
        ' cannot add attributes once element content has started. The element name must match the
        ' one ReadXML selects.
        OutFile.WriteStartElement(GetType(AuditContainer).ToString)

        ' Save the list of Audit Error limits
        OutFile.WriteAttributeString("AuditResultLimit", m_AuditResultLimit.ToString)
        ' Save the List of Error Key Words to search for
        OutFile.WriteAttributeString("ErrorKeyWords", m_ErrorKeyWords)

        ' Save the list of response audit defs
        For Each aResponseDef As ResponseAuditDef In m_AllResponseAudits
            aResponseDef.WriteXML(OutFile)
        Next
        ' Save the list of automod audit defs
        For Each aAMDef As AutoModAuditDef In m_AllAutoModAudits
            aAMDef.WriteXML(OutFile)
        Next

        OutFile.WriteEndElement()
        ' Writer exceptions are not caught here; they reach the caller.
        Return True
    End Function

    ''' <summary>
    ''' Get or set the limit of audit results
    ''' to be processed and inserted into the Error List
    ''' may be changed from the Preferences Dialog
    ''' </summary>
    Public Shared Property AuditResultLimit() As Integer
        Get
            Return m_AuditResultLimit
        End Get
        Set(ByVal value As Integer)
            m_AuditResultLimit = value
        End Set
    End Property
    Public Shared Property ErrorKeyWords() As String
        Get
            Return m_ErrorKeyWords
        End Get
        Set(ByVal value As String)
            m_ErrorKeyWords = value
        End Set
    End Property
    ''' <summary>
    ''' All of the Response Audits that will be executed
    ''' </summary>
    Public Shared ReadOnly Property AllResponseAudits() As IList(Of ResponseAuditDef)
        Get
            ' The wrapper is a live view: later changes to the list show through it, but callers
            ' cannot add or remove.
            Return m_AllResponseAudits.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' All of the AutoMod Entity Audits that will be executed
    ''' </summary>
    Public Shared ReadOnly Property AllAutoModAudits() As IList(Of AutoModAuditDef)
        Get
            Return m_AllAutoModAudits.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' Returns a list of all default AutoMod Audit Definitions
    ''' </summary>
    Public Shared Function DefaultAutoModAuditDefs() As IList(Of AutoModAuditDef)
        ' Built once against the model open at that moment, then cached until ResetContainer sets
        ' it back to Nothing.
        If IsNothing(m_DefaultAutoModAuditDefs) Then
            ' Generate the list of default AutoMod Audit Definitions
            GenerateDefaultAutoModAudits()
        End If
        Return m_DefaultAutoModAuditDefs.AsReadOnly()
    End Function

    ''' <summary>
    ''' Return the list of Audit Reports, and their associated Audit Definitions
    ''' </summary>
    Public Shared Function AutoModAuditReportFiles() As Dictionary(Of String, List(Of AutoModAuditDef))
        ' Rebuilt only while empty. Only CreateAutoModAuditList and ResetContainer clear it, so
        ' audits added by ReadXML after it was built do not appear. If every audit is InError it
        ' stays empty and is rebuilt on each call. The live dictionary is returned, so changes
        ' made by callers alter the cache.
        If m_AutoModAuditReportFiles.Count = 0 Then
            GenerateAutoModAuditReportFiles()
        End If
        Return m_AutoModAuditReportFiles
    End Function

    ''' <summary>
    ''' Shared events can only be raised from inside the declaring class, so this lets other code
    ''' signal new results.
    ''' </summary>
    Public Shared Sub RaiseOnAuditResultsChangedEvent()
        RaiseEvent OnAuditResultsChanged()
    End Sub


    ' ================================================================================================
    ' PRIVATE METHODS
    ' ================================================================================================

    Private Shared Function AddResponseAudit(ByVal theAudit As ResponseAuditDef) As Boolean
        m_AllResponseAudits.Add(theAudit)
        Return True
    End Function
    Private Shared Function AddAutoModAudit(ByVal theAudit As AutoModAuditDef) As Boolean
        m_AllAutoModAudits.Add(theAudit)
        Return True
    End Function

    ''' <summary>
    ''' Get the Audit Results from the DataGridView
    ''' And create a new (clean) set of audit definitions.
    ''' If the DataGridView is empty, m_AllResponseAudits will be empty when the process is complete.
    ''' </summary>
    Public Shared Sub CreateResponseAuditList(ByVal theDGV As DataGridView)
        ' The old list is cleared before the rows are read. An empty cell in column 0 or 1, or a
        ' non-numeric column 2, throws part-way. That leaves only the rows read so far and raises
        ' no event.
        m_AllResponseAudits.Clear()
        Dim dgvRow As DataGridViewRow
        For Each dgvRow In theDGV.Rows
            m_AllResponseAudits.Add(New ResponseAuditDef( _
                                    dgvRow.Cells(0).Value.ToString, _
                                    dgvRow.Cells(1).Value.ToString, _
                                    CDbl(dgvRow.Cells(2).Value.ToString)))
        Next
        RaiseEvent OnAuditDefinitionChanged()
    End Sub

    ''' <summary>
    ''' Create the container of AutoMod Entity Audits
    ''' Use the DataGridView to construct the AutoModAuditDef
    ''' and update the report file listings (changes in the DataGridView)
    ''' </summary>
    Public Shared Sub CreateAutoModAuditList(ByVal theDGV As DataGridView)
        ' Clearing the report-file cache makes the next AutoModAuditReportFiles call regroup the
        ' new audits.
        m_AutoModAuditReportFiles.Clear()
        m_AllAutoModAudits.Clear()
        Dim dgvRow As DataGridViewRow
        Dim critCell As String
        For Each dgvRow In theDGV.Rows
            critCell = String.Empty
            ' Column 7 is the only optional cell; when empty it becomes an empty string. Columns 0
            ' to 6 must hold values, and column 5 must be numeric.
            If Not IsNothing(dgvRow.Cells(7).Value) Then critCell = dgvRow.Cells(7).Value.ToString
            m_AllAutoModAudits.Add(New AutoModAuditDef( _
                                    dgvRow.Cells(0).Value.ToString, _
                                    dgvRow.Cells(1).Value.ToString, _
                                    dgvRow.Cells(2).Value.ToString, _
                                    dgvRow.Cells(3).Value.ToString, _
                                    dgvRow.Cells(4).Value.ToString, _
                                    CDbl(dgvRow.Cells(5).Value.ToString), _
                                    dgvRow.Cells(6).Value.ToString, _
                                    critCell))
        Next
        RaiseEvent OnAuditDefinitionChanged()
    End Sub

    Private Shared Sub GenerateDefaultAutoModAudits()
        If IsNothing(m_DefaultAutoModAuditDefs) Then
            m_DefaultAutoModAuditDefs = New List(Of AutoModAuditDef)

            Dim aEntity As ASEntity
            Dim checkString As AMString
            Dim responseEntities As List(Of ASEntity)

            ' Mask fields by index: 0 system type name, 1 entity type, 2 report, 3 compare, 4
            ' value kind, 5 amount. For example, "ProcessSystemConveyorSystem,Station,Total Claim
            ' Count,=,the number,0" yields one audit per ProcessSystemConveyorSystem that passes
            ' the type check and has Station entities.
            For Each theAudit As String In m_DefaultAutoModAuditMask
                ' Break up the audit mask
                Dim auditSplit() As String = theAudit.Split(","c)
                ' automod system stuff is special. 
                ' i don't want to audit these.
                If auditSplit(0).EndsWith("ProcessSystem") Then
                    ' Only the plain "ProcessSystem" entries end this way, so the first nine mask
                    ' entries never produce audits. "ProcessSystemPowerFreeSystem" ends in
                    ' "FreeSystem" and is kept.
                    Continue For
                End If
                Dim auditAmount As Double = Double.NaN
                Try
                    ' If field 5 does not parse, the error is reported and the audits below are
                    ' still created with NaN as the amount.
                    auditAmount = Convert.ToDouble(auditSplit(5))
                Catch ex As FormatException
                    ASConst.Messages.RaiseOnError("Bad value : " & auditSplit(5), ASConst.MsgType.eERROR)
                End Try

                For Each aEntity In ASModel.AutoModModel.Definition.Systems().Values
                    ' This is an exact match on the runtime type's full name, so field 0 must be a
                    ' class name in AutoStat.AutoModSchema; a subclass does not match.
                    If aEntity.GetType.ToString = "AutoStat.AutoModSchema." & auditSplit(0) Then
                        Dim isTypeValid As Boolean = ASModel.AutoModModel.Definition.ValidEntityTypeForSystem(aEntity, auditSplit(1))

                        ' Skips only this system; the remaining systems are still checked.
                        If isTypeValid = False Then Continue For

                        checkString = New AMString
                        checkString.Value = auditSplit(1)
                        ' now check to see if it has any of that type defined
                        ' remember if there are no definitions of that type for that system
                        ' the model still knows about it: it just returns an empty list
                        responseEntities = ASModel.AutoModModel.Definition.ResponseEntitiesForType(aEntity, checkString)

                        ' if there are entities defined, create the audit
                        If Not (responseEntities Is Nothing) AndAlso responseEntities.Count <> 0 Then
                            If (responseEntities.Count > 0) Then
                                ' The audit is named after the system, not a single entity, with
                                ' "Except for" and an empty criteria string.
                                Dim aAudit As New AutoModAuditDef(aEntity.Name, auditSplit(1), auditSplit(2), auditSplit(3), auditSplit(4), auditAmount, "Except for", String.Empty)
                                m_DefaultAutoModAuditDefs.Add(aAudit)
                            End If
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Load each of the Audit Definitions and create the
    ''' list of Audit Reports, and their associated Audit Definitions
    ''' </summary>
    Private Shared Sub GenerateAutoModAuditReportFiles()
        Dim theAuditList As List(Of AutoModAuditDef)
        For Each theAuditDef As AutoModAuditDef In AllAutoModAudits
            ' InError audits are left out of every report-file group. Groups keep the order of
            ' AllAutoModAudits.
            If Not theAuditDef.InError Then
                If m_AutoModAuditReportFiles.ContainsKey(theAuditDef.ReportFileName) Then
                    m_AutoModAuditReportFiles(theAuditDef.ReportFileName).Add(theAuditDef)
                Else
                    theAuditList = New List(Of AutoModAuditDef)
                    theAuditList.Add(theAuditDef)
                    m_AutoModAuditReportFiles.Add(theAuditDef.ReportFileName, theAuditList)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Remove any deleted response's associated audit responses from the list of all audit responses
    ''' </summary>
    ''' <param name="theResponses">List of deleted response objects</param>
    Private Shared Sub OnResponseDeleted_Handler(ByVal theResponses As System.Collections.Generic.List(Of Object))
        ' Temporary list to hold the list of audit responses to be deleted
        ' This is to avoid modifying a collection in a For Each loop
        Dim theRemoveList As New List(Of ResponseAuditDef)
        ' Each item is cast to Response; any other object type throws InvalidCastException.
        For Each aDelResponse As Response In theResponses
            For Each theAudit As ResponseAuditDef In m_AllResponseAudits
                If theAudit.ResponseName = aDelResponse.Name Then
                    theRemoveList.Add(theAudit)
                End If
            Next
        Next

        ' Now that the list of audits to be deleted has been built
        ' Delete those responses from m_AllResponseAudits
        For Each theAudit As ResponseAuditDef In theRemoveList
            m_AllResponseAudits.Remove(theAudit)
        Next
    End Sub

    ''' <summary>
    ''' Called when ASModel raises the On Model Closed Event
    ''' All audit definitions for the Current Model will be removed
    ''' from the container
    ''' </summary>
    Private Shared Sub ResetContainer()
        m_AllResponseAudits.Clear()
        m_AllAutoModAudits.Clear()
        ' These must match the field initializers so a reset container behaves like a fresh one.
        m_AuditResultLimit = 30
        m_ErrorKeyWords = "Error Warning"
        DEBUGAudits = False

        If Not IsNothing(m_DefaultAutoModAuditDefs) Then
            ' Clearing also empties any read-only views already handed out. Setting Nothing makes
            ' the next request rebuild against the newly loaded model.
            m_DefaultAutoModAuditDefs.Clear()
            m_DefaultAutoModAuditDefs = Nothing
        End If
        ' Report-file groups are rebuilt on the next request.
        m_AutoModAuditReportFiles.Clear()
    End Sub

    Public Class Auditor
        ''' <summary>
        ''' The results of the executed audits
        ''' </summary>
        Private Shared m_Results As New List(Of String)

        Private Sub New()

        End Sub

        Public Shared Sub Reset()
            ' Results returns this same list object, so callers holding it see it emptied.
            m_Results.Clear()
        End Sub

        ''' <summary>
        ''' Execute an AutoMod Entity Audit on TheEntity with
        ''' the value theValue
        ''' </summary>
        ''' <param name="theAudit">The AutoMod Audit Def to be evaluated</param>
        ''' <param name="theEntity">The AutoMod Entity</param>
        ''' <param name="theValue">The value of that entity</param>
        ''' <param name="theSnapLength">The length of the snap</param>
        Public Shared Sub ExecuteAudit(ByVal theAudit As AutoModAuditDef, _
                        ByVal theEntity As ASEntity, _
                        ByVal theValue As Double, _
                        ByVal theSnapLength As Double)

            ' Check to ensure that the Value is a number
            ' when inside the AutoMod AuditDef
            If Not Double.IsNaN(theValue) Then
                ' Value is a number
                ' Now, does the value falls within the AutoModAuditDef limits?
                If theAudit.AuditFailed(theValue, theSnapLength) Then
                    ' Value falls outsdie the AutoModAuditDef limits
                    m_Results.Add(ASConst.AuditMessages.AutoModOutOfRange(theAudit, theEntity, theValue))
                Else
                    ' Success entries go into the same result list as failures.
                    If DEBUGAudits Then
                        ' Value falls within the limits of the AutoModAuditDef
                        m_Results.Add("<DBG-SUCCESS> Val = " & theValue.ToString & _
                                      " Ent = " & theEntity.ToString & _
                                      " Audit = " & theAudit.ToString)
                    End If
                End If
            Else
                ' The value was not a number
                m_Results.Add(ASConst.AuditMessages.AutoModValueError(theAudit, theEntity))
            End If
        End Sub

        ''' <summary>
        ''' Search the message file of the run for the error key words
        ''' </summary>
        ''' <param name="theRun">The run to be processsed</param>
        Public Shared Sub ExecuteMsgFileAudit(ByVal theRun As Run)
            ' This clears every earlier result, including those from ExecuteAudit, so it must run
            ' before the entity audits of the same pass.
            Reset()

            ' Nothing also equals String.Empty in Visual Basic, so an unset keyword list also ends
            ' here, leaving an empty result list.
            If AuditContainer.ErrorKeyWords = String.Empty Then Return

            Dim messageFile As String = IO.Path.Combine(theRun.ReportPath, ASModel.Model.PathInfo.MessageFileName)
            ' A missing file is recorded as a result, not thrown.
            If Not IO.File.Exists(messageFile) Then
                m_Results.Add(ASConst.AuditMessages.NoMessageFile(messageFile))
                Return
            End If

            ' Keywords are space-separated and matched case-insensitively as substrings. For
            ' example, "Error Warning" gives {"error","warning"}, so a line containing "Errors"
            ' matches. A keyword cannot contain a space.
            Dim ErrorKeys() As String = AuditContainer.ErrorKeyWords.ToLower.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

            'process the file
            Dim MsgReader As System.IO.StreamReader = Nothing
            Dim aLine As String = Nothing
            Dim sKey As String
            Dim fileLineNumber As Long = 0
            Try
                MsgReader = New System.IO.StreamReader(messageFile)
                aLine = MsgReader.ReadLine
                While aLine IsNot Nothing
                    ' Line numbers in results start at 1.
                    fileLineNumber += 1
                    For Each sKey In ErrorKeys
                        If aLine.ToLower.Contains(sKey) Then
                            m_Results.Add(ASConst.AuditMessages.MessageFileAuditResult(fileLineNumber, aLine))
                            ' Each line is reported at most once, even when it holds several
                            ' keywords.
                            Exit For
                        End If
                    Next
                    aLine = MsgReader.ReadLine
                End While
            Catch ex As Exception
                ' Lines already matched stay in the results ahead of this entry.
                m_Results.Add(ASConst.AuditMessages.ErrorProcessingMessageFile(messageFile))
                ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Finally
                ' Keeps a failure to close from propagating out of the Finally block.
                Try
                    If Not IsNothing(MsgReader) Then MsgReader.Close()
                Catch ignoreEx As Exception

                End Try
            End Try
        End Sub

        Public Shared Function Results() As List(Of String)
            ' The live shared list is returned, not a copy.
            Return m_Results
        End Function
    End Class
End Class
