' Generates script text from XML model elements and checks routing settings in that XML. Resource
' and routing lists become "insert ... into" statements, and each distribution element becomes one
' "else if (theDistribType = ID)" branch. Small lookup functions turn numeric codes into the
' script's mode constants and back. GetXMLNumber underlies nearly all reading, so a missing or
' non-numeric tag yields 0 rather than an error. ValidateRoutings edits the XML in place,
' rewriting conflicting routings to mode 7 and logging changes to the form's message box, so any
' code that reads those modes afterward sees the rewritten values.
Imports System.Xml
Imports System.IO
Imports System.Reflection

Partial Public Class BuildS8

#Region "helper Source code"
    ''' <summary>
    ''' Sends resource statements for one element through mobjSourceLogic.AddAfter, one line per
    ''' ResourceItem in document order. With cycle True it reads ResourceList and targets the task
    ''' list. Otherwise it reads the BreakDowns resource list, targets the breakdown list, and also
    ''' writes whether that list is non-empty.
    ''' </summary>
    Public Sub CreateResourceList(ByVal xmlElement As XmlElement, ByVal cycle As Boolean)
        Dim strUpdateProcedure As String
        Dim xmlNode As XmlElement
        Dim xmlNodeList As XmlNodeList
        If cycle Then
            mobjSourceLogic.AddAfter(vbCrLf & "/* resource - Resource,ReleaseAs,MinNumber,MaxNumber,TimeSaving,PurposeCode,HoldOrReleaseCode */ ")
            xmlNodeList = xmlElement.SelectNodes("ResourceList/ResourceItem")
            strUpdateProcedure = "VtaskResourceList(AiID)"
        Else
            mobjSourceLogic.AddAfter(vbCrLf & "/* resources for breakdowns- Resource,ReleaseAs,MinNumber,MaxNumber,TimeSaving,PurposeCode,HoldOrReleaseCode */ ")
            xmlNodeList = xmlElement.SelectNodes("BreakDowns/ResourceList/ResourceItem")
            strUpdateProcedure = "VeffResourceList(AiID)"
            ' The flag is written even when there are no breakdown resources, so the script always
            ' gets an explicit true or false. Zero items gives false and no insert lines.
            If xmlNodeList.Count <> 0 Then
                mobjSourceLogic.AddAfter(vbTab & "set ViEffResourceReq(AiID) = true")
            Else
                mobjSourceLogic.AddAfter(vbTab & "set ViEffResourceReq(AiID) = false")
            End If
        End If
        ' Fields follow the order named in the comment line above. A missing tag comes out as 0
        ' through GetXMLNumber, so an item with only Resource=3 produces "insert
        ' AddTaskResource(3,0,0,0,0,0,0) into ...".
        For Each xmlNode In xmlNodeList
            mobjSourceLogic.AddAfter(vbTab & "insert AddTaskResource(" & _
                                                        GetXMLNumber(xmlNode, "Resource") & "," & _
                                                        GetXMLNumber(xmlNode, "ReleaseAs") & "," & _
                                                        GetXMLNumber(xmlNode, "MinNumber") & "," & _
                                                        GetXMLNumber(xmlNode, "MaxNumber") & "," & _
                                                        GetXMLNumber(xmlNode, "TimeSaving") & "," & _
                                                        GetXMLNumber(xmlNode, "PurposeCode") & "," & _
                                                        GetXMLNumber(xmlNode, "HoldOrReleaseCode") & ") into " & _
                                                        strUpdateProcedure)
        Next
    End Sub

    ''' <summary>
    ''' Unlike CreateResourceList, this returns the text instead of appending it, so the caller
    ''' chooses where it goes. indent sets how many tabs begin the comment line and each insert
    ''' line.
    ''' </summary>
    Public Function CreateRoutingList(ByVal xmlElement As XmlElement, ByVal inputList As Boolean, ByVal indent As Integer) As String
        Dim xmlNode As XmlElement
        Dim xmlNodeList As XmlNodeList
        Dim strResult As String = ""
        Dim strUpdateProcedure As String
        Dim strComments As String

        ' PadRight on an empty string yields indent tab characters: indent 2 gives two tabs, and 0
        ' gives none.
        strResult = strResult.PadRight(indent, vbTab)

        If inputList Then
            strUpdateProcedure = "VrouteListIn(AiID)"
            strComments = vbCrLf & strResult & "/* routing in - S8TheType,S8ObjectType,ObjectID,Percent,Requnits,ScratchValue */ " & vbCrLf
            ' descendant:: matches Link elements under an InputList at any depth below the
            ' element, not only direct children.
            xmlNodeList = xmlElement.SelectNodes("descendant::InputList/Link")
        Else
            strUpdateProcedure = "VrouteListOut(AiID)"
            strComments = vbCrLf & strResult & "/* routing out - S8TheType,S8ObjectType,ObjectID,Percent,Requnits,ScratchValue */ " & vbCrLf
            xmlNodeList = xmlElement.SelectNodes("descendant::OutputList/Link")
        End If
        ' Percent is formatted with one decimal, so 33.33 becomes "33.3". The last field,
        ' ScratchValue, is always written as 0. With no links the result is just the leading
        ' comment line.
        For Each xmlNode In xmlNodeList
            strComments = strComments & strResult & "insert AddRoute(" & _
                                              GetXMLNumber(xmlNode, "S8TheType") & "," & _
                                              GetXMLNumber(xmlNode, "S8ObjectType") & "," & _
                                              GetXMLNumber(xmlNode, "ObjectID") & "," & _
                                              Format(GetXMLNumber(xmlNode, "Percent"), "0.0") & "," & _
                                              GetXMLNumber(xmlNode, "Requnits") & ",0)" & _
                                              " into " & strUpdateProcedure & vbCrLf
        Next

        CreateRoutingList = strComments
    End Function

    ''' <summary>
    ''' Case-insensitive and ignores surrounding spaces, so " yes " and "True" both count. Any other
    ''' text, including "0" or "N", leaves the default False.
    ''' </summary>
    Public Function IsTrue(ByVal sValue As String) As Boolean
        sValue = sValue.ToUpper.Trim
        If sValue = "1" Or sValue = "Y" Or sValue = "YES" Or sValue = "TRUE" Then
            IsTrue = True
        End If
    End Function

    ''' <summary>
    ''' Maps codes 1 to 20 to distribution constant names. Any other value is returned as its own
    ''' digits (25 gives "25"), so the script receives a number instead of a name.
    ''' </summary>
    Public Function GetDistributionConstant(ByVal Index As Integer) As String
        Select Case Index
            Case 1
                GetDistributionConstant = "AVERAGE"
            Case 2
                GetDistributionConstant = "FIXED"
            Case 3
                GetDistributionConstant = "NORMAL"
            Case 4
                GetDistributionConstant = "TRIANGULAR"
            Case 5
                GetDistributionConstant = "ROUNDEDUNIFORM"
            Case 6
                GetDistributionConstant = "UNIFORM"
            Case 7
                GetDistributionConstant = "EXPONENTIAL"
            Case 8
                GetDistributionConstant = "ERLANG"
            Case 9
                GetDistributionConstant = "LOGNORMAL"
            Case 10
                GetDistributionConstant = "WEIBULL"
            Case 11
                GetDistributionConstant = "GAMMA"
            Case 12
                GetDistributionConstant = "BETA"
            Case 13
                GetDistributionConstant = "PEARSONV"
            Case 14
                GetDistributionConstant = "PEARSONVI"
            Case 15
                GetDistributionConstant = "GAUSS"
            Case 16
                GetDistributionConstant = "BINOMIAL"
            Case 17
                GetDistributionConstant = "POISSON"
            Case 18
                GetDistributionConstant = "NEGATIVEBINOMIAL"
            Case 19
                GetDistributionConstant = "BERNOULLI"
            Case 20
                GetDistributionConstant = "GEOMETRIC"
            Case Else
                GetDistributionConstant = CStr(Index)
        End Select
    End Function

    ''' <summary>
    ''' Only the eight modes with True cases are accepted. IN_LOCKED (14) and IN_CYCLEMATRIX (16)
    ''' have names in RouteModeIn but are treated as unsupported here, like any unknown code.
    ''' </summary>
    Public Function SupportedRouteIn(ByVal Index As Integer) As Boolean
        Select Case Index
            Case 4     'IN_PRIORITY
                SupportedRouteIn = True
            Case 8     'IN_COLLECT
                SupportedRouteIn = True
            Case 7     'IN_PASSIVE 
                SupportedRouteIn = True
            Case 9     'IN_EXPIRED 
                SupportedRouteIn = True
            Case 11    'IN_OLDEST 
                SupportedRouteIn = True
            Case 12    'IN_YOUNGEST 
                SupportedRouteIn = True
            Case 13    'IN_LONGEST 
                SupportedRouteIn = True
            Case 1    'IN_CIRCULATE 
                SupportedRouteIn = True
            Case 14    'IN_LOCKED 
                SupportedRouteIn = False
            Case 16    'IN_CYCLEMATRIX 
                SupportedRouteIn = False

            Case Else
                SupportedRouteIn = False
        End Select
    End Function
    ''' <summary>
    ''' Integer-to-name lookup for input routing modes, the inverse of the String overload below.
    ''' Unknown codes fall back to "IN_PRIORITY", while the other overload maps unknown names to 7
    ''' (IN_PASSIVE). So converting an unknown code such as 99 to text and back yields 4, not the
    ''' original.
    ''' </summary>
    Public Function RouteModeIn(ByVal Index As Integer) As String
        Select Case Index
            Case 4     'IN_PRIORITY
                RouteModeIn = "IN_PRIORITY"
            Case 8     'IN_COLLECT
                RouteModeIn = "IN_COLLECT"
            Case 7     'IN_PASSIVE 
                RouteModeIn = "IN_PASSIVE"
            Case 9     'IN_EXPIRED 
                RouteModeIn = "IN_EXPIRED"
            Case 11    'IN_OLDEST 
                RouteModeIn = "IN_OLDEST"
            Case 12    'IN_YOUNGEST 
                RouteModeIn = "IN_YOUNGEST"
            Case 13    'IN_LONGEST 
                RouteModeIn = "IN_LONGEST"
            Case 1    'IN_CIRCULATE 
                RouteModeIn = "IN_CIRCULATE"
            Case 14    'IN_LOCKED 
                RouteModeIn = "IN_LOCKED"
            Case 16    'IN_CYCLEMATRIX 
                RouteModeIn = "IN_CYCLEMATRIX"

            Case Else
                RouteModeIn = "IN_PRIORITY"
        End Select
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match on the constant name. "in_priority" or any other unlisted text
    ''' returns 7.
    ''' </summary>
    Public Function RouteModeIn(ByVal RoutingType As String) As Integer         ' must return OLE Int if test code is used in unit test harness
        Dim strRoute As String
        strRoute = RoutingType
        Select Case strRoute
            Case "IN_PRIORITY"
                RouteModeIn = 4
            Case "IN_COLLECT"
                RouteModeIn = 8
            Case "IN_PASSIVE"
                RouteModeIn = 7
            Case "IN_EXPIRED"
                RouteModeIn = 9
            Case "IN_OLDEST"
                RouteModeIn = 11
            Case "IN_YOUNGEST"
                RouteModeIn = 12
            Case "IN_LONGEST"
                RouteModeIn = 13
            Case "IN_CIRCULATE"
                RouteModeIn = 1
            Case "IN_LOCKED"
                RouteModeIn = 14
            Case "IN_CYCLEMATRIX"
                RouteModeIn = 16
            Case Else
                RouteModeIn = 7
        End Select
    End Function

    ''' <summary>
    ''' Output routing modes 1 to 7. Any other code, including 0, becomes "OUT_CIRCULATE".
    ''' </summary>
    Public Function RouteMode(ByVal Index As Integer) As String
        Select Case Index
            Case 1
                RouteMode = "OUT_CIRCULATE"
            Case 2
                RouteMode = "OUT_UNIFORM"
            Case 3
                RouteMode = "OUT_PERCENT"
            Case 4
                RouteMode = "OUT_PRIORITY"
            Case 5
                RouteMode = "OUT_LABEL"
            Case 6
                RouteMode = "OUT_SHORTEST"
            Case 7
                RouteMode = "OUT_PASSIVE"
            Case Else
                RouteMode = "OUT_CIRCULATE"
        End Select
    End Function

    ''' <summary>
    ''' Only codes 0, 1 and 11 have names. Any other code leaves the result Nothing.
    ''' </summary>
    Public Function MTBFMode(ByVal Index As Integer) As String
        Select Case Index
            Case 0
                MTBFMode = "MTBF_AVAILABLE"
            Case 11
                MTBFMode = "MTBF_CYCLES"
            Case 1
                MTBFMode = "MTBF_WORKING"
        End Select
    End Function
    ''' <summary>
    ''' Builds a branch returning an empirical profile from ProfileItem cells, each written as
    ''' probability:value. For discrete profiles each cell's share is the difference from the
    ''' previous CProbability, while continuous profiles keep the figure as given. Example:
    ''' CProbability 0.2, 0.5, 1.0 with discrete gives 0.2, 0.3 and 0.5.
    ''' </summary>
    Public Function MakeProbablityProfile(ByVal xmlElement As XmlElement, ByVal discrete As Boolean) As String
        Dim intID As Integer = xmlElement.GetAttribute("ID")
        Dim sPrev As Integer
        Dim sValue2 As Long
        Dim sProb2 As Integer
        ' The branch starts with "else if", so it only forms valid script text after an earlier if
        ' branch. The same holds for MakeBounded, MakeNamed, MakeCombo and MakeLabelBased.
        Dim strCode As String = vbTab & "else if (theDistribType = " & intID & " ) then begin" & vbCrLf
        If discrete Then
            strCode &= vbTab & vbTab & "return oneof("
        Else
            strCode &= vbTab & vbTab & "return continuous("
        End If
        Dim xmlNode As XmlElement
        Dim xmlNodeList As XmlNodeList

        xmlNodeList = xmlElement.SelectNodes("descendant::ProfileCells/ProfileItem")
        For Each xmlNode In xmlNodeList
            ' Values are scaled by 100000 and stored as whole numbers, so each is rounded to five
            ' decimal places: 0.123456 becomes 12346, which prints as 0.12346.
            sValue2 = GetXMLNumber(xmlNode, "Samplevalue") * 100000
            ' sProb2 is an Integer, so the probability is also rounded to five places: 0.333333
            ' becomes 33333.
            sProb2 = GetXMLNumber(xmlNode, "CProbability") * 100000
            If discrete Then
                strCode &= CStr((sProb2 - sPrev) / 100000) & ":" & CStr(sValue2 / 100000) & ","
            Else
                strCode &= CStr(sProb2 / 100000) & ":" & CStr(sValue2 / 100000) & ","
            End If
            ' sPrev starts at 0, so the first discrete cell keeps its full CProbability.
            sPrev = sProb2
        Next
        ' Drops the comma left after the last cell before closing the call.
        strCode = strCode.Substring(0, strCode.Length - 1)
        strCode &= ")" & vbCrLf
        strCode &= vbTab & "end" & vbCrLf
        MakeProbablityProfile = strCode
    End Function

    ''' <summary>
    ''' Builds a branch that samples a base distribution from SampleData and keeps it within
    ''' LowerBound..UpperBound. Submode2 picks which sides resample: 1 lower only, 2 upper only, 3
    ''' both, anything else neither. A side that does not resample clamps to its bound instead.
    ''' </summary>
    Public Function MakeBounded(ByVal xmlElement As XmlElement) As String
        Dim underflow As Boolean
        Dim overflow As Boolean
        Dim intID As Integer = xmlElement.GetAttribute("ID")
        Dim strCode As String = vbTab & "else if (theDistribType = " & intID & " ) then begin" & vbCrLf
        Dim submode2 As Integer
        submode2 = GetXMLNumber(xmlElement, "Submode2")
        If submode2 = 3 Then
            underflow = True
            overflow = True
        ElseIf submode2 = 2 Then
            overflow = True
        ElseIf submode2 = 1 Then
            underflow = True
        End If
        Dim xmlNode As XmlElement
        ' descendant:: takes the first SampleData anywhere below the element. If none exists,
        ' GetXMLNumber's error skipping makes all five sample fields 0.
        xmlNode = xmlElement.SelectSingleNode("descendant::SampleData")
        Dim intDistrib As Integer = GetXMLNumber(xmlNode, "DistribType")
        Dim dblParam1 As Double = GetXMLNumber(xmlNode, "DistParam1")
        Dim dblParam2 As Double = GetXMLNumber(xmlNode, "DistParam2")
        Dim dblParam3 As Double = GetXMLNumber(xmlNode, "DistParam3")
        Dim dblParam4 As Double = GetXMLNumber(xmlNode, "DistParam4")
        Dim dblLowerBound As Double = GetXMLNumber(xmlElement, "LowerBound")
        Dim dblUpperBound As Double = GetXMLNumber(xmlElement, "UpperBound")

        ' CInt(True) is -1 in Visual Basic, so Math.Abs turns the flags into 1 or 0. For example,
        ' Submode2 2 writes ViX = 0 and ViY = 1.
        strCode &= vbTab & vbTab & "set ViX = " & Math.Abs(CInt(underflow)) & "    /* rescan lower */" & vbCrLf
        strCode &= vbTab & vbTab & "set ViY = " & Math.Abs(CInt(overflow)) & "    /* rescan upper */" & vbCrLf

        strCode &= vbTab & vbTab & "set theParam1 = " & dblLowerBound & "    /* rescan lower range */" & vbCrLf
        strCode &= vbTab & vbTab & "set theParam2 = " & dblUpperBound & "    /* rescan upper range */" & vbCrLf
        ' The generated loop only leaves by break. A sample below the lower bound with ViX false
        ' becomes the lower bound, one above the upper bound with ViY false becomes the upper
        ' bound, and one inside the range is kept. An out-of-range sample on a resampling side
        ' draws again. Example: bounds 2..5 with Submode2 1, a draw of 6 returns 5 and a draw of 1
        ' draws again.
        strCode &= vbTab & vbTab & "while (1=1) begin" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & "set VrTemp = Fdistribution( " & intDistrib & "," & dblParam1 & "," & dblParam2 & "," & dblParam3 & "," & dblParam4 & ",null)" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & "if (VrTemp<theParam1 and ViX = false) then begin" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "set VrTemp = theParam1 /* if lower rescan is false */" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "break" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "end" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "else if (VrTemp>theParam2 and ViY = false) then begin /* if upper rescan is false */" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "set VrTemp = theParam2 /* if upper rescan is false */" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "break" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "end" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "else if (VrTemp>=theParam1 and VrTemp<=theParam2) then begin" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & vbTab & "break" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "end" & vbCrLf
        strCode &= vbTab & vbTab & "end" & vbCrLf
        strCode &= vbTab & vbTab & "return VrTemp" & vbCrLf
        strCode &= vbTab & "end" & vbCrLf
        MakeBounded = strCode
    End Function
    ''' <summary>
    ''' Branch that returns one draw of the distribution type with the four parameters read from the
    ''' element's first SampleData descendant.
    ''' </summary>
    Public Function MakeNamed(ByVal xmlElement As XmlElement) As String
        Dim intID As Integer = xmlElement.GetAttribute("ID")
        Dim strCode As String = vbTab & "else if (theDistribType = " & intID & " ) then begin" & vbCrLf
        Dim xmlNode As XmlElement
        xmlNode = xmlElement.SelectSingleNode("descendant::SampleData")
        Dim intDistrib As Integer = GetXMLNumber(xmlNode, "DistribType")
        Dim dblParam1 As Double = GetXMLNumber(xmlNode, "DistParam1")
        Dim dblParam2 As Double = GetXMLNumber(xmlNode, "DistParam2")
        Dim dblParam3 As Double = GetXMLNumber(xmlNode, "DistParam3")
        Dim dblParam4 As Double = GetXMLNumber(xmlNode, "DistParam4")
        strCode &= vbTab & vbTab & "return Fdistribution( " & intDistrib & "," & dblParam1 & "," & dblParam2 & "," & dblParam3 & "," & dblParam4 & ",null)" & vbCrLf
        strCode &= vbTab & "end" & vbCrLf
        MakeNamed = strCode
    End Function
    ''' <summary>
    ''' Branch that returns the sum of one draw from each distribution listed in TimeCells, in cell
    ''' order. Referenced distributions are called by number with zero parameters. With no cells the
    ''' branch returns 0.
    ''' </summary>
    Public Function MakeCombo(ByVal xmlElement As XmlElement) As String
        Dim intID As Integer = xmlElement.GetAttribute("ID")
        Dim strCode As String = vbTab & "else if (theDistribType = " & intID & " ) then begin" & vbCrLf
        Dim xmlNode As XmlElement
        Dim xmlNodeList As XmlNodeList
        Dim intNamedId As Integer
        strCode &= vbTab & vbTab & "set VrTemp = 0" & vbCrLf
        xmlNodeList = xmlElement.SelectNodes("descendant::TimeCells/TimeItem")
        For Each xmlNode In xmlNodeList
            intNamedId = GetXMLNumber(xmlNode, "CellDistribNumber")
            strCode &= vbTab & vbTab & "set VrTemp = VrTemp +   Fdistribution( " & intNamedId & ",0,0,0,0,null)" & vbCrLf
        Next
        strCode &= vbTab & vbTab & "return VrTemp" & vbCrLf
        strCode &= vbTab & "end" & vbCrLf
        MakeCombo = strCode
    End Function
    ''' <summary>
    ''' Branch choosing a distribution by the load's label value. The label's AmodName comes from
    ''' mcolS8Labels, keyed by the Label number as text. The generated loop compares the printed
    ''' label with VsUserDistName entries from 1 upward and samples the matching ViUserDistID,
    ''' returning 0 when nothing matches.
    ''' </summary>
    Public Function MakeLabelBased(ByVal xmlElement As XmlElement) As String
        Dim intID As Integer = xmlElement.GetAttribute("ID")
        Dim strCode As String = vbTab & "else if (theDistribType = " & intID & " ) then begin" & vbCrLf
        Dim strLabel As String
        Dim intLabel As Integer
        intLabel = GetXMLNumber(xmlElement, "Label")

        strLabel = mcolS8Labels(CStr(intLabel)).AmodName

        strCode &= vbTab & vbTab & "set ViX = 1" & vbCrLf
        strCode &= vbTab & vbTab & "set VrTemp = 0" & vbCrLf
        ' The loop bound is emitted as the marker token #@!REPLACEWITHDISTRIBCOUNT#@! rather than
        ' a count, so the branch text is incomplete until that marker is replaced.
        strCode &= vbTab & vbTab & "while (ViX<=#@!REPLACEWITHDISTRIBCOUNT#@!) do begin" & vbCrLf
        ' The print sits inside the loop, so the label is read again on each pass.
        strCode &= vbTab & vbTab & vbTab & "print theLoad AloadPtrRelease " & strLabel & " to VsTemp" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & "if (VsUserDistName(ViX) = VsTemp) begin" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "set VrTemp =  Fdistribution( ViUserDistID(ViX),0,0,0,0,null)" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & vbTab & "break" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & "end" & vbCrLf
        strCode &= vbTab & vbTab & vbTab & "increment ViX by 1" & vbCrLf
        strCode &= vbTab & vbTab & "end" & vbCrLf
        strCode &= vbTab & vbTab & "return VrTemp" & vbCrLf
        strCode &= vbTab & "end" & vbCrLf
        MakeLabelBased = strCode
    End Function
#End Region


    ''' <summary>
    ''' Returns a file's whole text. With On Error Resume Next, a failure to open or read is not
    ''' raised; the result is then whatever was read, possibly Nothing.
    ''' </summary>
    Public Function ReadExternalFile(ByVal file As String) As String
        On Error Resume Next
        Dim strm As StreamReader
        Dim sInn As String
        strm = New StreamReader(file)
        sInn = strm.ReadToEnd
        strm.Close()
        ReadExternalFile = sInn
    End Function

    ''' <summary>
    ''' Reads the text of the child named tagName as a number. Commas become dots before Val, so
    ''' "3,5" gives 3.5. Val reads only the leading numeric part, so "12 mm" gives 12 and text with
    ''' no leading number gives 0. A missing child, or an error such as a Nothing element, leaves
    ''' the default 0.
    ''' </summary>
    Public Function GetXMLNumber(ByVal xmlElement As XmlElement, ByVal tagName As String) As Double
        On Error Resume Next
        Dim numberString As String

        Dim xmlNode As XmlNode
        xmlNode = xmlElement.SelectSingleNode(tagName)
        If Not (xmlNode Is Nothing) Then
            numberString = Replace(xmlNode.InnerXml, ",", ".")
            GetXMLNumber = Val(numberString)
        End If
    End Function

    ''' <summary>
    ''' Checks routing settings across all nodes in two passes and rewrites conflicts to passive
    ''' mode 7 directly in the XML. Each work-center rewrite appends a tab-separated line to
    ''' FormS8.rtfMsg. Returns False if any logged rewrite happened; the unlimited entry point
    ''' rewrite is silent and keeps True. Both English and German type names are recognized.
    ''' </summary>
    Public Function ValidateRoutings(ByVal xmlNodeList As XmlNodeList) As Boolean
        Dim xmlNodeLoop As XmlElement
        Dim xmlNodeInner As XmlElement
        Dim xmlNodeTrim As XmlElement
        Dim xmlNodeLink As XmlElement
        Dim xmlNodeLinkList As XmlNodeList
        Dim xmlNodeReceiverList As XmlNodeList
        Dim blnWorkCenter As Boolean
        Dim blnWorkEntryPoint As Boolean
        Dim intSenderIndex As Integer
        Dim intReceiverIndex As Integer
        Dim intSenderOutrouteMode As Integer
        Dim intReceiverInRoutemode As Integer
        Dim sSenderName As String
        Dim sReceiverName As String
        Dim sOutRoutemode As String
        Dim sInRoutemode As String
        Dim blnIsValid As Boolean
        Dim blnFoundSender As Boolean
        Dim blnFoundReceiver As Boolean
        blnIsValid = True
        For Each xmlNodeLoop In xmlNodeList
            blnWorkCenter = False
            blnWorkEntryPoint = False
            If xmlNodeLoop.GetAttribute("Type") = "Work Center" OrElse xmlNodeLoop.GetAttribute("Type") = "Arbeitsplatz" Then
                blnWorkCenter = True
            ElseIf xmlNodeLoop.GetAttribute("Type") = "Work Entry Point" OrElse xmlNodeLoop.GetAttribute("Type") = "Quelle" Then
                blnWorkEntryPoint = True
            End If
            If blnWorkEntryPoint Then
                If IsTrue(CType(xmlNodeLoop.SelectSingleNode("Unlimited"), XmlElement).InnerXml) Then    ' coax (unlimited wep=passive)
                    ' The entry point's outbound Routemode, not InRoutemode, is set, so the second
                    ' pass skips it as a sender.
                    xmlNodeInner = CType(xmlNodeLoop.SelectSingleNode("Routemode"), XmlElement)
                    xmlNodeInner.InnerXml = "7"
                End If
            End If
            ' Despite its name, intSenderOutrouteMode holds the node's input mode in this pass.
            ' Only work centers are checked; entry points keep any input mode.
            intSenderOutrouteMode = GetXMLNumber(xmlNodeLoop, "InRoutemode")
            If blnWorkCenter Then
                If Not SupportedRouteIn(intSenderOutrouteMode) Then
                    sSenderName = xmlNodeLoop.GetAttribute("Name")
                    FormS8.rtfMsg.Text = FormS8.rtfMsg.Text & "Unsupported routing " & vbTab & "Route In" & vbTab & sSenderName & vbTab & RouteModeIn(intSenderOutrouteMode) & vbTab & "route behavior will be passive" & vbCrLf
                    xmlNodeInner = CType(xmlNodeLoop.SelectSingleNode("InRoutemode"), XmlElement)
                    ' Rewriting to 7 here means the second pass reads 7 for this receiver and
                    ' skips every pair that targets it. So a node never gets both an unsupported
                    ' and an ambiguous message.
                    xmlNodeInner.InnerXml = "7"
                    blnIsValid = False
                End If
            End If
        Next

        ' Every work center or entry point acts as sender against every other work center as
        ' receiver, comparing each pair in the list.
        For Each xmlNodeLoop In xmlNodeList
            blnWorkCenter = False
            blnWorkEntryPoint = False
            If xmlNodeLoop.GetAttribute("Type") = "Work Center" OrElse xmlNodeLoop.GetAttribute("Type") = "Arbeitsplatz" Then
                blnWorkCenter = True
            ElseIf xmlNodeLoop.GetAttribute("Type") = "Work Entry Point" OrElse xmlNodeLoop.GetAttribute("Type") = "Quelle" Then
                blnWorkEntryPoint = True
            End If
            ' Read after the first pass, so an unlimited entry point already reads 7 here.
            intSenderOutrouteMode = GetXMLNumber(xmlNodeLoop, "Routemode")
            For Each xmlNodeTrim In xmlNodeList
                If xmlNodeLoop IsNot xmlNodeTrim Then
                    If (blnWorkCenter And (xmlNodeTrim.GetAttribute("Type") = "Work Center" OrElse xmlNodeTrim.GetAttribute("Type") = "Arbeitsplatz")) Or
                    (blnWorkEntryPoint And (xmlNodeTrim.GetAttribute("Type") = "Work Center" OrElse xmlNodeTrim.GetAttribute("Type") = "Arbeitsplatz")) Then
                        xmlNodeLinkList = xmlNodeLoop.SelectNodes("descendant::OutputList/Link")
                        xmlNodeReceiverList = xmlNodeTrim.SelectNodes("descendant::InputList/Link")
                        intSenderIndex = GetXMLNumber(xmlNodeLoop, "Index")
                        intReceiverIndex = GetXMLNumber(xmlNodeTrim, "Index")
                        intReceiverInRoutemode = GetXMLNumber(xmlNodeTrim, "InRoutemode")
                        ' A passive side on either end means no conflict; Continue For moves on to
                        ' the next receiver.
                        If intSenderOutrouteMode = 7 Or intReceiverInRoutemode = 7 Then
                            Continue For
                        End If
                        blnFoundSender = False
                        blnFoundReceiver = False
                        ' The pair is ambiguous only when both sides name each other. The sender's
                        ' output links must contain the receiver's Index as ObjectID, and the
                        ' receiver's input links must contain the sender's Index.
                        For Each xmlNodeLink In xmlNodeLinkList
                            If intReceiverIndex = GetXMLNumber(xmlNodeLink, "ObjectID") Then
                                blnFoundSender = True
                                Exit For
                            End If
                        Next
                        For Each xmlNodeLink In xmlNodeReceiverList
                            If intSenderIndex = GetXMLNumber(xmlNodeLink, "ObjectID") Then
                                blnFoundReceiver = True
                                Exit For
                            End If
                        Next
                        If blnFoundSender And blnFoundReceiver Then
                            sSenderName = xmlNodeLoop.GetAttribute("Name")
                            sReceiverName = xmlNodeTrim.GetAttribute("Name")
                            sOutRoutemode = RouteMode(intSenderOutrouteMode)
                            sInRoutemode = RouteModeIn(intReceiverInRoutemode)
                            FormS8.rtfMsg.Text = FormS8.rtfMsg.Text & "Ambiguous routing " & vbTab & "Route In" & vbTab & sReceiverName & vbTab & sInRoutemode & vbTab & "Route Out" & vbTab & sSenderName & vbTab & sOutRoutemode & vbTab & "changing RouteIn to passive" & vbCrLf
                            ' The XML change takes effect at once, so later senders paired with
                            ' this receiver read 7 and are skipped. Only the first sender in list
                            ' order produces the message.
                            xmlNodeTrim.SelectSingleNode("InRoutemode").InnerXml = "7"
                            blnIsValid = False
                        End If
                    End If
                End If
            Next
        Next
        ValidateRoutings = blnIsValid

    End Function


    ''' <summary>
    ''' The form is kept in FormS8, whose rtfMsg text box receives the messages from
    ''' ValidateRoutings.
    ''' </summary>
    Public Sub New(Optional ByVal Form As frmS8 = Nothing)
        FormS8 = Form
    End Sub

    ''' <summary>
    ''' Sets msConfigFilePath to a fixed folder and returns True in every case.
    ''' </summary>
    Public Function FindStaticFiles() As Boolean
        msConfigFilePath = "C:\Dev\Projects\Simul8 Builder\S8Builder"
        FindStaticFiles = True
        Return True
    End Function

    ''' <summary>
    ''' Reads a resource embedded in the running assembly, looked up by its manifest name, and
    ''' returns its full text.
    ''' </summary>
    Private Function GetResourceFile(ByVal strIdentifier As String) As String
        Dim strmReader As StreamReader
        Dim strmCode As Stream
        Dim strResult As String
        strmCode = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(strIdentifier)
        strmReader = New StreamReader(strmCode)
        strResult = strmReader.ReadToEnd
        strmReader.Close()
        strmReader = Nothing
        Return strResult
    End Function

    ''' <summary>
    ''' Turns a display name into an identifier. Spaces become underscores, a leading non-letter
    ''' gets an "A" prefix, and any other non-letter, non-digit character becomes an underscore. "A"
    ''' is then prefixed while IsKeyWord still matches. Example: "2nd step-1" becomes "2nd_step-1",
    ''' then "A2nd_step-1", then "A2nd_step_1". The name must be non-empty, since its first
    ''' character is read unconditionally.
    ''' </summary>
    Private Shared Function MakeValidAmodName(ByVal name As String) As String
        Dim counter As Integer
        Dim letter As Char
        name = name.Replace(" ", "_")
        letter = name.Chars(0)
        If Char.IsLetter(letter) Then
            'do nothing
        Else
            name = "A" & name
        End If
        For counter = 0 To name.Length - 1
            letter = name.Chars(counter)
            If Char.IsLetterOrDigit(letter) Then
                'no action
            Else
                ' Replace changes every copy of the character at once and keeps the length, so the
                ' loop's index range stays valid.
                name = name.Replace(letter, "_")
            End If
        Next
        ' Each pass adds one "A", so a keyword gains prefixes until the result is no longer a
        ' keyword.
        While IsKeyWord(name)
            name = "A" & name
        End While
        Return name
    End Function
End Class
