' Keeps the program's one shared registry of responses, indexed by integer KeyID and by name, with
' extra lists per response kind (AutoMod, ZalvaNex, user, optimization, combination). AddResponse
' and Delete keep every index in step under RespMutex, then raise the created or deleted events
' once the lock is released. ReadXML rebuilds the registry from a saved document and WriteXML
' writes it back. The Dependencies overloads walk these lists to find which combination and
' optimization responses rely on a factor, response or data file. Handlers attached in the shared
' constructor clear the registry when the model closes and rewrite definitions when names change.
Option Strict On
Imports System.Xml
Public NotInheritable Class ResponseContainer
#Region " Private Data "
    ''' <summary>
    ''' Master store keyed by KeyID. Whether a response is in the container is decided here, not by
    ''' name.
    ''' </summary>
    Private Shared m_AllResponses As New Dictionary(Of Integer, Response)
    ''' <summary>
    ''' Name index used by Get and ResponseExists(String). When two responses share a name, the
    ''' first one added keeps the entry.
    ''' </summary>
    Private Shared m_AllResponsesLegacy As New Dictionary(Of String, Response)
    Private Shared m_AutoModResponses As New List(Of AMResponse)
    Private Shared m_ZalvaNexResponses As New List(Of APResponse)
    Private Shared m_CombinationResponses As New List(Of CombinationResponse)
    Private Shared m_UserResponses As New List(Of UserResponse)
    Private Shared m_OptimizationResponses As New List(Of OptimizationResponse)
    ''' <summary>
    ''' Guards every collection above. SyncLock is reentrant on the same thread, so a locked member
    ''' may call another locked member.
    ''' </summary>
    Private Shared RespMutex As New Object
#End Region
#Region " Constructor "
    ''' <summary>
    ''' Private so the class cannot be instantiated; everything is reached through shared members.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Runs once, before the first use of any shared member, so the three handlers are attached
    ''' only after the class is first touched.
    ''' </summary>
    Shared Sub New()
        'add handler to reset container when solution closes
        AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
        'add handler to clear the cache in responses for a run when run is deleted
        AddHandler RunContainer.OnRunsDeleted, AddressOf OnRunsDeleted_Handler
        'add handler to update definitions when a factor is renamed
        AddHandler FactorContainer.OnFactorNameChanged, AddressOf OnFactorNameChanged_Handler
    End Sub
#End Region
#Region " Container Events "
    Public Delegate Sub OnReadResponsesFinishedDelegate()
    Public Delegate Sub OnResponseCreatedDelegate(ByVal theNewResponse As Response)
    Public Delegate Sub OnResponseDeletedDelegate(ByVal theResponses As List(Of Object))
    Public Delegate Sub OnResponseNameChangedDelegate(ByVal theResponse As Response, ByVal theOrginalName As String)

    ''' <summary>
    ''' Syncronizes with: AddResponse, DoZalvaNexulerSetup.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event OnResponseCreated As OnResponseCreatedDelegate
    ''' <summary>
    ''' Syncronizes with: AddResponse, DoZalvaNexulerSetup, DoAutoClusterAP.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event OnResponseCreatedGUI As OnResponseCreatedDelegate
    ''' <summary>
    ''' Syncronizes with: DeleteResponse, DoZalvaNexulerSetup.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event OnResponseDeleted As OnResponseDeletedDelegate
    ''' <summary>
    ''' Syncronizes with: ReadXML.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Event OnReadResponsesFinished As OnReadResponsesFinishedDelegate
    ''' <summary>
    ''' Raised by RaiseResponseNameChangedEvent after the name index is updated and before this
    ''' container rewrites dependent definitions.
    ''' </summary>
    Public Shared Event OnResponseNameChanged As OnResponseNameChangedDelegate
#End Region
    ''' <summary>
    ''' Works only with the child of the document root whose element name is the full type name of
    ''' this class. With no such child it returns True, reads nothing and raises no event. With more
    ''' than one, the NotSupportedException is caught below, a message is shown and False is
    ''' returned. Responses added before a failure stay in the container.
    ''' </summary>
    Public Shared Function ReadXML(ByVal InFile As XmlDocument) As Boolean
        Try
            ' Type.ToString gives the namespace-qualified name, so saved element names depend on
            ' the namespace.
            Dim rcNodes As XmlNodeList = InFile.DocumentElement.SelectNodes(GetType(ResponseContainer).ToString)
            If rcNodes.Count = 1 Then
                Dim rcNode As XmlNode = rcNodes.Item(0)

                Dim rNodes As XmlNodeList
                Dim rNode As XmlNode
                Dim tResp As Response

                'read data for AMResponses 
                If ASModel.Type = ASModel.ModelType.AutoMod Then
                    rNodes = rcNode.SelectNodes(GetType(AMResponse).ToString)
                    For Each rNode In rNodes
                        tResp = New AMResponse
                        ' A node whose ReadXML returns False is skipped. AddResponse is passed
                        ' True, so only OnResponseCreated fires and the GUI event stays quiet
                        ' during loading.
                        If tResp.ReadXML(rNode) AndAlso AddResponse(tResp, True) Then
                            'do nothing, just trying to AddResponse
                        End If
                    Next
                End If

                'read data for APResponses 
                If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                    rNodes = rcNode.SelectNodes(GetType(APResponse).ToString)
                    For Each rNode In rNodes
                        tResp = New APResponse
                        If tResp.ReadXML(rNode) AndAlso AddResponse(tResp, True) Then
                            'do nothing, just trying to AddResponse
                        End If
                    Next
                End If

                'read data for UserResponse
                rNodes = rcNode.SelectNodes(GetType(UserResponse).ToString)
                ' User and optimization responses load for every model type.
                For Each rNode In rNodes
                    tResp = New UserResponse
                    If tResp.ReadXML(rNode) AndAlso AddResponse(tResp, True) Then
                        'do nothing, just trying to AddResponse
                    End If
                Next

                'read data for OptimizationResponse
                rNodes = rcNode.SelectNodes(GetType(OptimizationResponse).ToString)
                For Each rNode In rNodes
                    tResp = New OptimizationResponse
                    If tResp.ReadXML(rNode) AndAlso AddResponse(tResp, True) Then
                        'do nothing, just trying to AddResponse
                    End If
                Next

                'read data for CombinationResponse
                rNodes = rcNode.SelectNodes(GetType(CombinationResponse).ToString)
                ' Combination nodes are read last, so every other kind is already in the container
                ' when they are added.
                For Each rNode In rNodes
                    tResp = New CombinationResponse
                    If tResp.ReadXML(rNode) AndAlso AddResponse(tResp, True) Then
                        'do nothing, just trying to AddResponse
                    End If
                Next

                ' Raised only when exactly one container node was found and every node was
                ' processed without an exception.
                RaiseEvent OnReadResponsesFinished()

            ElseIf rcNodes.Count > 1 Then
                Throw New NotSupportedException(ASConst.Messages.INVALID_FORMAT(System.IO.Path.GetFileName(InFile.BaseURI)))
            End If

        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes one container element with each response's own XML inside it, in dictionary
    ''' enumeration order rather than sorted order. Exceptions from the writer are not caught here;
    ''' SyncLock still releases the lock.
    ''' </summary>
    Public Shared Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
        SyncLock RespMutex
            OutFile.WriteStartElement(GetType(ResponseContainer).ToString)
            For Each rsp As Response In m_AllResponses.Values
                rsp.WriteXML(OutFile)
            Next
            OutFile.WriteEndElement()
            Return True
        End SyncLock
    End Function

    '''<summary> Gets all Responses in a read-only list (sorted by default response comparer). </summary>
    Public Shared ReadOnly Property AllResponses() As IList(Of Response)
        Get
            ' Builds a fresh sorted copy on each call, so callers may iterate it while the
            ' container changes.
            SyncLock RespMutex
                Dim sortedList As New List(Of Response)(m_AllResponses.Values)
                ' Uses the default comparer of Response, so the order follows its IComparable
                ' implementation.
                sortedList.Sort()
                Return sortedList.AsReadOnly
            End SyncLock
        End Get
    End Property

    '''<summary> Returns all Response file names (only filename, no path or extension). </summary>
    '''<remarks>Does not include 'period' for structExt</remarks>
    Public Shared ReadOnly Property UserResponseFileNames() As IList(Of String)
        Get
            ' Keeps names in order of first appearance and drops repeats. The Contains check is
            ' linear, so the work grows with the square of the user response count.
            SyncLock RespMutex
                Dim pFnames As New List(Of String)
                For Each r As UserResponse In m_UserResponses
                    If Not pFnames.Contains(r.FileName) Then pFnames.Add(r.FileName)
                Next
                Return pFnames.AsReadOnly
            End SyncLock
        End Get
    End Property

    '''<summary>Get list of Responses, excluding Combination type. Sorted alphabetically.</summary>
    Public Shared ReadOnly Property AllResponsesForComboResponseForm() As List(Of Response)
        Get
            ' AllResponses takes RespMutex again on the same thread, which is allowed. The result
            ' is a new, writable list that the caller owns.
            SyncLock RespMutex
                Dim lstResponse As New List(Of Response)
                For Each pcResponse As Response In AllResponses
                    If TypeOf pcResponse Is CombinationResponse Then
                        ' Exclude
                        Continue For
                    Else
                        lstResponse.Add(pcResponse)
                    End If
                Next
                ' The source is already sorted, so this sort does not change the order.
                lstResponse.Sort()
                Return lstResponse
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The new name must not already be in the name index, or Dictionary.Add throws. The entry
    ''' under the original name is removed whatever object it points to. Events run outside the
    ''' lock.
    ''' </summary>
    Public Shared Sub RaiseResponseNameChangedEvent(ByVal theResponse As Response, ByVal theOrginalName As String)
        SyncLock RespMutex
            m_AllResponsesLegacy.Remove(theOrginalName)
            m_AllResponsesLegacy.Add(theResponse.Name, theResponse)
        End SyncLock
        RaiseEvent OnResponseNameChanged(theResponse, theOrginalName)
        ' Called directly as well as through the event, so dependent definitions are updated even
        ' when no subscriber is attached.
        OnResponseNameChanged_Handler(theResponse, theOrginalName)
    End Sub

    ''' <summary>Create default response name and ensure it is unique by adding integer.</summary>
    Public Shared Function DefaultComboResponseName() As String
        ' Create default name.
        Dim sDefaultStartsWith As String = "Combo Response"
        ' Appends the smallest free counter. For example, if "Combo Response" and "Combo Response
        ' 1" exist, i reaches 2 and "Combo Response 2" is returned. The name is not reserved, so
        ' two calls made before either response is added return the same name.
        If sDefaultStartsWith <> String.Empty Then
            ' Check for uniqeness.
            Dim sDefault As String = sDefaultStartsWith
            Dim i As Integer = 0
            While (ResponseContainer.ResponseExists(sDefault))
                i += 1
                sDefault = sDefaultStartsWith & " " & i.ToString
            End While
            Return sDefault
        Else
            Return sDefaultStartsWith
        End If
    End Function

    ''' <summary>Only use when previously created logic dictates it is safe!</summary>
    ''' <param name="theResp"></param>
    Public Shared Function DEBUGONLY_AddResponse(ByVal theResp As Response) As Boolean
        ' Passes False, so both OnResponseCreated and OnResponseCreatedGUI fire.
        Return AddResponse(theResp, False)
    End Function
    Public Shared Function AddResponse(ByVal theParser As ASReportParser) As Boolean
        ' Adds the response the parser holds, with both created events raised.
        Return AddResponse(theParser.Response)
    End Function
    ''' <summary>
    ''' Returns False and raises nothing when the KeyID is already present. A response with a new
    ''' KeyID but a name already in use is still added; it just gets no name-index entry.
    ''' </summary>
    Private Shared Function AddResponse(ByVal theResponse As Response, Optional ByVal SkipGUIEvent As Boolean = False) As Boolean
        Dim responseAdded As Boolean = False
        SyncLock RespMutex
            If Not m_AllResponses.ContainsKey(theResponse.KeyID) Then
                'add response to dicitonary
                responseAdded = True
                m_AllResponses.Add(theResponse.KeyID, theResponse) 'use the ID to store this responose
                If Not m_AllResponsesLegacy.ContainsKey(theResponse.Name) Then m_AllResponsesLegacy.Add(theResponse.Name, theResponse)

                'add to appropiate list
                If TypeOf theResponse Is AMResponse Then
                    m_AutoModResponses.Add(CType(theResponse, AMResponse))
                ElseIf TypeOf theResponse Is APResponse Then
                    m_ZalvaNexResponses.Add(CType(theResponse, APResponse))
                ElseIf TypeOf theResponse Is OptimizationResponse Then
                    m_OptimizationResponses.Add(CType(theResponse, OptimizationResponse))
                ElseIf TypeOf theResponse Is CombinationResponse Then
                    m_CombinationResponses.Add(CType(theResponse, CombinationResponse))
                ElseIf TypeOf theResponse Is UserResponse Then
                    m_UserResponses.Add(CType(theResponse, UserResponse))
                End If
            End If
        End SyncLock

        'raise events outside of lock
        If responseAdded Then
            ' OnResponseCreated always fires for a new response. OnResponseCreatedGUI fires only
            ' when SkipGUIEvent is False.
            RaiseEvent OnResponseCreated(theResponse)
            If Not SkipGUIEvent Then
                RaiseEvent OnResponseCreatedGUI(theResponse)
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Exact, case-sensitive name lookup under the default string comparer. Returns Nothing when
    ''' the name is unknown.
    ''' </summary>
    Public Shared Function [Get](ByVal theResponseName As String) As Response
        SyncLock RespMutex
            If m_AllResponsesLegacy.ContainsKey(theResponseName) Then
                Return m_AllResponsesLegacy.Item(theResponseName)
            End If
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>
    ''' Syncronizes with: DoZalvaNexulerSetup, -> AddResponsesToModel, AddTestResponse, 
    ''' -> AddCombinationResponsesToModel, CreateUserResponse, AddOptimizationResponses.
    ''' DoZalvaNexuler, DoZalvaNexuler2.
    ''' </summary>
    ''' <param name="theResponse"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Delete(ByVal theResponse As Response) As Boolean
        ' Wraps the single response in a list so that both overloads share one path and
        ' OnResponseDeleted always gets a list.
        Dim l As New List(Of Object)
        l.Add(theResponse)
        Return Delete(l)
    End Function
    ''' <summary>
    ''' Each item is cast to Response as the loop reads it, so a non-Response item throws
    ''' InvalidCastException. Items not in the container are skipped but are still passed to
    ''' OnResponseDeleted, because the event gets the caller's whole list.
    ''' </summary>
    Public Shared Function Delete(ByVal theResponses As List(Of Object)) As Boolean
        Dim responseDeleted As Boolean = False
        SyncLock RespMutex
            For Each theResponse As Response In theResponses
                If m_AllResponses.ContainsKey(theResponse.KeyID) Then
                    'remove response from dictionary
                    m_AllResponses.Remove(theResponse.KeyID)          'remove response from master list
                    ' Removes the name entry only when it points to this same object, so a
                    ' different response that owns the name keeps it.
                    If m_AllResponsesLegacy.ContainsKey(theResponse.Name) AndAlso m_AllResponsesLegacy.Item(theResponse.Name) Is theResponse Then m_AllResponsesLegacy.Remove(theResponse.Name)

                    'remove from appropiate list
                    If TypeOf theResponse Is AMResponse Then
                        m_AutoModResponses.Remove(CType(theResponse, AMResponse))
                    ElseIf TypeOf theResponse Is APResponse Then
                        m_ZalvaNexResponses.Remove(CType(theResponse, APResponse))
                    ElseIf TypeOf theResponse Is OptimizationResponse Then
                        m_OptimizationResponses.Remove(CType(theResponse, OptimizationResponse))
                    ElseIf TypeOf theResponse Is CombinationResponse Then
                        m_CombinationResponses.Remove(CType(theResponse, CombinationResponse))
                    ElseIf TypeOf theResponse Is UserResponse Then
                        m_UserResponses.Remove(CType(theResponse, UserResponse))
                    End If

                    responseDeleted = True
                End If
            Next
        End SyncLock

        'raise events outside of lock
        If responseDeleted Then
            ' Raised once for the whole batch, after the lock is released, and only if at least
            ' one item was actually removed.
            RaiseEvent OnResponseDeleted(theResponses)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks by name through the name index, which can differ from the KeyID check below when
    ''' names are duplicated.
    ''' </summary>
    Public Shared Function ResponseExists(ByVal theName As String) As Boolean
        Dim resExists As Boolean = False
        SyncLock RespMutex
            resExists = m_AllResponsesLegacy.ContainsKey(theName)
        End SyncLock
        Return resExists
    End Function
    Public Shared Function ResponseExists(ByVal theKeyID As Integer) As Boolean
        Dim resExists As Boolean = False
        SyncLock RespMutex
            resExists = m_AllResponses.ContainsKey(theKeyID)
        End SyncLock
        Return resExists
    End Function

    ''' <summary>
    ''' Retruns all Combination Responses that contain the factor (pcFACTOR or NON pcFACTOR) in the combinaiton definition.
    ''' </summary>
    '''<remarks>Direct call to GUI for depend window</remarks>
    Public Shared Function Dependencies(ByVal theFactor As Factor) As List(Of CombinationResponse)
        Dim lstResponses As New List(Of CombinationResponse)
        SyncLock RespMutex
            For Each cr As CombinationResponse In m_CombinationResponses
                If cr.ContainsFactor(theFactor) Then lstResponses.Add(cr)
            Next
        End SyncLock
        Return lstResponses
    End Function

    ''' <summary>
    ''' Returns all Combination Responses that contain the Response
    ''' </summary>
    ''' <param name="theResponse"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Dependencies(ByVal theResponse As Response, Optional ByVal IncludeResponse As Boolean = True) As List(Of Object)
        Dim theseDependencies As New List(Of Object)

        'if include response add response
        If IncludeResponse Then theseDependencies.Add(theResponse)

        'find combination and optimization responses based on response
        If Not TypeOf theResponse Is CombinationResponse Then
            SyncLock RespMutex
                For Each cr As CombinationResponse In m_CombinationResponses
                    If cr.ContainsResponse(theResponse) Then theseDependencies.Add(cr)
                Next
                For Each opRes As OptimizationResponse In m_OptimizationResponses
                    If opRes.ContainsResponse(theResponse) Then
                        ' Called while RespMutex is held, so AnalysisContainer runs its work
                        ' inside this lock.
                        For Each dep As Object In AnalysisContainer.Dependencies(opRes.Analysis, True)
                            If Not theseDependencies.Contains(dep) Then theseDependencies.Add(dep)
                        Next
                    End If
                Next
            End SyncLock
        End If

        Return theseDependencies
    End Function
    ''' <summary>
    ''' Merges results in first-seen order without repeats. For example, if two responses both feed
    ''' combination C, C appears once.
    ''' </summary>
    Public Shared Function Dependencies(ByVal theResponseList As List(Of Response)) As List(Of Object)
        Dim theseDependencies As New List(Of Object)
        Dim respdependencies As List(Of Object) = Nothing

        For Each theResponse As Response In theResponseList
            ' An optimization response's dependencies come straight from its analysis, skipping
            ' the combination search.
            If TypeOf theResponse Is OptimizationResponse Then
                Dim optimresp As [OptimizationResponse] = DirectCast(theResponse, [OptimizationResponse])
                respdependencies = AnalysisContainer.Dependencies(optimresp.Analysis, True)
                For Each respdependency As Object In respdependencies
                    If Not theseDependencies.Contains(respdependency) Then theseDependencies.Add(respdependency)
                Next
            Else
                respdependencies = Dependencies(theResponse, True)
                For Each respdependency As Object In respdependencies
                    If Not theseDependencies.Contains(respdependency) Then theseDependencies.Add(respdependency)
                Next
            End If
        Next
        Return theseDependencies
    End Function

    ''' <summary>
    ''' Returns all Combination Responses that have as a component a Response that is dependent on the DataFile
    ''' </summary>
    ''' <param name="theDataFile">DataFile to find in dependencies</param>
    ''' <returns>List of an UserResponse and possible CombinationREsponse.</returns>
    ''' <remarks></remarks>
    Public Shared Function Dependencies(ByVal theDataFile As DataFile) As List(Of Object)
        Dim theseDependendencies As New List(Of Object)
        Dim theseResponses As New List(Of UserResponse)

        SyncLock RespMutex
            'find User Responses based on DataFile
            For Each userResp As UserResponse In m_UserResponses
                If userResp.DataFile.Equals(theDataFile) Then 'use override for equality testing
                    theseResponses.Add(userResp)
                End If
            Next

            'find all combination responses that are based on the user responses
            For Each userResp As UserResponse In theseResponses
                If Not theseDependendencies.Contains(userResp) Then theseDependendencies.Add(userResp)
                For Each combResp As CombinationResponse In m_CombinationResponses
                    If combResp.ContainsResponse(userResp) AndAlso Not theseDependendencies.Contains(combResp) Then theseDependendencies.Add(combResp)
                Next
            Next
        End SyncLock
        Return theseDependendencies
    End Function

#Region " Container Event Handlers "
    ''' <summary>Remove Run from the Response cache</summary>
    Private Shared Sub OnRunsDeleted_Handler(ByVal theRuns As List(Of Run))
        ' Iterates the sorted copy from AllResponses, so no lock is held while each response
        ' clears its cache. Work grows with responses times runs.
        For Each rsp As Response In AllResponses
            For Each r As Run In theRuns
                rsp.DeleteCacheForRun(r)
            Next
        Next
    End Sub

    ''' <summary>
    ''' ClearAllRefs is called on each response before the collections are emptied. No deleted
    ''' events are raised for a reset.
    ''' </summary>
    Private Shared Sub ResetContainer()
        SyncLock RespMutex
            For Each rsp As Response In m_AllResponses.Values
                rsp.ClearAllRefs()
            Next
            m_AllResponses.Clear()
            m_AllResponsesLegacy.Clear()
            m_AutoModResponses.Clear()
            m_ZalvaNexResponses.Clear()
            m_CombinationResponses.Clear()
            m_UserResponses.Clear()
            m_OptimizationResponses.Clear()
        End SyncLock
    End Sub

    ''' <summary>Update Combination & Optimization Response definitions that use this Response</summary>
    Private Shared Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        ' When a combination response is renamed, no definitions are rewritten.
        If Not TypeOf theResponse Is CombinationResponse Then
            SyncLock RespMutex
                For Each cr As CombinationResponse In m_CombinationResponses
                    ' The "Response" category tells the definition which kind of name to replace.
                    cr.UpdateDefinitionForNameChange("Response", theOrginalName, theResponse.Name)
                Next
                For Each opRes As OptimizationResponse In m_OptimizationResponses
                    opRes.UpdateDefinitionForNameChange("Response", theOrginalName, theResponse.Name)
                Next
            End SyncLock
        End If
    End Sub

    ''' <summary>Update Combination & Optimization Response definitions that use this Factor</summary>
    Private Shared Sub OnFactorNameChanged_Handler(ByVal theFactor As Factor, ByVal theOrginalName As String)
        ' Unlike the response handler, this updates every combination and optimization response
        ' without filtering by type.
        SyncLock RespMutex
            'Update factor name for all Combination Response definitions 
            For Each cr As CombinationResponse In m_CombinationResponses
                cr.UpdateDefinitionForNameChange("Factor", theOrginalName, theFactor.Name)
            Next
            For Each opRes As OptimizationResponse In m_OptimizationResponses
                opRes.UpdateDefinitionForNameChange("Factor", theOrginalName, theFactor.Name)
            Next
        End SyncLock
    End Sub
#End Region
End Class
