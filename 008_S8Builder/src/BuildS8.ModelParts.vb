' Generates AMOD model source text from the XML document held in mXmlS8Document, as part of the
' BuildS8 class. Each routine reads one area of the XML (travel links and resources, breakdowns,
' distributions, label actions, shifts) and writes statements either into the msObjectInitFunc
' string or into the source buffers mobjSourceIO, mobjSourceLogic and mobjSourceDist. Most
' routines also register the subroutines, processes and variables they name with mAMODSysProc,
' next to the text they write. CreateLabelActions is the exception: it returns its text and the
' caller decides where it goes.
Imports System.Xml
Imports System.IO.StringWriter
Imports AMOD = S8Builder.AMODSYSProcess
Partial Public Class BuildS8

    ''' <summary>
    ''' Writes travel-time assignments and the resource position lists into msObjectInitFunc. The
    ''' resource part sits inside the travel-link check, so a model with no TravelLink elements gets
    ''' neither. Example: a link From 3 To 5 with TravelTime 2.5 yields a tab then "set
    ''' VrFromTo(3,5)=2.5".
    ''' </summary>
    Public Sub CreateFromToArray()
        Dim xmlNodeList As XmlNodeList
        Dim xmlNode As XmlNode
        Dim xmlElement As XmlElement
        Dim iFrom As Integer
        Dim iTo As Integer
        Dim dTravelTime As Double
        Dim iID As Integer
        xmlNodeList = Me.mXmlS8Document.SelectNodes("descendant::Travel/InterObjectTravel/TravelLink")

        If xmlNodeList.Count <> 0 Then    'any travel links?
            For Each xmlElement In xmlNodeList
                'get travel time
                dTravelTime = Me.GetXMLNumber(xmlElement, "TravelTime")
                ' Links with a zero travel time are skipped and emit no assignment.
                If dTravelTime <> 0 Then
                    'get from /to object numbers
                    iFrom = Me.GetXMLNumber(xmlElement, "FromSimulationObject")
                    iTo = Me.GetXMLNumber(xmlElement, "ToSimulationObject")

                    Me.msObjectInitFunc += vbTab + "set VrFromTo(" & iFrom & "," & iTo & ")=" & dTravelTime & vbCrLf
                End If
            Next xmlElement
            'build a list res for resource location map file
            xmlNodeList = Me.mXmlS8Document.GetElementsByTagName("SimulationObject")
            For Each xmlElement In xmlNodeList
                ' Only the two Type spellings "Resource" and "Ressource" are matched; other
                ' SimulationObject types are ignored here.
                If xmlElement.GetAttribute("Type") = "Resource" OrElse xmlElement.GetAttribute("Type") = "Ressource" Then 'or tool or pallet

                    iID = CInt(xmlElement.GetAttribute("ID"))
                    'be careful with fixed tools that are not ava
                    Me.msObjectInitFunc += vbTab + "set ViX = " + CStr(Val(xmlElement.SelectSingleNode("descendant::MaxConts").InnerXml)) + vbCrLf
                    Me.msObjectInitFunc += vbTab + "while (ViX>0) do begin" + vbCrLf
                    Me.msObjectInitFunc += vbTab + vbTab + "insert " + iID.ToString + " into VlistIntegerResPos(" + iID.ToString + ")" + vbCrLf
                    Me.msObjectInitFunc += vbTab + vbTab + "decrement ViX by 1" + vbCrLf
                    Me.msObjectInitFunc += vbTab + "end" + vbCrLf

                End If
            Next xmlElement
        End If
    End Sub

    ''' <summary>
    ''' Builds an empty AMOD subroutine named S_&lt;ID&gt;_&lt;Input|Output&gt; in mobjSourceIO,
    ''' registers it in mAMODSysProc.Subroutines and returns its name. When Input is True, it also
    ''' writes a process P_&lt;ID&gt;_Input that sends its load to PP&lt;ID&gt; and registers that
    ''' process with a count of 1. For ID 12 with Input False, only S_12_Output is made.
    ''' </summary>
    Private Function MakeIOCall(ByVal Name As String, ByVal ID As Integer, _
    ByVal Type As S8Type, ByVal Input As Boolean) As String

        Dim IOType As String = "Output"
        Dim sIOOutputCall As String
        Dim subname As String
        Dim sType As String

        If Input Then
            IOType = "Input"
            ' sIOOutputCall is assigned only for inputs and is read only inside the later Input
            ' branch.
            sIOOutputCall = "P_" & ID & "_" & IOType
        End If
        subname = "S_" & ID & "_" & IOType
        ' Maps the enum to the label text used in the generated comments; S8Type values outside
        ' these five leave sType unset.
        Select Case Type
            Case S8Type.Conveyor
                sType = "Conveyor"
            Case S8Type.Storage
                sType = "Storage"
            Case S8Type.WorkCenter
                sType = "WorkCenter"
            Case S8Type.WorkEntry
                sType = "WorkEntry"
            Case S8Type.WorkComplete
                sType = "WorkComplete"
        End Select

        'create the Subroutine
        Me.mobjSourceIO.AddAfter("begin " + subname)

        Me.mobjSourceIO.AddAfter("/* " + IOType + " for " & UCase(sType) & "===> " & Name & " */")
        Me.mobjSourceIO.AddAfter("")
        Me.mobjSourceIO.AddAfter("")
        'the work entry and generate work vote will fall to the output conveyor or processor
        Me.mobjSourceIO.AddAfter("end")
        Me.mAMODSysProc.Subroutines.Add(subname)

        If Input Then
            'create the input process
            Me.mobjSourceIO.AddAfter("begin " + sIOOutputCall + " arriving")
            Me.mobjSourceIO.AddAfter("/* Process " + IOType + " for " & UCase(sType) & "===> " & Name & " */")
            Me.mobjSourceIO.AddAfter("")
            'for input conveyor and storage there is nothing to do
            'for input processor and control work entry
            'for input complete just return to originating workstation
            If Type = S8Type.WorkCenter Then

            End If
            ' Every input process forwards its load to PP followed by the same object number it
            ' was built for.
            Me.mobjSourceIO.AddAfter(vbTab + "send to PP" + ID.ToString)
            Me.mobjSourceIO.AddAfter("end")
            Me.mAMODSysProc.Processes.Add(sIOOutputCall, 1)
        End If
        Return subname

    End Function

    ''' <summary>
    ''' Writes breakdown setup for one resource element into mobjSourceLogic, indexed at model time
    ''' by AiID. For each BreakDownType, VrMTBF and VrMTTR get slot 1 set to the distribution
    ''' constant, slots 2 to 5 set to DistParam1 to DistParam4, and the third index set to the
    ''' breakdown number counted from 1. It then emits a loop that clones the current load once per
    ''' breakdown. Finally it sets the broken-production flags, using defaults when the element has
    ''' no BreakDowns node.
    ''' </summary>
    Public Sub CreateBreakDowns(ByVal xmlElement As XmlElement)
        Dim iLastBreakDown As Integer = xmlElement.SelectNodes("descendant::BreakDowns/BreakDownTypes/BreakDownType").Count
        Dim iBreakDownCount As Integer

        Dim dParam As Double
        Dim stemp As String
        Dim iloop As Integer
        Dim iSampleData As Integer
        Dim xmlBreakDownList As XmlNodeList
        Dim xmlBreakDown As XmlElement
        Dim xmlNode As XmlNode
        Dim iBreak As Integer
        Dim iDistrib As Integer


        If iLastBreakDown > 0 Then    'See if there are any breakdowns

            'need a list of trace lists
            xmlBreakDownList = xmlElement.SelectNodes("descendant::BreakDownTypes/BreakDownType")

            iBreak = 1
            For Each xmlBreakDown In xmlBreakDownList
                ' iBreakDownCount starts at 0 and goes up here, while iBreak starts at 1 and goes
                ' up at the end of the pass, so both hold the same number throughout each pass.
                iBreakDownCount = iBreakDownCount + 1
                'get the MTBF

                xmlNode = xmlBreakDown.SelectSingleNode("descendant::MTBFSampleData/DistribType")
                ' Val reads the leading number of the DistribType text and gives 0 for non-numeric
                ' text.
                iSampleData = Val(xmlNode.InnerXml)
                Me.mobjSourceLogic.AddAfter(vbTab + "set VrMTBF(AiID,1," + iBreak.ToString + ") = " & GetDistributionConstant(iSampleData))
                'get the MTTR
                xmlNode = xmlBreakDown.SelectSingleNode("descendant::MTTRSampleData/DistribType")
                iSampleData = Val(xmlNode.InnerXml)
                Me.mobjSourceLogic.AddAfter(vbTab + "set VrMTTR(AiID,1," + iBreak.ToString + ") = " & GetDistributionConstant(iSampleData))

                'add params
                For iloop = 1 To 4

                    xmlNode = xmlBreakDown.SelectSingleNode("descendant::MTBFSampleData/DistParam" + iloop.ToString)
                    dParam = Val(xmlNode.InnerXml)
                    ' Parameter n goes to slot n+1 because slot 1 holds the distribution type. For
                    ' example, DistParam2 of the second breakdown becomes "set VrMTBF(AiID,3,2) =
                    ' value".
                    Me.mobjSourceLogic.AddAfter(vbTab + "set VrMTBF(AiID," + (iloop + 1).ToString + "," + iBreak.ToString + ") = " & dParam)
                    xmlNode = xmlBreakDown.SelectSingleNode("descendant::MTTRSampleData/DistParam" + iloop.ToString)
                    dParam = Val(xmlNode.InnerXml)
                    Me.mobjSourceLogic.AddAfter(vbTab + "set VrMTTR(AiID," + (iloop + 1).ToString + "," + iBreak.ToString + ") = " & dParam)

                Next

                'set the MTBF mode
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViMTBFMode(AiID," + iBreak.ToString + ") = " & MTBFMode(GetXMLNumber(xmlBreakDown, "MTBF_mode")))
                ' Each breakdown number is added to ViListRtimerDT(AiID), which the emitted clone
                ' loop below walks.
                Me.mobjSourceLogic.AddAfter(vbTab + "insert " + iBreakDownCount.ToString + " into ViListRtimerDT(AiID)" + vbTab + "/* list of resource tracking busy time */")


                iBreak = iBreak + 1
            Next

            ' Written after all per-type lines, so the priority line appears once per resource,
            ' not once per breakdown.
            Me.mobjSourceLogic.AddAfter(vbTab + "set priority = BIGNUMBER" + vbTab + "/* make the down time have the lowest priority */")

            'clone the resource but first store any attributes that you want to use in the Temp storage area
            Me.mobjSourceLogic.AddAfter(vbTab + "set ViX = 1")
            Me.mobjSourceLogic.AddAfter(vbTab + "for each ViY in ViListRtimerDT(AiID) do begin")
            Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "set AiTemp1 = ViX" + vbTab + "/* attribute holds the breakdown type */")
            Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "set AiTemp2 = ViY" + vbTab + "/* attribute holds timer resource index */")
            Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "set AloadPtr = Xclone(this,1,Pefficiency,this type)")
            Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "set AloadPtr AloadPtr = this /* have the cloned load point to the load that created it */")
            Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "increment ViX by 1")
            Me.mobjSourceLogic.AddAfter(vbTab + "end")
        End If
        ' Flag lines are written whether or not any BreakDownType exists; only the presence of a
        ' BreakDowns node decides between reading them and using defaults.
        xmlNode = xmlElement.SelectSingleNode("descendant::BreakDowns")
        If xmlNode IsNot Nothing Then
            'is there are break downs then get the following flags; else set to defaults
            If Me.GetXMLNumber(xmlNode, "BrokenProdMode") = 2 Then
                ' BrokenProdMode 2 selects COMPLETECURRENTTASK; any other value selects
                ' DELAYCOMPLETION.
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViBrokenProdMode(AiID) = COMPLETECURRENTTASK")
            Else
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViBrokenProdMode(AiID) = DELAYCOMPLETION")
            End If
            ' These three lookups search from the resource element, not from the BreakDowns node,
            ' and read InnerXml directly, so each of these elements must be present whenever
            ' BreakDowns is.
            xmlNode = xmlElement.SelectSingleNode("descendant::StopInputQueue")
            If IsTrue(xmlNode.InnerXml) Then
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViStopInputQueue(AiID) = true")
            Else
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViStopInputQueue(AiID) = false")
            End If
            xmlNode = xmlElement.SelectSingleNode("descendant::ExtendTimeForWorkCompletion")
            If IsTrue(xmlNode.InnerXml) Then
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViExtendTimeForWorkCompletion(AiID) = true")
            Else
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViExtendTimeForWorkCompletion(AiID) = false")
            End If
            xmlNode = xmlElement.SelectSingleNode("descendant::StopworkImmediate")
            If IsTrue(xmlNode.InnerXml) Then
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViStopworkImmediate(AiID) = true")
            Else
                Me.mobjSourceLogic.AddAfter(vbTab + "set ViStopworkImmediate(AiID) = false")
            End If
        Else
            'set to defaults
            Me.mobjSourceLogic.AddAfter(vbTab + "set ViBrokenProdMode(AiID) = DELAYCOMPLETION")
            ' Unlike the read branch, the default branch sets StopworkImmediate to true and writes
            ' no ViExtendTimeForWorkCompletion line.
            Me.mobjSourceLogic.AddAfter(vbTab + "set ViStopInputQueue(AiID) = false")
            Me.mobjSourceLogic.AddAfter(vbTab + "set ViStopworkImmediate(AiID) = true")

        End If

    End Sub

    ''' <summary>
    ''' Fills mobjSourceDist with the distrib.dat resource text plus one generated block per user
    ''' Distribution, then ends it with "return 0" and "end". Each distribution also gets a 1-based
    ''' slot n in VsUserDistName and ViUserDistID through msObjectInitFunc. Those two arrays are
    ''' then registered with mAMODSysProc.
    ''' </summary>
    Public Sub CreateDistributions()

        Dim iLastDist As Integer
        Dim xmlDistList As XmlNodeList
        Dim xmlDist As XmlElement
        Dim iDistCount As Integer
        Dim stemp As String
        Dim iID As Integer
        Dim iDistType As Integer
        Dim iSubMode As Integer

        Me.mobjSourceDist.AddAfter(GetResourceFile("S8Builder.distrib.dat"))
        Me.mobjSourceDist.ModelInitialization = False
        'see if there are any distributions
        xmlDistList = Me.mXmlS8Document.SelectNodes("descendant::SimulationParameters/Randomness/Distributions/Distribution")
        iLastDist = 0
        For Each xmlDist In xmlDistList
            iLastDist += 1
            stemp = xmlDist.GetAttribute("Name")
            ' The ID attribute is converted implicitly to Integer, so non-numeric ID text throws
            ' an exception.
            iID = xmlDist.GetAttribute("ID")
            iDistType = Me.GetXMLNumber(xmlDist, "DistrbutionType")
            'make the text that will be used to get the user name
            Me.msObjectInitFunc += vbTab + "set VsUserDistName(" + iLastDist.ToString + ") = " + Chr(34) + stemp + Chr(34) + vbCrLf
            Me.msObjectInitFunc += vbTab + "set ViUserDistID(" + iLastDist.ToString + ") = " + iID.ToString + vbCrLf

            Me.mobjSourceDist.AddAfter("/* distribution " + stemp + "*/")

            ' DistrbutionType picks the builder: 1 named, 2 a probability profile (Submode1 of 4
            ' passes True), 5 combo, 6 label based, 9 bounded. Any other type writes a print of
            ' its name and a terminate into the logic buffer's model initialization instead of a
            ' distribution block.
            Select Case iDistType
                Case 1 'Named
                    Me.mobjSourceDist.AddAfter(Me.MakeNamed(xmlDist))
                Case 2 'some real profile
                    iSubMode = Me.GetXMLNumber(xmlDist, "Submode1")
                    If iSubMode = 4 Then
                        Me.mobjSourceDist.AddAfter(Me.MakeProbablityProfile(xmlDist, True))
                    Else
                        Me.mobjSourceDist.AddAfter(Me.MakeProbablityProfile(xmlDist, False))
                    End If
                Case 5
                    Me.mobjSourceDist.AddAfter(Me.MakeCombo(xmlDist))
                Case 6
                    Me.mobjSourceDist.AddAfter(Me.MakeLabelBased(xmlDist))
                Case 9
                    Me.mobjSourceDist.AddAfter(Me.MakeBounded(xmlDist))
                Case Else
                    Me.mobjSourceLogic.AddAfterModelInitial("print "" distribution " + stemp + " is not supported"" to message")
                    Me.mobjSourceLogic.AddAfterModelInitial("terminate")
            End Select

        Next xmlDist

        ' The closing return and end are added after the loop, so they follow every distribution
        ' block.
        Me.mobjSourceDist.AddAfter(vbTab + "return 0")
        Me.mobjSourceDist.AddAfter("end")
        ' The placeholder receives the real count before the clamp below. With 3 distributions,
        ' the text shows 3 and the arrays are sized 3; with 0, the text shows 0 while the arrays
        ' get size 2.
        Me.mobjSourceDist.SearchAndReplace("#@!REPLACEWITHDISTRIBCOUNT#@!", iLastDist)


        If iLastDist < 2 Then iLastDist = 2 'AMOD will put a temp variable in the zero space  array is zero based
        mAMODSysProc.Variables.Add("VsUserDistName", AMOD.AmodTypes.[String], iLastDist, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViUserDistID", AMOD.AmodTypes.[Integer], iLastDist, 0, 0, 0)

    End Sub

    ''' <summary>
    ''' Returns AMOD statements for the element's LabelAction entries. Each line is prefixed by
    ''' indent tabs and ended with vbCrLf, and the whole block is wrapped in start and end marker
    ''' comments. It returns an empty string when no action produced text. Labels flagged IsNumber
    ''' in mcolS8Labels get arithmetic or distribution statements, while other labels only support
    ''' the print code 3.
    ''' </summary>
    Public Function CreateLabelActions(ByVal xmlElement As XmlElement, ByVal indent As Integer) As String
        Dim dXMLValue(3) As Double
        Dim iCode As Integer
        Dim iLabel As Integer
        Dim iDist As Integer
        Dim iDistParam As Integer
        Dim xmlLabelActions As XmlNodeList
        Dim xmlLabelAction As XmlElement
        Dim xmlLabel As XmlNode
        Dim sIndent As String = ""

        ' PadRight on an empty string gives exactly indent tab characters; indent 2 gives two
        ' tabs.
        sIndent = sIndent.PadRight(indent, Chr(9))

        CreateLabelActions = ""
        Dim sLoadRef As String
        ' Storage areas (either type spelling) act on the attribute name directly; all other
        ' objects prefix it with AloadPtrRelease.
        If xmlElement.GetAttribute("Type") = "Storage Area" OrElse xmlElement.GetAttribute("Type") = "Lagerbereich" Then
            sLoadRef = ""
        Else
            sLoadRef = "AloadPtrRelease "
        End If
        xmlLabelActions = xmlElement.SelectNodes("descendant::LabelActions/LabelAction")
        If xmlLabelActions Is Nothing Then Exit Function

        For Each xmlLabelAction In xmlLabelActions
            iCode = GetXMLNumber(xmlLabelAction, "ActionCode")
            iLabel = GetXMLNumber(xmlLabelAction, "Label")
            ' Labels are looked up by the decimal text of their number, so label 4 uses the key
            ' "4".
            If mcolS8Labels(CStr(iLabel)).IsNumber Then
                'this is a number put it in the S8 action list
                Select Case iCode
                    Case 1 'increment
                        ' For label 4 with AmodName Aicount on a non-storage object and indent 1,
                        ' this gives a tab then "increment AloadPtrRelease Aicount by 1".
                        CreateLabelActions += sIndent + "increment " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " by 1" + vbCrLf
                    Case 2 'decrement
                        CreateLabelActions += sIndent + "decrement " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " by 1" + vbCrLf
                    Case 3, 6, 7 'set
                        xmlLabel = xmlLabelAction.SelectSingleNode("descendant::LabelActionSampleData/DistribType")
                        ' An action with no sample data is skipped entirely. Once DistribType
                        ' exists, all four DistParam nodes are read without a check.
                        If xmlLabel Is Nothing Then Continue For
                        iDist = Val(xmlLabel.InnerXml)
                        'get up to 4 parameters
                        For iDistParam = 1 To 4
                            xmlLabel = xmlLabelAction.SelectSingleNode("descendant::LabelActionSampleData/DistParam" + iDistParam.ToString)
                            dXMLValue(iDistParam - 1) = Val(xmlLabel.InnerXml)
                        Next
                        ' Code 3 replaces the value, code 6 adds through increment, and code 7
                        ' adds by rewriting the value plus the sample. All three call
                        ' Fdistribution with the distribution constant, the four parameters and
                        ' null.
                        If iCode = 3 Then
                            CreateLabelActions += sIndent + "set " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " = Fdistribution(" + GetDistributionConstant(iDist) + "," + CStr(dXMLValue(0)) + "," _
                                    + CStr(dXMLValue(1)) + "," + CStr(dXMLValue(2)) + "," + CStr(dXMLValue(3)) + ",null)" + vbCrLf
                        ElseIf iCode = 6 Then
                            CreateLabelActions += sIndent + "increment " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " by Fdistribution(" + GetDistributionConstant(iDist) + "," + CStr(dXMLValue(0)) + "," _
                                    + CStr(dXMLValue(1)) + "," + CStr(dXMLValue(2)) + "," + CStr(dXMLValue(3)) + ",null)" + vbCrLf
                        ElseIf iCode = 7 Then

                            CreateLabelActions += sIndent + "set " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " = " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " + Fdistribution(" + GetDistributionConstant(iDist) + "," + CStr(dXMLValue(0)) + "," _
                                    + CStr(dXMLValue(1)) + "," + CStr(dXMLValue(2)) + "," + CStr(dXMLValue(3)) + ",null)" + vbCrLf

                        End If
                        'add length also to the original schedule length
                        If mcolS8Labels(CStr(iLabel)).AmodName = "Length" Then
                            ' When the label maps to Length, a scale statement for AloadPtrRelease
                            ' using that value is added, whether or not sLoadRef is empty.
                            CreateLabelActions += sIndent + "scale AloadPtrRelease to x AloadPtrRelease " + mcolS8Labels(CStr(iLabel)).AmodName + " in 0" + vbCrLf
                        End If

                    Case 5 ' multiply
                        CreateLabelActions += sIndent + "set " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " = ac" + vbCrLf
                    Case 8 'toggle
                        ' Toggle: 0 becomes 1, and any nonzero value becomes 0.
                        CreateLabelActions += sIndent + "if (" + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " = 0) then set " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " = 1 else set " + sLoadRef + mcolS8Labels(CStr(iLabel)).AmodName + " = 0" + vbCrLf
                    Case 4 'reset timer handled in labeltimers
                    Case Else 'do nothing
                End Select
            Else
                ' For non-numeric labels only code 3 produces output: it prints the quoted
                ' TextValue text to the label on AloadPtrRelease. Every other code is ignored.
                If iCode = 3 Then 'print
                    CreateLabelActions += sIndent + "print " + Chr(34) + xmlLabelAction.SelectSingleNode("descendant::TextValue").InnerXml + Chr(34) + " to " + "AloadPtrRelease " + mcolS8Labels(CStr(iLabel)).AmodName + vbCrLf
                End If
            End If

        Next xmlLabelAction

        ' The wrapped block has no trailing vbCrLf, so the caller supplies the line break after
        ' the end marker.
        If CreateLabelActions.Length > 0 Then
            CreateLabelActions = sIndent + "/* start of label actions */" + vbCrLf + CreateLabelActions + sIndent + "/* end of label actions */"
        End If

    End Function

    ''' <summary>
    ''' Writes the shift options into msObjectInitFunc. Then, for each Shift element, it builds an
    ''' endless AMOD process PLshift&lt;n&gt; in mobjSourceLogic that takes claimed resources up and
    ''' down across the days of a week. It also adds a model-initialization create so one load
    ''' starts each process. Times come from the Clock element and each shift's StartTime and
    ''' EndTime, and the emitted waits treat them as minutes.
    ''' </summary>
    Public Sub CreateShifts()

        Dim xmlLabel As XmlElement
        Dim xmlNodeL As XmlNodeList
        Dim iID As Integer, iLength As Integer, iEnd As Integer, iStart As Integer, iOnTime As Integer, iOffTime As Integer, iActives As Integer
        Dim iDay As Integer, iHoursPerDay As Integer, iStartOfDay As Integer

        Dim sName As String
        Dim xmlElement As XmlElement
        Dim xmlResourceList As XmlNodeList
        Dim xmlResource As XmlElement
        Dim iNumShifts As Integer
        Dim iShiftLoop As Integer


        'check overlap
        xmlLabel = mXmlS8Document.SelectSingleNode("descendant::SimulationParameters/Shifts/SumOverlapResources")
        If xmlLabel Is Nothing Then
            Me.msObjectInitFunc += vbTab + "set ViSumOverlapResources = false /* sum resources when shifts overlap */" + vbCrLf
        Else
            If IsTrue(xmlLabel.InnerXml) Then
                Me.msObjectInitFunc += vbTab + "set ViSumOverlapResources = true /* sum resources when shifts overlap */" + vbCrLf
            Else
                Me.msObjectInitFunc += vbTab + "set ViSumOverlapResources = false /* sum resources when shifts overlap */" + vbCrLf
            End If
        End If
        xmlLabel = mXmlS8Document.SelectSingleNode("descendant::SimulationParameters/Shifts/Resource_Shift_mode")
        ' An absent Resource_Shift_mode gives ORRALLOWTASKTOCOMPLETE, and the values "2" and "1"
        ' pick the two suspend modes. Any other text writes no ViOnResourceRemoval line.
        If xmlLabel Is Nothing Then
            Me.msObjectInitFunc += vbTab + "set ViOnResourceRemoval = ORRALLOWTASKTOCOMPLETE" + vbTab + "/* on resource removal allow task to complete */" + vbCrLf
        ElseIf xmlLabel.InnerXml = "2" Then
            Me.msObjectInitFunc += vbTab + "set ViOnResourceRemoval = ORRSUSPENDRESTARTASAP" + vbTab + "/* on resource removal suspend but restart ASAP */" + vbCrLf
        ElseIf xmlLabel.InnerXml = "1" Then
            Me.msObjectInitFunc += vbTab + "set ViOnResourceRemoval = ORRSUSPENDNEXTSHIFT" + vbTab + "/* on resource removal suspend task until next shift change */" + vbCrLf
        End If


        xmlNodeL = Me.mXmlS8Document.SelectNodes("descendant::Environment/Clock")
        If Not xmlNodeL Is Nothing Then
            ' Only the first Clock element is read.
            iStartOfDay = Me.GetXMLNumber(xmlNodeL.Item(0), "StartOfDay")
            iHoursPerDay = Me.GetXMLNumber(xmlNodeL.Item(0), "LengthOfDay")
            iDay = Me.GetXMLNumber(xmlNodeL.Item(0), "DaysPerWeek")
        End If

        xmlNodeL = Me.mXmlS8Document.SelectNodes("descendant::SimulationObjects/Shifts/Shift")
        iActives = xmlNodeL.Count
        'kludge
        If iActives <= 1 Then iActives = 2 'amodsys will temp vars start with index 1
        ' After the clamp iActives is at least 2, so this test always passes.
        ' VlistResourceClaimedShifts is therefore declared even with no shifts, and the loop below
        ' then does nothing.
        If iActives > 0 Then 'any shifts?
            mAMODSysProc.Variables.Add("VlistResourceClaimedShifts", "ResourceClaimedList", iActives, 0, 0, 0)
            iShiftLoop = 1
            ' For Each evaluates xmlNodeL once, so reassigning it to a resource's Shift children
            ' inside the loop does not change which shifts are iterated. iActives is likewise
            ' reused below as a ShiftID holder and a day counter, after its array size has been
            ' used.
            For Each xmlLabel In xmlNodeL

                'get the name
                mAMODSysProc.Processes.Add("PLshift" + iShiftLoop.ToString, 1)
                sName = xmlLabel.GetAttribute("Name")
                iID = xmlLabel.GetAttribute("ID")
                mobjSourceLogic.AddAfter("begin PLshift" + iShiftLoop.ToString + " arriving")
                mobjSourceLogic.AddAfter("/* shift pattern " + sName + " */ ")
                ' AiID is the 1-based position of the shift in the list, matching PLshift<n> and
                ' the VlistResourceClaimedShifts index, not the shift's ID attribute.
                mobjSourceLogic.AddAfter(vbTab + "set AiID = " + iShiftLoop.ToString)
                'is the shift pattern claimed by one or mor resources

                xmlResourceList = Me.mXmlS8Document.GetElementsByTagName("SimulationObject")
                For Each xmlElement In xmlResourceList
                    If xmlElement.GetAttribute("Type") = "Resource" OrElse xmlElement.GetAttribute("Type") = "Ressource" Then 'or tool or pallet

                        'get the name and id
                        xmlNodeL = xmlElement.SelectNodes("Shift")

                        For Each xmlResource In xmlNodeL
                            iActives = xmlResource.GetElementsByTagName("ShiftID").Item(0).InnerXml
                            'confirm
                            If iActives = iID Then
                                ' A resource claims this shift when one of its Shift children has
                                ' a ShiftID equal to the shift's ID attribute. Its UnitsAvail text
                                ' is passed along with the resource ID.
                                Me.mobjSourceLogic.AddAfter(vbTab + "insert AddResourceClaimed(" + xmlElement.GetAttribute("ID") + "," + xmlResource.GetElementsByTagName("UnitsAvail").Item(0).InnerXml + ") into VlistResourceClaimedShifts(AiID) /* resource index and quantity available during shift */")

                            End If
                        Next xmlResource

                    End If
                Next xmlElement
                'get the start and end number must convert to minutes
                iStart = Me.GetXMLNumber(xmlLabel, "StartTime")
                iEnd = Me.GetXMLNumber(xmlLabel, "EndTime")
                'the start and end hours will come in from S8 as 0:00 to 23:00
                'account for start of day
                'later consider adding another time zero
                ' For later use if shifts change hours
                If iStart < iStartOfDay Then
                    iOffTime = 0
                Else
                    ' Example: StartOfDay 360, LengthOfDay 1440, StartTime 480 and EndTime 960
                    ' give iOffTime 120, iOnTime 480 and iLength 840, which add up to one full
                    ' day. A start before StartOfDay is treated as an offset of 0.
                    iOffTime = iStart - iStartOfDay
                End If
                iOnTime = iEnd - iStart

                ' iLength is held at 0 when the offset plus the on period reaches the day length,
                ' so no negative wait is emitted.
                If (iOffTime + iOnTime) >= iHoursPerDay Then
                    iLength = 0
                Else
                    iLength = iHoursPerDay - iOffTime - iOnTime
                End If

                'may need an initial wait
                If iEnd > 1440 Then
                    ' An EndTime past 1440 means the shift runs over midnight, so resources go up
                    ' at time zero and stay up for the overflow. StartTime 1320 and EndTime 1800
                    ' give a 360 min wait before the first SshiftDown.
                    Me.mobjSourceLogic.AddAfter(vbTab + "call SshiftUp")
                    Me.mobjSourceLogic.AddAfter(vbTab + "wait for " + (iEnd - 1440).ToString + " min")
                End If
                ' This SshiftDown runs once before the daily loop, so resources start down until
                ' their first on period.
                Me.mobjSourceLogic.AddAfter(vbTab + "call SshiftDown")
                Me.mobjSourceLogic.AddAfter(vbTab + "while (1=1) do begin")

                ' Writes one block per day of the week, with i running from 0 to DaysPerWeek minus
                ' 1. A day counts as active if an ActiveDay<i> child exists, whatever its content.
                ' An active day gets offset, on and off waits, while an inactive day waits one
                ' LengthOfDay.
                For iActives = 0 To iDay - 1
                    'if day not active then wait a full day
                    If xmlLabel.SelectSingleNode("ActiveDay" + iActives.ToString) IsNot Nothing Then
                        Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "wait for " + iOffTime.ToString + " min /* start offset */")
                        'put in update resources
                        Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "call SshiftUp /* take resources up  */")

                        Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "wait for " + iOnTime.ToString + " min /* working */")
                        'put in update resources
                        Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "call SshiftDown /* take resources down  */")

                        Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "wait for " + (iLength).ToString + " min /* off shift */" + vbCrLf)
                    Else
                        'day not active then drop off resources and wait
                        ' see above for time of first off hrs--zero
                        Me.mobjSourceLogic.AddAfter(vbTab + vbTab + "wait for " + iHoursPerDay.ToString + " min /* idle day */" + vbCrLf)
                    End If
                Next iActives
                Me.mobjSourceLogic.AddAfter(vbTab + "end")
                Me.mobjSourceLogic.AddAfter("end")
                ' One Lwidget load per shift starts its PLshift process at model initialization.
                Me.mobjSourceLogic.AddAfterModelInitial(vbTab + "create 1 load type Lwidget to PLshift" + iShiftLoop.ToString + vbTab + "/* shift pattern " + sName + " */ ")

                iShiftLoop = iShiftLoop + 1
            Next

        End If

    End Sub
End Class
