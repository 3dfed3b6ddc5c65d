''' <summary>
''' Pairs a root node's display text with its sort key. The text is also the lookup key, so runs
''' whose info has the same name share one root node.
''' </summary>
Public Class ASRunRootNodeInfo
    Private m_RootNodeName As String
    Private m_SortTag As String

    Public Sub New(ByVal theRootNodeName As String, ByVal theSortTag As String)
        m_RootNodeName = theRootNodeName
        m_SortTag = theSortTag
    End Sub

    Public ReadOnly Property RootNodeName() As String
        Get
            Return m_RootNodeName
        End Get
    End Property

    Public ReadOnly Property SortTag() As String
        Get
            Return m_SortTag
        End Get
    End Property

End Class

'! <summary>
'! Provides Utilities that deal with the ASRunTreeNodes and their subnodes
'! </summary>
'!
Public Class ASRunTreeNode


#Region " Enums "
    '! <summary>
    '! Types of subnodes
    '! </summary>
    '!
    Public Enum SubNodeType
        ''' <summary>
        ''' The enum values index SubNodeTypeNames, so this order must match that array's order.
        ''' </summary>
        ErrorReasons
        AuditResults
        RunControl
        Factors
        Responses
        RandomNumberSet
    End Enum

    '! <summary>
    '! Possible types of root nodes
    '! </summary>
    '!
    Public Enum RootNodeType
        WarmupAnalysis
        Outlier
        Audit
        AllOther
    End Enum
#End Region

#Region " Data Members "
    '! <summary>
    '! Array of names for each sub-node type
    '! </summary>
    '!
    Private Shared SubNodeTypeNames() As String = {"Error Reasons", _
                                                   "Audit Results", _
                                                   "Run Control", _
                                                   "Factors", _
                                                   "Responses", _
                                                   "Random Number Set"}

    Private Shared ReadOnly NO_FAILED_AUDITS As String = "No runs have failed audits."
    Private Shared ReadOnly RUNS_WITH_FAILED_AUDITS As String = "Runs with failed audits."
#End Region

#Region " Constructor "
    '! <summary>
    '! Should not instantiate this class -- static members only
    '! </summary>
    '!
    Private Sub New()
    End Sub
#End Region

#Region " Methods "

#Region "Public - Tree Utilities"
    '! <summary>
    '! Finds an existing root node or creates a new one.
    '! </summary>
    '! <param name="theTreeView"> TreeView to search </param>
    '! <param name="theRun"> run to use for root node name </param>
    '! <param name="theType"> root node type </param>
    '! <param name="theCnt"> run control snapshot </param>
    '!
    Public Shared Function FindOrCreateRootNode(ByVal theTreeView As TreeView, _
        ByVal theRun As Run, _
        ByVal theType As RootNodeType, _
        Optional ByVal theCnt As Integer = 0) As TreeNode

        Dim rootNode As TreeNode = Nothing
        ' theCnt only matters for the Audit type, where zero picks the "no failures" root.
        Dim rootNodeInfo As ASRunRootNodeInfo = GetRootNodeInfo(theRun, theType, theCnt)

        If theTreeView.Nodes.Count > 0 Then
            ' Roots are matched on exact text. A renamed root would not be found and a second root
            ' would be added.
            rootNode = GetRootTreeNode(theTreeView, rootNodeInfo.RootNodeName)
        End If

        If IsNothing(rootNode) Then
            rootNode = New TreeNode(rootNodeInfo.RootNodeName)
            ' Root tags hold the sort key string, while run nodes under them hold the Run itself.
            rootNode.Tag = rootNodeInfo.SortTag
            theTreeView.Nodes.Add(rootNode)
        End If

        Return rootNode

    End Function

    '! <summary>
    '! Finds an existing root node or creates a new one.
    '! </summary>
    '! <param name="theTreeView"> TreeView to search </param>
    '! <param name="theRun"> run to use for root node name </param>
    '! <param name="theType"> root node type </param>
    '! <param name="theAnalysis"> analysis to use for root node name </param>
    '!
    Public Shared Function FindOrCreateRootNode(ByVal theTreeView As TreeView, _
                                                ByVal theRun As Run, _
                                                ByVal theType As RootNodeType, _
                                                ByVal theAnalysis As Analysis) As TreeNode

        Dim rootNode As TreeNode = Nothing
        ' Passing theAnalysis lets the Case Else branch name the root from the analysis instead of
        ' the run's factor values.
        Dim rootNodeInfo As ASRunRootNodeInfo = GetRootNodeInfo(theRun, theType, 0, theAnalysis)

        If theTreeView.Nodes.Count > 0 Then
            rootNode = GetRootTreeNode(theTreeView, rootNodeInfo.RootNodeName)
        End If

        If IsNothing(rootNode) Then
            rootNode = New TreeNode(rootNodeInfo.RootNodeName)
            rootNode.Tag = rootNodeInfo.SortTag
            theTreeView.Nodes.Add(rootNode)
        End If

        Return rootNode

    End Function

    '! <summary>
    '! Gets the Run Tree Node that has the specified run
    '! </summary>
    '! <param name="theList"> list of root nodes to search </param>
    '! <param name="theRun"> run tring to find </param>
    '!
    Public Shared Function GetTreeNode(ByVal theList As List(Of TreeNode), _
        ByVal theRun As Run) As TreeNode

        Dim tn As TreeNode

        For Each tn In theList
            ' Every node in the list must carry a Run in its Tag, or the cast throws.
            If DirectCast(tn.Tag, Run).Id = theRun.Id Then
                Return tn
            End If
        Next

        Return Nothing

    End Function

    '! <summary>
    '! Gets the Run Tree Node that has the specified run
    '! </summary>
    '! <param name="theTreeView"> TreeView to search </param>
    '! <param name="theRun"> run tring to find </param>
    '!
    Public Shared Function GetTreeNode(ByVal theTreeView As TreeView, _
        ByVal theRun As Run) As TreeNode

        Dim rtn As TreeNode, stn As TreeNode

        For Each rtn In theTreeView.Nodes
            For Each stn In rtn.Nodes
                ' Every direct child of every root must be a run node tagged with a Run. Any other
                ' child makes the cast fail.
                If DirectCast(stn.Tag, Run).Id = theRun.Id Then
                    Return stn
                End If
            Next
        Next

        Return Nothing

    End Function

    '! <summary>
    '! Gets the specified Root Tree Node
    '! </summary>
    '! <param name="theTreeView"> Tree View to search </param>
    '! <param name="theName"> name of the root node </param>
    '!
    Public Shared Function GetRootTreeNode(ByVal theTreeView As TreeView, _
        ByVal theName As String) As TreeNode

        Dim rtn As TreeNode

        For Each rtn In theTreeView.Nodes
            ' The comparison is exact and case-sensitive, and the first matching root wins.
            If rtn.Text = theName Then
                Return rtn
            End If
        Next

        Return Nothing

    End Function

    '! <summary>
    '! Updates the Response Node with reflect new values 
    '! </summary>
    '! <param name="theRunNode"> run node in the tree </param>
    '! <param name="theRun"> run with updated information </param>
    '! <param name="theResponse"> changed response </param>
    '!
    Public Shared Sub UpdateResponseNode(ByVal theRunNode As TreeNode, _
        ByVal theRun As Run, _
        ByVal theResponse As Response)

        Dim rtn As TreeNode = GetResponseNode(theRunNode, theResponse)

        If Not IsNothing(rtn) Then
            ' Nothing is updated only when the run node has no Responses subnode.
            UpdateResponse(rtn, theRun, theResponse)
        End If

    End Sub

    Public Shared Sub UpdateAuditNode(ByVal theRunNode As TreeNode, _
                                      ByVal theRun As Run)

        ' Rebuilds only the audit subnode. If the node has none yet, it is appended after the
        ' existing subnodes.
        UpdateRunSubTreeNodes(theRunNode, theRun, SubNodeType.AuditResults)

    End Sub

    '! <summary>
    '! Creates the sub-nodes of an existing Run Tree Node
    '! </summary>
    '! <param name="theRun"> input run </param>
    '! <param name="CompletedRun"> is this a completed run? (or exists in LastRunList collection) </param>
    '!
    Public Shared Function CreateRunTreeNode(ByVal theRun As Run, ByVal CompletedRun As Boolean, Optional ByVal theAnalysis As Analysis = Nothing) As TreeNode

        Dim rn As New TreeNode(theRun.ToString)
        ' The Run is kept in the Tag so GetTreeNode can match the node by Id.
        rn.Tag = theRun

        CreateAllRunSubTreeNodes(rn, theRun, CompletedRun, theAnalysis)

        Return rn

    End Function

    '! <summary>
    '! Creates all the subnodes of a runTreeNode
    '! </summary>
    '! <param name="theTN"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '! <param name="CompletedRun"> is this a completed run? (or exists in LastRunList collection) </param>
    '!
    Public Shared Sub CreateAllRunSubTreeNodes(ByVal theTN As TreeNode, ByVal theRun As Run, ByVal CompletedRun As Boolean, Optional ByVal theAnalysis As Analysis = Nothing)

        ' Clearing first means the calls below fix the display order. Error reasons appear only
        ' for runs that did not complete.
        theTN.Nodes.Clear()

        If Not CompletedRun Then
            UpdateRunSubTreeNodes(theTN, theRun, SubNodeType.ErrorReasons)
        End If

        UpdateRunSubTreeNodes(theTN, theRun, SubNodeType.AuditResults)

        UpdateRunSubTreeNodes(theTN, theRun, SubNodeType.RunControl)

        UpdateRunSubTreeNodes(theTN, theRun, SubNodeType.Factors)

        UpdateRunSubTreeNodes(theTN, theRun, SubNodeType.Responses, theAnalysis)

        UpdateRunSubTreeNodes(theTN, theRun, SubNodeType.RandomNumberSet)

    End Sub

    '! <summary>
    '! Removes the response nodes of the given response from the run nodes in the given list.
    '! </summary>
    '!
    Public Shared Sub RemoveAllResponseNodesForResponse(ByVal theList As List(Of TreeNode), ByVal theResponse As Response)
        Dim tn As TreeNode
        For Each tn In theList
            RemoveResponseNodeForResponse(tn, theResponse)
        Next
    End Sub

    Public Shared Sub RemoveAllResponseNodesForResponse(ByVal theRootNode As TreeNode, ByVal theResponse As Response)
        Dim tn As TreeNode
        For Each tn In theRootNode.Nodes
            RemoveResponseNodeForResponse(tn, theResponse)
        Next
    End Sub

#End Region

#Region " Private - Tree Utilities "

    Private Shared Sub RemoveResponseNodeForResponse(ByVal theRunNode As TreeNode, ByVal theResponse As Response)
        Dim tn As TreeNode
        Dim tnResponse As TreeNode
        For Each tn In theRunNode.Nodes
            ' Subnodes are found by their display text, so this must use the same name table that
            ' created them.
            If tn.Text = SubNodeTypeNames(CInt(SubNodeType.Responses)) Then
                For Each tnResponse In tn.Nodes
                    ' Response nodes are tagged with the response name, as set in UpdateResponses
                    ' and GetResponseNode.
                    If tnResponse.Tag.ToString = theResponse.Name Then
                        tn.Nodes.Remove(tnResponse)
                        ' Returns right after the removal, so only the first match is removed and
                        ' the loop never continues over the changed collection.
                        Return
                    End If
                Next
            End If
        Next
    End Sub

    '! <summary>
    '! Updates a Run's Subnodes
    '! </summary>
    '! <param name="theTN"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '! <param name="theType"> type of subnode to update </param>
    '!
    Public Shared Sub UpdateRunSubTreeNodes(ByVal theTN As TreeNode, ByVal theRun As Run, ByVal theType As SubNodeType, Optional ByVal theAnalysis As Analysis = Nothing)

        Dim t_sn As TreeNode = Nothing

        ' An existing subnode is reused in place, so a partial update keeps its position among its
        ' siblings.
        If theTN.Nodes.Count > 0 Then
            t_sn = FindSubTreeNode(theTN, SubNodeTypeNames(theType))
        End If

        If IsNothing(t_sn) Then
            ' A new subnode is appended last, and its Tag holds the type as an Integer.
            t_sn = theTN.Nodes.Add(SubNodeTypeNames(theType))
            t_sn.Tag = CInt(theType)
        Else
            t_sn.Nodes.Clear()
        End If

        Select Case theType
            Case SubNodeType.ErrorReasons
                UpdateErrorReasons(t_sn, theRun)
                Exit Select
            Case SubNodeType.AuditResults
                UpdateAuditResults(t_sn, theRun)
                Exit Select
            Case SubNodeType.RunControl
                UpdateRunControl(t_sn, theRun)
                Exit Select
            Case SubNodeType.Factors
                UpdateFactors(t_sn, theRun)
                Exit Select
            Case SubNodeType.Responses
                UpdateResponses(t_sn, theRun, theAnalysis)
                Exit Select
            Case SubNodeType.RandomNumberSet
                UpdateRandomNumberSet(t_sn, theRun)
                Exit Select
        End Select

    End Sub

    '! <summary>
    '! Updates the Error Reasons subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '!
    Private Shared Sub UpdateErrorReasons(ByVal theSubNode As TreeNode, ByVal theRun As Run)

        Dim s As String

        theSubNode.Nodes.Clear()

        For Each s In theRun.ErrorReasons
            theSubNode.Nodes.Add(s)
        Next

        If theSubNode.Nodes.Count = 0 Then
            ' Guarantees at least one child, so an error run never shows an empty list.
            theSubNode.Nodes.Add("Reason is Unknown")
        End If


    End Sub

    '! <summary>
    '! Updates the Audit Results subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '!
    Private Shared Sub UpdateAuditResults(ByVal theSubNode As TreeNode, ByVal theRun As Run)

        theSubNode.Nodes.Clear()
        Dim tai As TreeNode
        Dim i As Integer = 0

        tai = Nothing

        '-----------------------------------------------------
        'loop through list of audit results            <-Start
        For Each tmp As AuditResult In theRun.AuditResults.Results
            'if autoMod and results > audit limit
            If (tmp.Type = AuditResult.AuditType.AutoMod AndAlso tmp.Results.Count > AuditContainer.AuditResultLimit) Then
                Dim counter As Integer = 0
                'loop through failures finding only first few results
                For Each a As String In tmp.Results
                    tai = theSubNode.Nodes.Add(a)
                    i = i + 1
                    tai.Tag = i

                    counter = counter + 1


                    If counter >= AuditContainer.AuditResultLimit Then
                        Exit For
                    End If
                Next

                'add additional failed audits summary message
                tai = theSubNode.Nodes.Add(ASConst.AuditMessages.AdditionalFailures(tmp.Results.Count))

                i = i + 1

                tai.Tag = i
            Else
                For Each a As String In tmp.Results
                    tai = theSubNode.Nodes.Add(a)
                    i = i + 1
                    tai.Tag = i
                Next

            End If

        Next
        '-----------------------------------------------------
        'loop through list of audit results              <- End
        If theSubNode.Nodes.Count = 0 AndAlso theRun.RunControl.SnapCount < 3 Then
            ' "No audits defined" is shown only when both audit collections are empty.
            If ((AuditContainer.AllResponseAudits.Count = 0) AndAlso (AuditContainer.AllAutoModAudits.Count = 0)) Then
                tai = theSubNode.Nodes.Add("No audits defined.")
            Else
                tai = theSubNode.Nodes.Add("No audit failures were found.")
            End If


            i = i + 1
            tai.Tag = i
        End If

    End Sub

    '! <summary>
    '! Updates the RunControl subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '!
    Private Shared Sub UpdateRunControl(ByVal theSubNode As TreeNode, ByVal theRun As Run)

        theSubNode.Nodes.Clear()
        Dim tl As TreeNode
        Dim i As Integer = 0

        tl = theSubNode.Nodes.Add(theRun.RunControl.AsDisplayString)
        tl.Tag = i

        tl = theSubNode.Nodes.Add("Server: " & theRun.ServerInfo)
        i = i + 1
        tl.Tag = i

    End Sub

    '! <summary>
    '! Updates the Factors subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '!
    Private Shared Sub UpdateFactors(ByVal theSubNode As TreeNode, ByVal theRun As Run)

        Dim fvp As FactorValuePair
        Dim rtn As TreeNode

        theSubNode.Nodes.Clear()

        For Each fvp In theRun.FVals.List
            rtn = theSubNode.Nodes.Add(fvp.ToString)
            If Not IsNothing(fvp.Factor) Then
                rtn.Tag = fvp.Factor.Name
            Else
                ' A placeholder tag keeps the Tag from ever being Nothing when the pair has no
                ' factor.
                rtn.Tag = "NULL"
            End If

        Next
    End Sub

    '! <summary>
    '! Updates the Responses subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '! <param name="theAnalysis"> analysis to display for </param>
    '!
    Private Shared Sub UpdateResponses(ByVal theSubNode As TreeNode, _
                                       ByVal theRun As Run, _
                                       Optional ByVal theAnalysis As Analysis = Nothing)

        theSubNode.Nodes.Clear()
        Dim tn As TreeNode
        Dim tr As Response

        ' One child is made per defined response, even when this run has no data for it, and each
        ' is tagged by name for later lookup.
        For Each tr In ResponseContainer.AllResponses
            tn = New TreeNode(tr.Name)
            tn.Tag = tr.Name
            UpdateResponse(tn, theRun, tr, theAnalysis)
            theSubNode.Nodes.Add(tn)
        Next

    End Sub

    '! <summary>
    '! Updates the Response subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '! <param name="theResponse"> response to get information for </param>
    '! <param name="theAnalysis"> analysis to display for </param>
    '!
    Private Shared Sub UpdateResponse(ByVal theSubNode As TreeNode, _
                                      ByVal theRun As Run, _
                                      ByVal theResponse As Response, _
                                      Optional ByVal theAnalysis As Analysis = Nothing)

        Dim values As String

        ' The response default applies first and is replaced by the analysis method when an
        ' analysis is given.
        Dim sampleMethod As SampleMethod = theResponse.DefaultSampleMethod
        'Only set sampleMethod to Analysis sampleMehtod when Analysis is not null
        If Not IsNothing(theAnalysis) Then
            sampleMethod = theAnalysis.GetRunsUsedOutput.SampleMethod
        End If
        'set sampleMedthod to Model sampleMethod when none has been set before
        If IsNothing(sampleMethod) Then
            sampleMethod = ASModel.Model.Properties.SampleMethod
        End If

        values = theResponse.Name & " = "
        Dim samples As Double() = theResponse.GetAllSamples(theRun, sampleMethod)
        'ADD the samples to the RunNode tree
        If Not IsNothing(samples) Then
            For Each d As Double In samples
                ' NaN marks a sample with no value.
                If Double.IsNaN(d) Then
                    ' Not all responses have values for all samples
                    values = values & "- "
                ElseIf d = Single.MaxValue Then
                    values = values & "Infinite "
                Else
                    values = values & d.ToString & " "
                End If
            Next
        Else
            ' Not all responses have values for all samples
            values = values & "- "
            For i As Integer = 1 To sampleMethod.GetNumSamples(theRun.RunControl) - 1
                values = values & "- "
            Next
        End If

        ' Trim drops the trailing space left after the last value.
        theSubNode.Text = Trim(values)

    End Sub

    '! <summary>
    '! Updates the RN subnode
    '! </summary>
    '! <param name="theSubNode"> tree node to update </param>
    '! <param name="theRun"> run to get information from </param>
    '!
    Private Shared Sub UpdateRandomNumberSet(ByVal theSubNode As TreeNode, ByVal theRun As Run)

        theSubNode.Nodes.Clear()
        theSubNode.Nodes.Add(theRun.RandomSeed.ToString)

    End Sub

    '! <summary>
    '! Finds a particular subnode
    '! </summary>
    '! <param name="theTN"> tree to search in </param>
    '! <param name="theType"> name of subnode to search for (use SubNodeTypeNames) </param>
    '!
    Private Shared Function FindSubTreeNode(ByVal theTN As TreeNode, ByVal theType As String) As TreeNode

        Dim t_sn As TreeNode

        For Each t_sn In theTN.Nodes
            If t_sn.Text = theType Then
                Return t_sn
            End If
        Next

        Return Nothing

    End Function

    '! <summary>
    '! Gets the Response Node for the specified response if it exists.
    '! If it does not exist, it is added to the Responses subtree.
    '! </summary>
    '! <param name="theRunNode"> run node to find response in </param>
    '! <param name="theResponse"> response to find </param>
    '!
    Private Shared Function GetResponseNode(ByVal theRunNode As TreeNode, ByVal theResponse As Response) As TreeNode

        Dim t_sn As TreeNode, rtn As TreeNode

        For Each t_sn In theRunNode.Nodes
            'find the Response node
            If t_sn.Text = SubNodeTypeNames(SubNodeType.Responses) Then

                'see if the response node exists
                For Each rtn In t_sn.Nodes
                    ' The Tag may not be Nothing here; every response node is tagged with its
                    ' name.
                    If rtn.Tag.ToString = theResponse.Name Then
                        Return rtn
                    End If
                Next

                'the response node doesn't exist until the Run is cloned back
                'this can happen when a virtual response is added
                rtn = New TreeNode(theResponse.Name)
                rtn.Tag = theResponse.Name
                t_sn.Nodes.Add(rtn)
                Return rtn
            End If
        Next
        'something is wrong, no Responses subnode was found
        Return Nothing

    End Function

    '! <summary>
    '! Gets the root node information for a given run
    '! </summary>
    '! <param name="theRun"> run </param>
    '! <param name="theType"> is this for an outlier? if so, cnt sets which data row is correct </param>
    '! <param name="theCnt"> if theType is Outlier, this is the data row </param>
    '!
    Private Shared Function GetRootNodeInfo(ByVal theRun As Run, ByVal theType As RootNodeType, _
        Optional ByVal theCnt As Integer = 0, Optional ByVal theAnalysis As Analysis = Nothing) As ASRunRootNodeInfo

        Select Case theType
            Case RootNodeType.WarmupAnalysis
                ' A Static local in a Shared method is created once and shared by all calls, so
                ' every warmup run maps to the same info object.
                Static warmupInfo As ASRunRootNodeInfo = New ASRunRootNodeInfo("Warmup Runs", "1")
                Return warmupInfo
            Case RootNodeType.Outlier
                ' Name and sort key are both the run-control text, so runs with equal text share
                ' one outlier root.
                Return New ASRunRootNodeInfo(theRun.RunControl.AsDisplayString, theRun.RunControl.AsDisplayString)
            Case RootNodeType.Audit
                If theCnt = 0 Then
                    ' Both audit roots use sort key "0". Only the name separates them.
                    Return New ASRunRootNodeInfo("No Runs Have Failed Audits", "0")
                Else
                    Return New ASRunRootNodeInfo("Runs With Failed Audits", "0")
                End If
            Case Else
                'use the Analyses name in case a user renames it, if only the current Analysis needs to be used
                'When "Use current Analysis" is enabled, the theRun parameter does not contain Factor information
                'Therefor, we use theAnalysis and only Runs with the Factor value used by theAnalysis will be shown in the Tree
                If Not IsNothing(theAnalysis) Then
                    ' An analysis takes precedence over the run's own factor values.
                    Return theRun.GetASRunRootNodeInfo(theAnalysis)
                End If

                'Analysis is null and ShowF argument is true
                'Use Factors from theRun
                'This could be due either to Browse mode, WarmUp Analysis or the Root node should contain all Runs due to the user selection from the MainForm
                If Not IsNothing(theRun.FVals) Then
                    ' The root is named by the factor values and sorted by their tab-delimited
                    ' form.
                    Return New ASRunRootNodeInfo(theRun.FVals.ToString, theRun.FVals.TabDelimitedValues)
                Else
                    'No Response Optimizer is available, then a single Root node with No Changed Factors is used
                    Return New ASRunRootNodeInfo("No Changed Factors", "0")
                End If

        End Select

    End Function

#End Region

#End Region

End Class
