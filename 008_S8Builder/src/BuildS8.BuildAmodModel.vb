' Converts the SIMUL8 model held in mXmlS8Document into an AutoMod model and writes it to disk
' under ArgPath. BuildAmodModel resets the shared process, conveyor and AMO objects and sets the
' units. It declares label attributes and work item load types, then walks every SimulationObject
' element once. For each object it appends logic text to mobjSourceLogic and per-entity setup
' lines to msObjectInitFunc, choosing the text by the object's Type attribute. After the walk it
' wraps msObjectInitFunc into the FobjectInit function, declares the fixed attributes, variables,
' lists, processes, subroutines, user types and function signatures that the emitted text refers
' to, and writes the AMO and system files.
Partial Public Class BuildS8

    ''' <summary>
    ''' Returns True only when every step ran and no check failed. It returns False in two cases:
    ''' ValidateRoutings or the Visual Logic check cleared the flag, and the files are still
    ''' written; or a runtime error jumped to L0, and nothing after that point, including the files,
    ''' is written. The three arguments are used only to build the output folders,
    ''' ArgPath\ArgName.ArgExt and its SIMUL8.arc subfolder.
    ''' </summary>
    Public Function BuildAmodModel(Optional ByVal ArgPath As String = "C:\models\", _
            Optional ByVal ArgName As String = "model", Optional ByVal ArgExt As String = "arc") As Boolean

        Dim a1(2) As Double
        Dim a2(2) As Double
        ' Running bounds of the display points, checked against a1 after each object and passed as
        ' DrawPosMin and DrawPosMax near the end. They start from mINFINITY and mNEGINFINITY and
        ' are only ever narrowed by comparison.
        Dim pointMin() As Integer = {mINFINITY, mINFINITY}
        Dim pointMax() As Integer = {mNEGINFINITY, mNEGINFINITY}
        Dim pointIncrement(1) As Double
        ' Start point of the conveyor being built, taken from X1/Y1 with the same scaling as other
        ' display points.
        Dim Location1(2) As Double
        ' The two end points are reused by every conveyor, and each is overwritten in full before
        ' AddLine reads it.
        Dim convSecStationEnd As New AMODSYSConveyor.Point()
        Dim convSecStationStart As New AMODSYSConveyor.Point()

        Dim XMLObjectList As Xml.XmlNodeList
        Dim XMLObject As Xml.XmlElement
        Dim XMLDimension As Xml.XmlNode
        Dim xmlListAttributes As System.Xml.XmlNodeList

        Dim ObjectID As Integer
        Dim ObjectType As String
        Dim ObjectName As String

        Dim I As Integer
        Dim iTemp As Integer
        Dim iAttbat As Integer
        Dim iChangeOverStyle As Integer
        Dim sTemp As String
        Dim dTemp As Double
        Dim dLength As Double
        Dim dAngle As Double

        Dim iBreakDownMax As Integer
        Dim iBreakDownCount As Integer
        Dim iResources As Integer

        Dim objectAmo As AMODSYSProcess.[Function]
        Dim iLabelEntity As AMODSYSProcess.Label
        Dim iLabelEntityCurent As AMODSYSProcess.Label
        Dim iLabelEntityCount As AMODSYSProcess.Label
        Dim iQueueEntity As AMODSYSProcess.Queue
        Dim iResourceEntity As AMODSYSProcess.Resource

        ' This flag is reused for three unrelated things: whether a Label has Type 1, whether a
        ' work entry point is Unlimited, and, near the end, whether IN_PRIORITY has already been
        ' declared.
        Dim bLogicalEntry As Boolean
        ' Filled from index 1 upward, so index 0 is never set. ExitWorkType values read later are
        ' used directly as indexes into this array.
        Dim arrayWorkItems() As WorkItem

        Dim labelS8 As S8Label

        Dim stataSetEntityWorking As AMODSYSProcess.StateSet  'state set for work station
        Dim convMotor As AMODSYSConveyor.Motor
        Dim convSectionType As AMODSYSConveyor.SectionType
        Dim convSection As AMODSYSConveyor.Section
        ' Collects route-override lines that are each wrapped in a comment, for the Soverride
        ' subroutine built at the end. It starts empty, and VB string concatenation treats the
        ' unset string as empty.
        Dim sRoutingsConveyor As String

        Dim taskResourceObj As TaskResource

        ' Any runtime error from here on jumps to L0, which returns False and skips the
        ' remaining steps, including writing the model files. One example is reading InnerXml
        ' of a node that SelectSingleNode did not find.
        On Error GoTo L0
        ' The flag starts True and can only be cleared below. The function's final Return hands
        ' back whatever value it holds then.
        BuildAmodModel = True
        ' Messages from the checks below are appended to this box, so it is cleared first to show
        ' only this build's messages.
        FormS8.rtfMsg.Text = vbNullString

        ' Each shared model object is replaced by a new one, so a repeated build starts from empty
        ' collections. mAMODSysProc receives nearly every declaration and is written out as
        ' "model~". mAMODSysProcMain only gets the time unit and the extra C source, and is
        ' written out as "main~".
        mAMODAmo = Nothing
        mAMODAmo = New AMODAmo() 'create a new AMODAmo object to hold the default proc 
        mAMODAmoSIMUL8 = Nothing
        mAMODAmoSIMUL8 = New AMODAmo() 'create a new AMODAmo object to hold the default proc 
        mAMODSysProc = Nothing
        mAMODSysProc = New AMODSYSProcess("main~") 'create the system of type process 
        mAMODSysProcMain = Nothing
        mAMODSysProcMain = New AMODSYSProcess(msProcSystemName) 'create the system of type process 
        mAMODSysConv = Nothing
        mAMODSysConv = New AMODSYSConveyor(msConvSystemName) 'create the system conveyor 

        mcolS8Labels = Nothing
        ' Label lookups later in the walk use this collection both by ID, through Item(CStr(id)),
        ' and by text, through Get.
        mcolS8Labels = New S8LabelCollection()

        mAMODSysProc.ReferenceChecking = True
        mAMODSysProcMain.ReferenceChecking = True
        mAMODSysProc.UtilByAvailbality = False

        'set the time unit
        iTemp = CInt(mXmlS8Document.SelectSingleNode("descendant::SimulationParameters/Units/Time").InnerXml)
        'Time Units
        '    0  	 Seconds 	 
        '    1  	 Minutes
        '    2  	 Days
        '    3  	 Hours

        Select Case iTemp
            ' Both process systems get the same unit here. Any value other than 1 to 3, including
            ' 0, gives Seconds. If the Units/Time node is missing, or its text is not an integer,
            ' CInt or the node access raises an error and control goes to L0.
            Case 1
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Minutes
                mAMODSysProcMain.TimeUnit = AMODSYSProcess.AmodTime.Minutes
            Case 2
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Days
                mAMODSysProcMain.TimeUnit = AMODSYSProcess.AmodTime.Days
            Case 3
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Hours
                mAMODSysProcMain.TimeUnit = AMODSYSProcess.AmodTime.Hours
            Case Else
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Seconds
                mAMODSysProcMain.TimeUnit = AMODSYSProcess.AmodTime.Seconds
        End Select
        ' The distance unit is set this early too, as conveyors read mAMODSysProc.DistanceUnit;
        ' it is shared, so it would otherwise hold the previous build's unit.
        If GetXMLNumber(mXmlS8Document.SelectSingleNode("descendant::SimulationParameters/Units"), "Distance") = 0 Then
            ' GetXMLNumber returning 0 selects meters; any other number, for example 1, selects
            ' feet.
            mAMODSysProc.DistanceUnit = AMODSYSProcess.AmodDistance.Meters
        Else
            mAMODSysProc.DistanceUnit = AMODSYSProcess.AmodDistance.Feet
        End If

        ' Three source files are created. "logic" receives almost all of the emitted text and the
        ' model initialization lines. "IO" only receives the Soverride block, added at the front,
        ' and is excluded from model initialization. "dist" is kept in mobjSourceDist for other
        ' members to fill.
        mobjSourceLogic = mAMODSysProc.SourceFiles.Add("logic", "m", Nothing) 'add a source file 
        mobjSourceIO = mAMODSysProc.SourceFiles.Add("IO", "m", Nothing) 'add a source file used for the IO calls
        mobjSourceIO.ModelInitialization = False
        mobjSourceDist = mAMODSysProc.SourceFiles.Add("dist", "m", Nothing) 'add a source file used for distributions

        ' These three helpers are called before any ID or label is read from the document, so
        ' everything below sees the state they leave behind.
        ReNumberIDs()
        CreateShifts()
        ' Create Labels Atributes

        XMLObjectList = mXmlS8Document.SelectNodes("descendant::SimulationObjects/Label")

        ' Each Label element becomes one entry in mcolS8Labels and, unless its name is Length, one
        ' attribute named by that entry's AmodName. Type 1 labels become Real attributes and every
        ' other type becomes a String attribute.
        For Each XMLObject In XMLObjectList

            ' CInt raises an error on a missing or non-numeric ID or Type attribute, which jumps
            ' to L0 before any files are written.
            ObjectID = CInt(XMLObject.GetAttribute("ID"))
            ObjectName = XMLObject.GetAttribute("Name")
            iTemp = CInt(XMLObject.GetAttribute("Type"))

            If iTemp = 1 Then
                bLogicalEntry = True
            Else
                bLogicalEntry = False
            End If

            labelS8 = mcolS8Labels.Add(ObjectName, ObjectID, bLogicalEntry)
            ' Length is declared later among the fixed attributes as a Real. A label with that
            ' name is still added to mcolS8Labels, so lookups by ID keep working, but it gets no
            ' attribute of its own here.
            If Not ObjectName = "Length" Then 'automod Length is a predefine label 
                If (bLogicalEntry) Then 'if the label is created due to a link to the work entry point 
                    mAMODSysProc.Attributes.Add(labelS8.AmodName, AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0, Nothing)
                Else
                    mAMODSysProc.Attributes.Add(labelS8.AmodName, AMODSYSProcess.AmodTypes.String, 1, 0, 0, 0, Nothing)
                End If
            End If

        Next
        'End Labels Attributes

        CreateDistributions()

        ' Create Resource 
        XMLObjectList = mXmlS8Document.GetElementsByTagName("SimulationObject")
        ' A first pass over all objects. iResources becomes the largest ID, iBreakDownCount the
        ' total number of breakdown types, and iBreakDownMax the largest number on any one object.
        ' Example: IDs 3, 7 and 5 with 1, 0 and 3 breakdown types give iResources 7,
        ' iBreakDownCount 4 and iBreakDownMax 3.
        For Each XMLObject In XMLObjectList
            ObjectID = CInt(XMLObject.GetAttribute("ID"))
            If iResources < ObjectID Then iResources = ObjectID
            iTemp = 0
            iTemp = XMLObject.SelectNodes("descendant::BreakDowns/BreakDownTypes/BreakDownType").Count
            iBreakDownCount += iTemp
            If iTemp > iBreakDownMax Then
                iBreakDownMax = iTemp
            End If
        Next

        ' Both values have a floor of 2. A model with no breakdowns still gets a breakdown
        ' dimension of 2, and a single object with ID 1 still gets per-entity arrays of size 2.
        If iBreakDownMax < 2 Then iBreakDownMax = 2
        If iResources <= 1 Then iResources = 2
        ' entity attribute
        iLabelEntity = mAMODSysProc.Labels.Add("LblEntity", iResources)
        ' The label, resource and queue arrays all have iResources elements and are indexed by
        ' ObjectID. SetDisplay calls in the walk place one element per object and leave the others
        ' undisplayed.
        iLabelEntityCurent = mAMODSysProc.Labels.Add("LblEntityCur", iResources)
        iLabelEntityCount = mAMODSysProc.Labels.Add("LblEntityCount", iResources)
        iResourceEntity = mAMODSysProc.Resources.Add("Rentity", iResources, -1)
        iQueueEntity = mAMODSysProc.Queues.Add("Qentity", iResources, -1)

        'create work item types
        I = 1
        ' Each WorkItemType becomes a load type named "L" plus its name with spaces removed, and
        ' an FobjectInit line that stores that load type under its 1-based index.
        XMLObjectList = mXmlS8Document.GetElementsByTagName("WorkItemType")

        For Each XMLObject In XMLObjectList
            ObjectName = XMLObject.GetAttribute("Name")
            ObjectName = ObjectName.Replace(" ", "")
            ReDim Preserve arrayWorkItems(I)
            arrayWorkItems(I).name = ObjectName
            ' Val reads the leading number of the text, so "12.5" gives 12.5 and text with no
            ' leading number gives 0. If the Length child is missing, the node access raises an
            ' error and control goes to L0.
            arrayWorkItems(I).length = Val(XMLObject.SelectSingleNode("Length").InnerXml)
            msObjectInitFunc &= vbTab & "set VloadTypePtr(" & I & ") = " & "L" & ObjectName & "/* work item */" & vbCrLf
            mAMODSysProc.Loads.Add("L" & ObjectName)
            I = I + 1
        Next

        ' add the variable for work item work at a work station
        mAMODSysProc.Variables.Add("VloadTypePtr", AMODSYSProcess.AmodTypes.LoadTypePtr, I, 0, 0, 0)
        ' Both arrays are sized with I, which is one more than the number of work item types, so
        ' indexes 1 through that count are all valid.
        mAMODSysProc.Variables.Add("VrLenWorkItem", AMODSYSProcess.AmodTypes.Real, I, 0, 0, 0)

        'create entity varible 
        XMLObjectList = mXmlS8Document.GetElementsByTagName("SimulationObject")
        ' A failed routing check, or Visual Logic found in the document, only clears the result.
        ' The walk and the file writing still go ahead.
        If Not ValidateRoutings(XMLObjectList) Then
            BuildAmodModel = False
        End If

        If mXmlS8Document.GetElementsByTagName("VL").Count > 0 Then
            FormS8.rtfMsg.Text &= "Visual Logic has been detected in the SIMUL8 model it will be ignored." & vbCrLf
            BuildAmodModel = False
        End If

        ' The main walk. Each object is handled by its Type attribute, in its English or German
        ' form. An object of any other type emits nothing, but it still reaches the bounds update
        ' at the bottom of the loop.
        For Each XMLObject In XMLObjectList
            ObjectID = CInt(XMLObject.GetAttribute("ID"))
            ObjectName = XMLObject.GetAttribute("Name")
            ObjectType = XMLObject.GetAttribute("Type")

            ' A work entry point gets two processes. PL<ID> holds one looping load that creates
            ' arrivals. PP<ID> is the process each arriving load passes through before it is
            ' routed on.
            If ObjectType = "Work Entry Point" OrElse _
                ObjectType = "Quelle" Then ' work entry point 
                ' The looping load of PL<ID> comes from the "create 1 load type Lwidget" line
                ' added to model initialization further down. That load runs the while loop
                ' written here and never leaves it.
                mAMODSysProc.Processes.Add("PL" & ObjectID, 1) 'create the system of type process
                mobjSourceLogic.AddAfter("begin PL" & ObjectID & " arriving")
                mobjSourceLogic.AddAfter("/* work entry point (logical) " & ObjectName & " */ ")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)

                ' Lines added to msObjectInitFunc become the body of FobjectInit. VprocessPtrP
                ' maps each ID to its PP process, so runtime code can send a load to an object by
                ' its ID alone.
                msObjectInitFunc &= vbTab & "set VsEntityName(" & ObjectID & ") = " & Chr(34) & ObjectName & Chr(34) & vbCrLf
                msObjectInitFunc &= vbTab & "set VprocessPtrP(" & ObjectID & ") = PP" & ObjectID & vbCrLf

                ' for routing from this entity
                XMLDimension = XMLObject.SelectSingleNode("descendant::Routemode")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                mobjSourceLogic.AddAfter(vbTab & "set ViRoute(AiID) = " & RouteMode(iTemp))
                XMLDimension = XMLObject.SelectSingleNode("descendant::IgnoreBlockedRoutes")
                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViIgnoreBlocked(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViIgnoreBlocked(AiID) = false")
                End If

                ' VrTimingDT row layout: column 1 holds the distribution constant and columns 2 to
                ' 5 hold DistParam1 to DistParam4. Example: DistribType 2 with DistParam1 of 5
                ' emits VrTimingDT(AiID,1) = GetDistributionConstant(2) and VrTimingDT(AiID,2) =
                ' 5. This is the argument order of Fdistribution declared near the end.
                XMLDimension = XMLObject.SelectSingleNode("descendant::InterArrivalTimeSampleData/DistribType")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                mobjSourceLogic.AddAfter(vbTab & "set VrTimingDT(AiID,1) = " & GetDistributionConstant(iTemp))

                For I = 1 To 4
                    XMLDimension = XMLObject.SelectSingleNode("descendant::InterArrivalTimeSampleData/DistParam" & I)
                    dTemp = Val(XMLDimension.InnerXml)
                    mobjSourceLogic.AddAfter(vbTab & "set VrTimingDT(AiID," & (I + 1) & ") = " & dTemp)
                Next

                mobjSourceLogic.AddAfter(CreateRoutingList(XMLObject, False, 1))

                ' From here bLogicalEntry holds the Unlimited setting. It chooses between the two
                ' loop bodies below and also decides where PP<ID> releases the next arrival.
                bLogicalEntry = IsTrue(XMLObject.SelectSingleNode("descendant::Unlimited").InnerText)

                ' An extra Stiming call before the loop is emitted only when both FirstatZero and
                ' Unlimited are false. In every other combination, the loop starts without that
                ' call.
                If Not IsTrue(XMLObject.SelectSingleNode("descendant::FirstatZero").InnerText) And Not bLogicalEntry Then ' see if the work entity start  
                    mobjSourceLogic.AddAfter(vbTab & "call Stiming")
                End If

                ' Every cycle stamps the time and clones one or more loads into PP<ID> with
                ' Xclone. The two branches differ in how many loads are cloned and in where the
                ' cycle waits on OLtoggle.
                mobjSourceLogic.AddAfter(vbTab & "while (1=1) do begin")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "/****    label actions     ****/")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "set ArTimeStamp=absolute clock")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "set priority = SMALLNUMBER + 1")
                ' Limited entry: the clone count comes from the batch-size distribution. Example:
                ' DistribType t with params 1, 0, 0, 0 emits
                ' FdistributionQuantity(GetDistributionConstant(t),1,0,0,0). The loop then waits
                ' on OLtoggle before the label actions, the routing and Stiming run.
                If Not bLogicalEntry Then
                    XMLDimension = XMLObject.SelectSingleNode("descendant::batchsizeoutSampleData/DistribType")
                    iTemp = CInt(Val(XMLDimension.InnerXml))
                    sTemp = "FdistributionQuantity(" & GetDistributionConstant(iTemp)
                    For I = 1 To 4
                        XMLDimension = XMLObject.SelectSingleNode("descendant::batchsizeoutSampleData/DistParam" & I)
                        dTemp = Val(XMLDimension.InnerXml)
                        sTemp &= "," & dTemp
                    Next
                    sTemp &= ")"
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set AloadPtrRelease = Xclone(this," & sTemp & ",PP" & ObjectID & ",this type)")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set priority = 0")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on OLtoggle(AiID)")
                    mobjSourceLogic.AddAfter(CreateLabelActions(XMLObject, 2))
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "call SroutingOutEntry")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "call Stiming")
                Else
                    ' Unlimited entry: exactly one load is cloned, label actions run at once, and
                    ' the loop then waits on OLtoggle. No Stiming call is emitted inside this
                    ' loop.
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set AloadPtrRelease = Xclone(this,1,PP" & ObjectID & ",this type)")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set priority = 0")
                    mobjSourceLogic.AddAfter(CreateLabelActions(XMLObject, 2))
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on OLtoggle(AiID)")
                End If
                mobjSourceLogic.AddAfter(vbTab & "end")

                mobjSourceLogic.AddAfter("end")

                'create traffic entity
                mobjSourceLogic.AddAfterModelInitial(vbTab & _
                                    "create 1 load type Lwidget to PL" & ObjectID & vbTab & "/* Work Entry - " & _
                                    ObjectName & " */")
                ' The physical process. Every load cloned by the logical loop arrives here, is
                ' counted, takes its work item type and length, and waits on OPentity until it is
                ' released downstream.
                mAMODSysProc.Processes.Add("PP" & ObjectID, 1) 'create the system of type process

                ' physical entity
                mobjSourceLogic.AddAfter("begin PP" & ObjectID & " arriving")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                mobjSourceLogic.AddAfter("/* work entry point (physical) " & ObjectName & " */ ")

                ' For a limited entry, the arriving load frees the logical loop from OLtoggle
                ' immediately, so the next batch is timed while this one waits. For an unlimited
                ' entry, that release is emitted only after OPentity lets this load go.
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")
                If Not bLogicalEntry Then
                    mobjSourceLogic.AddAfter(vbTab & "order 1 load from OLtoggle(AiID) to continue")
                End If
                mobjSourceLogic.AddAfter(vbTab & "/* number of loads entering the model*/")
                ' Using Rentity for zero time counts one more load through the entry without
                ' holding it, and the print writes that running total onto LblEntityCount at the
                ' object's position.
                mobjSourceLogic.AddAfter(vbTab & "use Rentity(AiID) for 0")
                mobjSourceLogic.AddAfter(vbTab & "print " & Chr(34) & ObjectName & " = " & Chr(34) & "Rentity(AiID) relative total as 0.0 to LblEntityCount(AiID)")

                ' ExitWorkType is used directly as an index into arrayWorkItems. Index 0 was never
                ' filled, and an index larger than the number of work item types raises an error
                ' that leads to L0.
                XMLDimension = XMLObject.SelectSingleNode("descendant::ExitWorkType")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                mobjSourceLogic.AddAfter(vbTab & "set this type = L" & arrayWorkItems(iTemp).name)
                mobjSourceLogic.AddAfter(vbTab & "set Length = " & arrayWorkItems(iTemp).length)
                mobjSourceLogic.AddAfter(vbTab & "scale to x  " & arrayWorkItems(iTemp).length & " in 0")

                ' MakeIOCall with True gives the hook called as the load arrives, and with False
                ' the hook called just before it is sent on.
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.WorkEntry, True) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "wait on OPentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")
                If bLogicalEntry Then
                    mobjSourceLogic.AddAfter(vbTab & "order 1 load from OLtoggle(AiID) to continue")
                End If
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.WorkEntry, False))
                mobjSourceLogic.AddAfter(vbTab & "send to AprocessPtr")

                mobjSourceLogic.AddAfter("end")

                ' Display points are scaled by 0.1 and the Y axis is flipped. Example: X1 250 and
                ' Y1 120 give (25, -12).
                a1(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X1").InnerXml) * 0.1
                a1(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y1").InnerXml) * -0.1
                iLabelEntityCount.TextStyle = AMODSYSProcess.AmodTextStyle.UnRotateNormal
                iLabelEntityCount.SetDisplay(ObjectID, _
                                            New Double() {a1(0), a1(1), 4}, _
                                            New Double() {1, 1, 1}, _
                                            New Double() {0, 0, 0}, _
                                            AMODSYSProcess.AmodColors.BLUE, ObjectName & " = 0", True)

            ElseIf ObjectType = "Storage Area" OrElse _
                    ObjectType = "Lagerbereich" Then

                'Can have a capacity
                iTemp = GetXMLNumber(XMLObject, "MaxConts")
                ' A MaxConts of zero or more becomes the storage capacity. A negative value emits
                ' no capacity line.
                If iTemp >= 0 Then
                    msObjectInitFunc &= vbTab & "set Centity(" & ObjectID & ") capacity = " & iTemp & "/* Storage Area capacity " & ObjectName & " */" & vbCrLf
                End If

                ' ViLifo is written only when a LIFO node exists. In that case it is "true" only
                ' when the node's text passes IsTrue, and "false" otherwise.
                sTemp = "false"
                'Storage Area Queue Type:  [FIFO, LIFO]
                If Not XMLObject.SelectSingleNode("descendant::LIFO") Is Nothing Then
                    If IsTrue(XMLObject.SelectSingleNode("descendant::LIFO").InnerXml) Then
                        sTemp = "true"
                    End If

                    msObjectInitFunc &= vbTab & "set ViLifo(" & ObjectID & ") = " & sTemp & vbCrLf
                End If

                'initial contents are treated as an initial load at start of the simulation
                iTemp = GetXMLNumber(XMLObject, "InitialConts")
                ' Initial contents: one load of the exit work type is created at model
                ' initialization and sent to PLInit<ID>. That process sets the length and labels,
                ' clones InitialConts loads into PP<ID>, then disposes of itself. Example:
                ' InitialConts 4 emits "clone 4 loads to PP<ID>".
                If iTemp > 0 Then
                    I = GetXMLNumber(XMLObject, "ExitWorkType")

                    mobjSourceLogic.AddAfterModelInitial(vbTab & _
                                        "create " & 1 & " load type L" & arrayWorkItems(I).name & " to PLInit" & ObjectID & _
                                        vbTab & "/* initial buffer contents */")
                    mAMODSysProc.Processes.Add("PLInit" & ObjectID, 1) 'create the system of type process
                    ' physical entity
                    mobjSourceLogic.AddAfter("begin PLInit" & ObjectID & " arriving")
                    mobjSourceLogic.AddAfter("/* initialize at time zero storage area (logical) " & ObjectName & " */ ")

                    mobjSourceLogic.AddAfter(vbTab & "set Length = " & arrayWorkItems(I).length)
                    mobjSourceLogic.AddAfter(vbTab & "scale to x  " & arrayWorkItems(I).length & " in 0")
                    mobjSourceLogic.AddAfter(CreateLabelActions(XMLObject, 1))
                    mobjSourceLogic.AddAfter(vbTab & "clone " & iTemp & " loads to PP" & ObjectID & vbTab & "/* send to buffer contents */")
                    mobjSourceLogic.AddAfter(vbTab & "send to die")
                    mobjSourceLogic.AddAfter("end")
                End If

                mAMODSysProc.Processes.Add("PP" & ObjectID, 1) 'create the system of type process
                ' physical entity
                mobjSourceLogic.AddAfter("begin PP" & ObjectID & " arriving")
                mobjSourceLogic.AddAfter("/* storage area (physical) " & ObjectName & " */ ")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.Storage, True) & " /* user hook */")
                msObjectInitFunc &= vbTab & "set VsEntityName(" & ObjectID & ") = " & Chr(34) & ObjectName & Chr(34) & vbCrLf
                msObjectInitFunc &= vbTab & "set VprocessPtrP(" & ObjectID & ") = PP" & ObjectID & vbCrLf

                mobjSourceLogic.AddAfter(vbTab & "set ViEntityExitWorkType(AiID) = " & GetXMLNumber(XMLObject, "ExitWorkType"))
                mobjSourceLogic.AddAfter(vbTab & "move into Qentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampEntity= absolute clock")
                ' Expiry order: a positive ShelfLifeLabel wins and adds that label's attribute to
                ' the clock. Otherwise the Expiretime text from CalculateValue is used, except
                ' that "0" or "-1" give BIGNUMBER, meaning the load does not expire.
                iTemp = GetXMLNumber(XMLObject, "ShelfLifeLabel")
                If iTemp > 0 Then
                    mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampExpired = absolute clock + " & mcolS8Labels.Item(CStr(iTemp)).AmodName)
                Else
                    sTemp = CalculateValue(XMLObject, "Expiretime", True)
                    If Not sTemp = "0" And Not sTemp = "-1" Then
                        mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampExpired = absolute clock + " & sTemp)
                    Else
                        mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampExpired = BIGNUMBER")
                    End If
                End If
                mobjSourceLogic.AddAfter(vbTab & "increment Centity(AiID) by 1")
                mobjSourceLogic.AddAfter(vbTab & "print " & Chr(34) & ObjectName & " = " & Chr(34) & " Centity(AiID) current to LblEntityCur(AiID)")
                ' The load waits this minimum time before it takes part in the release logic
                ' below.
                mobjSourceLogic.AddAfter(vbTab & "wait for " & CalculateValue(XMLObject, "Min_wait_timeCalc", False) & "/* min'm wait time */")

                ' PriorityLabel chooses how waiting loads are ordered. Zero uses the shared OLLifo
                ' list, which is sorted by ArTimeStampEntity. Any other value uses a per-storage
                ' list sorted by that label's attribute.
                XMLDimension = XMLObject.SelectSingleNode("descendant::PriorityLabel")
                iTemp = CInt(Val(XMLDimension.InnerXml))

                ' Every load already waiting on OPentity is marked with AiTemp1 = -1 and released;
                ' the inner while removes the first load until none is left. After that, the new
                ' load enters the sorted list. In the outer loop, a load released with AiTemp1 = 0
                ' leaves, while a load released with -1 resets it and goes back to waiting on the
                ' sorted list. Together, these steps re-queue everyone through the sorted list.
                If iTemp = 0 Then
                    mobjSourceLogic.AddAfter(vbTab & "set AiTemp1 = 0")
                    mobjSourceLogic.AddAfter(vbTab & "if (ViLifo(AiID) = true) then begin")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "while (OPentity(AiID) current >0  ) do begin")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "set OPentity(AiID) load list first AiTemp1 = -1")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "order OPentity(AiID) load list first from OPentity(AiID)")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "end")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "clone 1 load to Plifo")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on OLLifo(AiID)")
                    mobjSourceLogic.AddAfter(vbTab & "end")
                    mobjSourceLogic.AddAfter(vbTab & "while (1=1) do begin")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "order all loads from OLevent")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on  OPentity(AiID)")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "if (AiTemp1 = 0) then")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "break")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "else")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "set AiTemp1 = 0")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "wait on OLLifo(AiID)")
                    mobjSourceLogic.AddAfter(vbTab & "end")
                Else
                    ' The order list name joins the ID and the attribute name, for example OL12
                    ' followed by the label's AmodName. The Plifo equivalent for this case is the
                    ' process P<ID><name>, created after the PP block.
                    sTemp = mcolS8Labels.Item(CStr(iTemp)).AmodName
                    mAMODSysProc.OrderLists.Add("OL" & ObjectID & sTemp, 1, AMODSYSProcess.AmodSortBy.LoadAttribute, False, False, mAMODSysProc.Attributes.Item(sTemp))
                    mobjSourceLogic.AddAfter(vbTab & "set AiTemp1 = 0")
                    mobjSourceLogic.AddAfter(vbTab & "while (OPentity(AiID) current >0  ) do begin")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set OPentity(AiID) load list first AiTemp1 = -1")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "order OPentity(AiID) load list first from OPentity(AiID)")
                    mobjSourceLogic.AddAfter(vbTab & "end")
                    mobjSourceLogic.AddAfter(vbTab & "clone 1 load to P" & ObjectID & sTemp)
                    mobjSourceLogic.AddAfter(vbTab & "wait on OL" & ObjectID & sTemp)

                    mobjSourceLogic.AddAfter(vbTab & "while (1=1) do begin")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "order all loads from OLevent")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on  OPentity(AiID)")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "if (AiTemp1 = 0) then")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "break")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "else")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "set AiTemp1 = 0")
                    mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "wait on OL" & ObjectID & sTemp)
                    mobjSourceLogic.AddAfter(vbTab & "end")
                End If

                mobjSourceLogic.AddAfter(vbTab & "decrement Centity(AiID) by 1")
                mobjSourceLogic.AddAfter(vbTab & "print " & Chr(34) & ObjectName & " = " & Chr(34) & " Centity(AiID) current to LblEntityCur(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")
                mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampExpired = 0")
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.Storage, False) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "tabulate absolute clock - ArTimeStampEntity in Tentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "send to AprocessPtr")
                mobjSourceLogic.AddAfter("end")
                'create the process the last 
                If iTemp <> 0 Then
                    ' This relies on iTemp and sTemp still holding the PriorityLabel value and the
                    ' label's AmodName. Nothing between the sorted-list branch and this point
                    ' assigns either of them.
                    mAMODSysProc.Processes.Add("P" & ObjectID & sTemp, 1)
                    mobjSourceLogic.AddAfter("begin P" & ObjectID & sTemp & " arriving")
                    mobjSourceLogic.AddAfter(vbTab & "order all loads from OL" & ObjectID & sTemp)
                    mobjSourceLogic.AddAfter("end")
                End If

                ' The storage area shows its current content count on LblEntityCur at X1/Y1 and a
                ' queue box spanning to X2/Y2.
                a1(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X1").InnerXml) * 0.1
                a1(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y1").InnerXml) * -0.1
                iLabelEntityCurent.TextStyle = AMODSYSProcess.AmodTextStyle.UnRotateNormal
                iLabelEntityCurent.SetDisplay(ObjectID, _
                                            New Double() {a1(0), a1(1), 4}, _
                                            New Double() {1, 1, 1}, _
                                            New Double() {0, 0, 0}, _
                                            AMODSYSProcess.AmodColors.BLUE, ObjectName & " = 0", True)

                'q
                a2(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X2").InnerXml) * 0.1
                a2(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y2").InnerXml) * -0.1
                ' The box size is the absolute X and Y distance between the two display corners,
                ' with a height of 4. a1(2) is never assigned in this method, so the Z position
                ' stays 0.
                iQueueEntity.SetDisplay(ObjectID, _
                                        New Double() {a1(0), a1(1), a1(2)}, _
                                        New Double() {Math.Abs(a1(0) - a2(0)), Math.Abs(a1(1) - a2(1)), 4}, _
                                        New Double() {0, 0, 0}, _
                                        AMODSYSProcess.AmodColors.BLUE, True, Nothing)

                iQueueEntity.Stacking = AMODSYSProcess.AmodStacking.LoadStackPlusZ

            ElseIf ObjectType = "Work Center" OrElse _
                    ObjectType = "Arbeitsplatz" Then

                ' is routed to process 
                mAMODSysProc.Processes.Add("PL" & ObjectID, 1) 'create the system of type process
                ' logical entity
                mobjSourceLogic.AddAfter("begin PL" & ObjectID & " arriving")
                ' A work center's logical load reads its settings into per-ID variables. It then
                ' loops forever: it waits for an event, pulls work in through SroutingIn, times
                ' the work, and pushes it out through SroutingOut.
                mobjSourceLogic.AddAfter("/* work center (logical) " & ObjectName & " */ ")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                ' Both route lines are wrapped in a comment, so the generated Soverride body stays
                ' inactive until someone removes the comment markers.
                sRoutingsConveyor &= vbTab & "/*set ViRouteIn(" & ObjectID & ") = " & "IN_PASSIVE" & " /* WORK CENTER ==> " & ObjectName & " */*/" & vbCrLf
                sRoutingsConveyor &= vbTab & "/*set ViRoute(" & ObjectID & ")   = OUT_PASSIVE" & "/* WORK CENTER ==> " & ObjectName & " */*/" & vbCrLf

                XMLDimension = XMLObject.SelectSingleNode("descendant::Priority")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                ' The priority is stored negated. Example: a Priority of 5 becomes AiPriority -5.
                mobjSourceLogic.AddAfter(vbTab & "set AiPriority = " & iTemp * -1)

                msObjectInitFunc &= vbTab & "set VsEntityName(" & ObjectID & ") = " & Chr(34) & ObjectName & Chr(34) & vbCrLf
                ' Unlike a storage area, whose ViEntityExitWorkType is set by emitted code on each
                ' arrival, a work center's is set once in FobjectInit by the next line.
                msObjectInitFunc &= vbTab & "set VprocessPtrP(" & ObjectID & ") = PP" & ObjectID & vbCrLf
                'termination 
                msObjectInitFunc &= vbTab & "set ViEntityExitWorkType(" & ObjectID & ") = " & GetXMLNumber(XMLObject, "ExitWorkType") & vbCrLf

                XMLDimension = XMLObject.SelectSingleNode("descendant::Collect_wait_all")
                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViCollectWaitAll(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViCollectWaitAll(AiID) = false")
                End If
                ' The three label-driven batching options each store a flag, the label's AmodName
                ' as a quoted string and their limits. A zero label ID switches an option off and
                ' writes neutral values instead.
                iTemp = GetXMLNumber(XMLObject, "Prod_type_att")
                If Not iTemp = 0 Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViProd_type_att(AiID) = true /* batch by type */")
                    mobjSourceLogic.AddAfter(vbTab & "set VsProd_type_att(AiID) = " & Chr(34) & mcolS8Labels.Item(CStr(iTemp)).AmodName & Chr(34) & " /* batch attrib */")
                    mobjSourceLogic.AddAfter(vbTab & "set VrFixed_prod_type(AiID) = " & GetXMLNumber(XMLObject, "Fixed_prod_type") & vbTab & "/* label value */")

                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViProd_type_att(AiID) = false /* batch by type */")
                    mobjSourceLogic.AddAfter(vbTab & "set VsProd_type_att(AiID) = " & Chr(34) & Chr(34) & " /* batch attrib */")
                    mobjSourceLogic.AddAfter(vbTab & "set VrFixed_prod_type(AiID) = 0")
                End If

                iTemp = GetXMLNumber(XMLObject, "Matchatt")
                If Not iTemp = 0 Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViMatchatt(AiID) = true /* input option of collect with match box ticked */")
                    mobjSourceLogic.AddAfter(vbTab & "set VsMatchatt(AiID) = " & Chr(34) & mcolS8Labels.Item(CStr(iTemp)).AmodName & Chr(34))
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViMatchatt(AiID) = false ")
                End If

                iTemp = GetXMLNumber(XMLObject, "Attbat")
                If Not iTemp = 0 Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViAttbat(AiID) = true /* input special option to use label batching */")
                    mobjSourceLogic.AddAfter(vbTab & "set VsAttbat(AiID) = " & Chr(34) & mcolS8Labels.Item(CStr(iTemp)).AmodName & Chr(34))
                    mobjSourceLogic.AddAfter(vbTab & "set VrAttbatMax(AiID) = " & GetXMLNumber(XMLObject, "Maxattbat"))
                    mobjSourceLogic.AddAfter(vbTab & "set VrAttbatMin(AiID) = " & GetXMLNumber(XMLObject, "Minattbat"))
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViAttbat(AiID) = false ")
                    mobjSourceLogic.AddAfter(vbTab & "set VrAttbatMax(AiID) = -1")
                    mobjSourceLogic.AddAfter(vbTab & "set VrAttbatMin(AiID) = -1")
                End If

                ' create routing in route out 

                mobjSourceLogic.AddAfter(vbTab & "set AloadPtr = this" & vbTab)
                ' The work center's own Rentity element starts in the WAITING state of the
                ' stEntity state set declared near the end.
                mobjSourceLogic.AddAfter(vbTab & "set priority = SMALLNUMBER" & vbTab)
                mobjSourceLogic.AddAfter(vbTab & "set ViType(AiID) = WORKCENTER")
                mobjSourceLogic.AddAfter(vbTab & "set Rentity(AiID) state = WAITING")

                ' With no input links, the in-route mode is forced to 7 whatever InRoutemode says.
                XMLDimension = XMLObject.SelectSingleNode("descendant::InRoutemode")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                If XMLObject.SelectNodes("descendant::InputList/Link").Count = 0 Then
                    iTemp = 7
                End If
                ' sTemp now holds the in-route name. The Select Case further down reads it, and
                ' nothing in between assigns sTemp.
                sTemp = RouteModeIn(iTemp)
                mobjSourceLogic.AddAfter(vbTab & "set ViRouteIn(AiID) = " & sTemp)
                ' Mode 8 takes its capacity from GetCollectionQty. Otherwise, a MaxConts of zero
                ' or more is used, except that any positive Attbat label raises the capacity to
                ' BIGNUMBER. A negative MaxConts emits no capacity line.
                If iTemp = 8 Then ' put in collect assembly 
                    msObjectInitFunc &= vbTab & "set Centity(" & ObjectID & ") capacity =" & GetCollectionQty(XMLObject) & "  /* work center capacity " & ObjectName & " */" & vbCrLf

                Else
                    iTemp = GetXMLNumber(XMLObject, "MaxConts")
                    If iTemp >= 0 Then
                        iAttbat = GetXMLNumber(XMLObject, "Attbat")
                        If iAttbat > 0 Then
                            msObjectInitFunc &= vbTab & "set Centity(" & ObjectID & ") capacity = BIGNUMBER   /* work center capacity " & ObjectName & " */" & vbCrLf
                        Else
                            msObjectInitFunc &= vbTab & "set Centity(" & ObjectID & ") capacity = " & iTemp & "/* work center capacity " & ObjectName & " */" & vbCrLf
                        End If

                    End If
                End If

                ' Only circulate and youngest/oldest modes can set ViRouteInOption, using
                ' IGNORESTARVED or USEQUEUETIME. Every other mode, and an unticked option, writes
                ' false.
                Select Case sTemp
                    Case "IN_CIRCULATE"
                        'IN_CIRCULATE: Circulate
                        XMLDimension = XMLObject.SelectSingleNode("descendant::IgnoreStarvedRoutes")
                        If IsTrue(XMLDimension.InnerXml) Then
                            mobjSourceLogic.AddAfter(vbTab & "set ViRouteInOption(AiID) = IGNORESTARVED")
                        Else
                            mobjSourceLogic.AddAfter(vbTab & "set ViRouteInOption(AiID) = false")
                        End If
                    Case "IN_YOUNGEST", "IN_OLDEST"
                        XMLDimension = XMLObject.SelectSingleNode("descendant::Young_Old_UseQueueTime")
                        If IsTrue(XMLDimension.InnerXml) Then
                            mobjSourceLogic.AddAfter(vbTab & "set ViRouteInOption(AiID) = USEQUEUETIME")
                        Else
                            mobjSourceLogic.AddAfter(vbTab & "set ViRouteInOption(AiID) = false")
                        End If
                    Case Else
                        mobjSourceLogic.AddAfter(vbTab & "set ViRouteInOption(AiID) = false")
                End Select

                ' With no output links, the out-route mode is forced to 7, as for inputs.
                XMLDimension = XMLObject.SelectSingleNode("descendant::Routemode")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                If XMLObject.SelectNodes("descendant::OutputList/Link").Count = 0 Then
                    iTemp = 7
                End If
                mobjSourceLogic.AddAfter(vbTab & "set ViRoute(AiID) = " & RouteMode(iTemp))

                XMLDimension = XMLObject.SelectSingleNode("descendant::IgnoreBlockedRoutes")
                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViIgnoreBlocked(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViIgnoreBlocked(AiID) = false")
                End If

                XMLDimension = XMLObject.SelectSingleNode("descendant::Collect_assemble")
                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViInCollectAssemble(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViInCollectAssemble(AiID) = false")
                End If

                'TIS = Time In System, 
                'Choices: First Collected, First In List, Youngest, Oldest, Set to Now.
                Select Case GetXMLNumber(XMLObject, "TISmode")
                    ' The TISmode numbers match the TIS_ constants set during initialization, from
                    ' 0 for first collected to 4 for set to now. A value outside 0 to 4 emits no
                    ' line.
                    Case 0
                        mobjSourceLogic.AddAfter(vbTab & "set ViInTISmode(AiID) = TIS_FIRSTCOLLECTED")
                    Case 1
                        mobjSourceLogic.AddAfter(vbTab & "set ViInTISmode(AiID) = TIS_FIRSTINLIST")
                    Case 2
                        mobjSourceLogic.AddAfter(vbTab & "set ViInTISmode(AiID) = TIS_YOUNGEST")
                    Case 3
                        mobjSourceLogic.AddAfter(vbTab & "set ViInTISmode(AiID) = TIS_OLDEST")
                    Case 4
                        mobjSourceLogic.AddAfter(vbTab & "set ViInTISmode(AiID) = TIS_SETTONOW")
                End Select

                ' Operation time uses the same VrTimingDT row layout as arrival times: the
                ' distribution constant first, then four parameters.
                XMLDimension = XMLObject.SelectSingleNode("descendant::OperationTimeSampleData/DistribType")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                mobjSourceLogic.AddAfter(vbTab & "set VrTimingDT(AiID,1) = " & GetDistributionConstant(iTemp))

                For I = 1 To 4
                    XMLDimension = XMLObject.SelectSingleNode("descendant::OperationTimeSampleData/DistParam" & I)
                    dTemp = Val(XMLDimension.InnerXml)
                    mobjSourceLogic.AddAfter(vbTab & "set VrTimingDT(AiID," & (I + 1) & ") = " & dTemp)
                Next

                ' CreateBreakDowns is called between the timing setup and the changeover setup. It
                ' is not called for storage areas or work entry points.
                CreateBreakDowns(XMLObject)

                mobjSourceLogic.AddAfter(vbTab & "set VrCycleResFactor(AiID) = 1.0" & vbTab & "/* used to scale cycle time depending on the number of resources claimed */")
                mobjSourceLogic.AddAfter(vbTab & "set VrRepairResFactor(AiID) = 1.0" & vbTab & "/* used to scale repair time depending on the number of resources claimed */")
                mobjSourceLogic.AddAfter(vbTab & "/* changeover settings */")
                ' A changeover helper load is cloned into PchangeOver. Its AloadPtr points back at
                ' the work center's load, and its timing starts at SMALLNUMBER. VrTimingCO uses
                ' the same five-column layout as VrTimingDT.
                mobjSourceLogic.AddAfter(vbTab & "set AloadPtrCO = Xclone(this,1,PchangeOver,this type)")
                mobjSourceLogic.AddAfter(vbTab & "set AloadPtrCO AloadPtr = this /* have the cloned load point to the load that created it */")
                mobjSourceLogic.AddAfter(vbTab & "set AloadPtrCO ArTiming = SMALLNUMBER")
                XMLDimension = XMLObject.SelectSingleNode("descendant::changeOverSampleData/DistribType")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                mobjSourceLogic.AddAfter(vbTab & "set VrTimingCO(AiID,1) = " & GetDistributionConstant(iTemp))
                XMLDimension = XMLObject.SelectSingleNode("descendant::changeOverSampleData")
                For I = 1 To 4
                    XMLDimension = XMLObject.SelectSingleNode("descendant::changeOverSampleData/DistParam" & I)
                    dTemp = Val(XMLDimension.InnerXml)
                    mobjSourceLogic.AddAfter(vbTab & "set VrTimingCO(AiID," & (I + 1) & ") = " & dTemp)
                Next
                XMLDimension = XMLObject.SelectSingleNode("descendant::ChangeOverStyle")
                ' A ChangeOverStyle of -1 is also what enables the ChangeOverLabel handling inside
                ' the loop below.
                iChangeOverStyle = CInt(Val(XMLDimension.InnerXml))
                mobjSourceLogic.AddAfter(vbTab & "set ViCOStyle(AiID) = " & iChangeOverStyle)
                XMLDimension = XMLObject.SelectSingleNode("descendant::Work_time_between_setups")
                dTemp = Val(XMLDimension.InnerXml)
                mobjSourceLogic.AddAfter(vbTab & "set VrWork_time_between_CO(AiID) = " & dTemp)
                XMLDimension = XMLObject.SelectSingleNode("descendant::Resourcesfirst")
                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViResourcesFirst(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViResourcesFirst(AiID) = false")
                End If

                XMLDimension = XMLObject.SelectSingleNode("descendant::Relresources")
                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViRelResources(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViRelResources(AiID) = false")
                End If
                ' Input and output route lists are emitted as text, while CreateResourceList is
                ' called for both directions without adding anything here itself.
                mobjSourceLogic.AddAfter(CreateRoutingList(XMLObject, True, 1))
                mobjSourceLogic.AddAfter(CreateRoutingList(XMLObject, False, 1))
                CreateResourceList(XMLObject, True)
                CreateResourceList(XMLObject, False)

                ' Soverride runs once before the load claims Rentity and enters its loop, so
                ' anything placed in that subroutine takes effect before the first cycle.
                mobjSourceLogic.AddAfter(vbCrLf & vbTab & "call Soverride")
                mobjSourceLogic.AddAfter(vbCrLf & vbTab & "get Rentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "while (1=1) do begin")
                ' Each cycle clones a load into Pevent and waits on OLevent. The clone lets other
                ' code wake this loop through OLevent.
                mobjSourceLogic.AddAfter(vbTab & vbTab & "clone 1 load to Pevent" & vbTab & "/* this is to change the current load to a non-active load */ ")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on OLevent")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "call SroutingIn")

                mobjSourceLogic.AddAfter(CreateLabelActions(XMLObject, 2))

                ' With ChangeOverStyle -1 and a positive ChangeOverLabel, AiCo is pointed at the
                ' attribute named by that label on the released load.
                If iChangeOverStyle = -1 Then ' sets up required 
                    XMLDimension = XMLObject.SelectSingleNode("descendant::ChangeOverLabel")
                    If Not XMLDimension Is Nothing Then
                        iTemp = CInt(Val(XMLDimension.InnerXml))
                        If iTemp > 0 Then
                            mobjSourceLogic.AddAfter(vbTab & vbTab & "call SetAttrib2OtherAttribAddress(this AloadPtrRelease," & Chr(34) & mcolS8Labels.Item(CStr(iTemp)).AmodName & Chr(34) & ",""AiCo""" & ",Pevent)" & vbTab & "/* set AiCo to the address that setups label change is base on */")
                        End If

                    End If
                End If
                ' set up the process timing
                If XMLObject.SelectSingleNode("descendant::OperationTimeSampleData/DistParam1Calc") Is Nothing Then
                    ' Without a DistParam1Calc node, the time is drawn from the VrTimingDT row.
                    ' With the node, its text is looked up with mcolS8Labels.Get: a known label
                    ' reads that attribute from the released load, and an unknown one gives 0.
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set ArTiming = Fdistribution(VrTimingDT(AiID,1),VrTimingDT(AiID,2),VrTimingDT(AiID,3),VrTimingDT(AiID,4),VrTimingDT(AiID,5),this load)")
                Else
                    sTemp = XMLObject.SelectSingleNode("descendant::OperationTimeSampleData/DistParam1Calc").InnerXml
                    labelS8 = mcolS8Labels.[Get](sTemp)
                    If labelS8 Is Nothing Then
                        mobjSourceLogic.AddAfter(vbTab & vbTab & "set ArTiming = 0")
                    Else
                        mobjSourceLogic.AddAfter(vbTab & vbTab & "set ArTiming = AloadPtrRelease " & labelS8.AmodName)
                    End If

                End If

                ' set up the process timing for the change over
                If XMLObject.SelectSingleNode("descendant::changeOverSampleData/DistParam1Calc") Is Nothing Then
                Else
                    ' Changeover timing follows the same rule. The difference is that with no
                    ' DistParam1Calc node, no line at all is emitted here.
                    sTemp = XMLObject.SelectSingleNode("descendant::changeOverSampleData/DistParam1Calc").InnerXml
                    labelS8 = mcolS8Labels.[Get](sTemp)
                    If labelS8 Is Nothing Then
                        mobjSourceLogic.AddAfter(vbTab & vbTab & "set AloadPtrCO ArTiming = 0")
                    Else
                        mobjSourceLogic.AddAfter(vbTab & vbTab & "set AloadPtrCO ArTiming = AloadPtrRelease " & labelS8.AmodName & "/* timing for the setup */")
                    End If

                End If

                ' Without a priority label, the fixed negated AiPriority is used. With one, the
                ' label value on the released load is negated. Example: a label value of 3 gives
                ' priority -3.
                XMLDimension = XMLObject.SelectSingleNode("descendant::PriorityLabel")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                If iTemp = 0 Then
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set priority = AiPriority" & vbTab & "/* set work station priority */")
                Else
                    mobjSourceLogic.AddAfter(vbTab & vbTab & "set priority = AloadPtrRelease " & mcolS8Labels.Item(CStr(iTemp)).AmodName & " * -1 " & vbTab & "/* set work station priority */")
                End If

                ' Stiming runs after ArTiming and priority are set, and before the batch-out size
                ' is drawn.
                mobjSourceLogic.AddAfter(vbTab & vbTab & "call Stiming")
                XMLDimension = XMLObject.SelectSingleNode("descendant::batchsizeoutSampleData/DistribType")
                iTemp = CInt(Val(XMLDimension.InnerXml))

                ' ViBatchSizeOut is drawn fresh each cycle. Example: params 2, 0, 0, 0 emit
                ' FdistributionQuantity(<constant>,2,0,0,0).
                sTemp = "set ViBatchSizeOut(AiID) = FdistributionQuantity(" & GetDistributionConstant(iTemp)
                For I = 1 To 4
                    XMLDimension = XMLObject.SelectSingleNode("descendant::batchsizeoutSampleData/DistParam" & I)
                    dTemp = Val(XMLDimension.InnerXml)
                    sTemp &= "," & dTemp
                Next
                sTemp &= ")"
                mobjSourceLogic.AddAfter(vbTab & vbTab & sTemp)
                ' A positive RouteLabel points AiRoute on every load waiting on OPentity at that
                ' label's attribute, before SroutingOut runs.
                XMLDimension = XMLObject.SelectSingleNode("descendant::RouteLabel")
                If Not XMLDimension Is Nothing Then
                    iTemp = CInt(Val(XMLDimension.InnerXml))
                    If iTemp > 0 Then
                        mobjSourceLogic.AddAfter(vbTab & vbTab & "for each VloadPtr in OPentity(AiID) load list")
                        mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "call SetAttrib2OtherAttribAddress(VloadPtr," & Chr(34) & mcolS8Labels.Item(CStr(iTemp)).AmodName & Chr(34) & ",""AiRoute""" & ",Pevent)" & vbTab & "/* set AiRoute to the address that has the routing info */")
                    End If
                End If

                mobjSourceLogic.AddAfter(vbTab & vbTab & "call SroutingOut")

                mobjSourceLogic.AddAfter(vbTab & "end")
                mobjSourceLogic.AddAfter("end")

                'create traffic entity
                mAMODSysProc.Processes.Add("PP" & ObjectID, 1) 'create the system of type process
                ' physical entity
                mobjSourceLogic.AddAfter("begin PP" & ObjectID & " arriving")
                ' The physical load counts itself into Centity, waits in Qentity on OPentity, then
                ' counts out. It orders OLpassive and OLevent after each change in the count, so
                ' loops waiting on them can react.
                mobjSourceLogic.AddAfter("/* work center (physical) " & ObjectName & " */ ")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.WorkCenter, True) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")

                mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampEntity= absolute clock")
                mobjSourceLogic.AddAfter(vbTab & "increment Centity(AiID) by 1")
                mobjSourceLogic.AddAfter(vbTab & "print VsEntityName(AiID)" & Chr(34) & " = " & Chr(34) & "Centity(AiID) current to LblEntityCur(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLpassive(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "move into Qentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "wait on  OPentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "decrement Centity(AiID) by 1")
                mobjSourceLogic.AddAfter(vbTab & "print VsEntityName(AiID)" & Chr(34) & " = " & Chr(34) & "Centity(AiID) current to LblEntityCur(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLpassive(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.WorkCenter, False) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "send to AprocessPtr")
                mobjSourceLogic.AddAfter("end")
                ' This single Lwidget load is what runs the PL<ID> loop built above.
                mobjSourceLogic.AddAfterModelInitial(vbTab & _
                                    "create 1 load type Lwidget to PL" & ObjectID & vbTab & "/* Work Center - " & _
                                    ObjectName & " */")

                a1(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X1").InnerXml) * 0.1
                a1(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y1").InnerXml) * -0.1

                ' VrObjectPos stores the scaled display position per ID. The X and Y go into
                ' columns 1 and 2 of the array declared with two columns.
                msObjectInitFunc &= vbTab & "set VrObjectPos(" & ObjectID & ", 1) = " & a1(0) & vbCrLf
                msObjectInitFunc &= vbTab & "set VrObjectPos(" & ObjectID & ", 2) = " & a1(1) & vbCrLf

                iLabelEntityCurent.TextStyle = AMODSYSProcess.AmodTextStyle.UnRotateNormal
                iLabelEntityCurent.SetDisplay(ObjectID, _
                                        New Double() {a1(0), a1(1), 4}, _
                                        New Double() {1, 1, 1}, _
                                        New Double() {0, 0, 0}, _
                                        AMODSYSProcess.AmodColors.RED, ObjectName & " = 0", True)

                'q
                a2(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X2").InnerXml) * 0.1
                a2(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y2").InnerXml) * -0.1
                ' The work center's Rentity element is drawn as a box from X1/Y1 sized by the
                ' distance to X2/Y2, with Z 0 and height 2.
                iResourceEntity.SetDisplay(ObjectID, _
                                        New Double() {a1(0), a1(1), a1(2)}, _
                                        New Double() {Math.Abs(a1(0) - a2(0)), Math.Abs(a1(1) - a2(1)), 2}, _
                                        New Double() {0, 0, 0}, _
                                        AMODSYSProcess.AmodColors.NOCOLOR, True, Nothing)

            ElseIf ObjectType = "Work Complete" OrElse _
                    ObjectType = "Senke" Then
                ' Limited Usage [ *or unlimited* ] 
                'if limited usage is used, the count of loads is set from the capacity

                iTemp = -1
                ' When Uselimit is missing or not true, iTemp stays -1 and the limit becomes
                ' BIGNUMBER. A true Uselimit with a negative MaxConts also ends up as BIGNUMBER.
                If Not XMLObject.SelectSingleNode("descendant::Uselimit") Is Nothing AndAlso _
                    IsTrue(XMLObject.SelectSingleNode("descendant::Uselimit").InnerXml) Then
                    iTemp = GetXMLNumber(XMLObject, "MaxConts")
                End If
                If iTemp >= 0 Then
                    msObjectInitFunc &= vbTab & "set ViMaxConts(" & ObjectID & ") = " & iTemp & "/* max'm number of loads before model terminates " & ObjectName & " */" & vbCrLf
                Else
                    msObjectInitFunc &= vbTab & "set ViMaxConts(" & ObjectID & ") = BIGNUMBER     /* max'm number of loads before model terminates " & ObjectName & " */" & vbCrLf
                End If

                mAMODSysProc.Processes.Add("PP" & ObjectID, 1) 'create the system of type process
                ' physical entity
                mobjSourceLogic.AddAfter("begin PP" & ObjectID & " arriving")
                mobjSourceLogic.AddAfter("/* work complete (physical) " & ObjectName & " */ ")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                msObjectInitFunc &= vbTab & "set VsEntityName(" & ObjectID & ") = " & Chr(34) & ObjectName & Chr(34) & vbCrLf
                msObjectInitFunc &= vbTab & "set VprocessPtrP(" & ObjectID & ") = PP" & ObjectID & vbCrLf

                ' Lscout loads pass through without being counted, tabulated or checked against
                ' the limit.
                mobjSourceLogic.AddAfter(vbTab & "if (this type <> Lscout) then begin")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "use Rentity(AiID) for 0")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "tabulate ac-ArTimeStamp in Tentity(AiID)")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "print " & Chr(34) & ObjectName & " complete= " & Chr(34) & "Rentity(AiID) relative total as 0.0")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & Chr(34) & " min= " & Chr(34) & "Tentity(AiID) relative minimum as 1.1")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & Chr(34) & " avg= " & Chr(34) & "Tentity(AiID) relative average as 1.1")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & Chr(34) & " max= " & Chr(34) & "Tentity(AiID) relative maximum as 1.1")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & Chr(34) & " std= " & Chr(34) & "Tentity(AiID) relative stddev as 1.1")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "to LblEntityCount(AiID)")
                ' The run terminates once this object's completed total reaches ViMaxConts.
                ' Example: a limit of 100 stops the run at the 100th counted load.
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "if Rentity(AiID) relative total >= ViMaxConts(AiID) then terminate")
                mobjSourceLogic.AddAfter(vbTab & "end")
                ' Work complete has only the outgoing hook. The load is then disposed of.
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.WorkComplete, False) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "send to die")
                mobjSourceLogic.AddAfter("end")
                a1(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X1").InnerXml) * 0.1
                a1(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y1").InnerXml) * -0.1

                iLabelEntityCount.TextStyle = AMODSYSProcess.AmodTextStyle.UnRotateNormal
                iLabelEntityCount.SetDisplay(ObjectID, _
                                            New Double() {a1(0), a1(1), 4}, _
                                            New Double() {1, 1, 1}, _
                                            New Double() {0, 0, 0}, _
                                            AMODSYSProcess.AmodColors.BLUE, ObjectName & " = 0", True)

            ElseIf ObjectType = "Resource" OrElse _
                    ObjectType = "Ressource" Then
                'Resource with capacity >1 gives a resource with the same capacity.
                msObjectInitFunc &= vbTab & "set VsEntityName(" & ObjectID & ") = " & Chr(34) & ObjectName & Chr(34) & vbCrLf
                ' A resource without pool members gets a plain capacity. A resource with members
                ' becomes a pool whose members are inserted, by ID, into VtaskResourceList for
                ' this ID.
                xmlListAttributes = XMLObject.SelectNodes("descendant::PoolMembers/PoolMember")

                If xmlListAttributes.Count = 0 Then
                    ' Here Val reads MaxConts directly, so a missing node raises an error and
                    ' control goes to L0.
                    iTemp = Val(XMLObject.SelectSingleNode("descendant::MaxConts").InnerXml()) 'capacity
                    msObjectInitFunc &= vbTab & "set ViType(" & ObjectID & ") = RESOURCE" & vbCrLf
                    msObjectInitFunc &= vbTab & "set Rentity(" & ObjectID & ") capacity = " & iTemp & "/* capacity for " & ObjectName & " */" & vbCrLf
                Else
                    msObjectInitFunc &= vbTab & "set ViType(" & ObjectID & ") = RESOURCEPOOL" & vbCrLf
                    iTemp = GetXMLNumber(XMLObject, "PriorityMode")
                    msObjectInitFunc &= vbTab & "set ViPriorityMode(" & ObjectID & ") = " & iTemp & vbCrLf
                    ' Only the Resource field of taskResourceObj is filled. Every other
                    ' AddTaskResource argument is emitted as 0, matching the seven-argument
                    ' AddTaskResource declared later.
                    For Each poolMember As Xml.XmlElement In xmlListAttributes
                        taskResourceObj.Resource = GetXMLNumber(poolMember, "Member")
                        msObjectInitFunc &= vbTab _
                        & "insert AddTaskResource(" _
                        & taskResourceObj.Resource & _
                         ",0,0,0,0,0,0) into VtaskResourceList(" _
                        & ObjectID & ")" & vbTab & "/* create list used for resource pool - " & ObjectName & " */" & vbCrLf
                    Next
                End If

                a1(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X1").InnerXml) * 0.1
                a1(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y1").InnerXml) * -0.1
                msObjectInitFunc &= vbTab & "set VrObjectPos(" & ObjectID & ", 1) = " & a1(0) & vbCrLf
                msObjectInitFunc &= vbTab & "set VrObjectPos(" & ObjectID & ", 2) = " & a1(1) & vbCrLf

                iLabelEntity.TextStyle = AMODSYSProcess.AmodTextStyle.UnRotateNormal
                iLabelEntity.SetDisplay(ObjectID, _
                                            New Double() {a1(0), a1(1), 4}, _
                                            New Double() {1, 1, 1}, _
                                            New Double() {0, 0, 0}, _
                                            AMODSYSProcess.AmodColors.RED, _
                                            ObjectName, True)

                a2(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X2").InnerXml) * 0.1
                a2(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y2").InnerXml) * -0.1
                iLabelEntityCurent.TextStyle = AMODSYSProcess.AmodTextStyle.UnRotateNormal
                ' The "%" label sits at X1 but at the Y2 height, below or above the name depending
                ' on the drawn corners.
                iLabelEntityCurent.SetDisplay(ObjectID, _
                                        New Double() {a1(0), a2(1), 4}, _
                                        New Double() {1, 1, 1}, _
                                        New Double() {0, 0, 0}, _
                                        AMODSYSProcess.AmodColors.RED, "%", True)

                iResourceEntity.SetDisplay(ObjectID, _
                                        New Double() {a1(0), a1(1), a1(2)}, _
                                        New Double() {Math.Abs(a1(0) - a2(0)), Math.Abs(a1(1) - a2(1)), 2}, _
                                        New Double() {0, 0, 0}, _
                                        AMODSYSProcess.AmodColors.NOCOLOR, True, Nothing)

            ElseIf ObjectType = "Conveyor" OrElse _
                    ObjectType = "Fördertechnik" Then
                'This sets the length of the conveyor section which starts at station staB.
                'Accumulation and speed are taken from the conveyor settings.

                dLength = GetXMLNumber(XMLObject, "Conv_length") 'conveyor length
                ' Yinc is negated to match the flipped Y axis used for all display points.
                pointIncrement(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Xinc").InnerXml)
                pointIncrement(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Yinc").InnerXml) * -1
                Location1(0) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/X1").InnerXml) * 0.1
                Location1(1) = Val(XMLObject.SelectSingleNode("descendant::DisplayData/Y1").InnerXml) * -0.1

                ' Math.Atan2 takes (y, x), so Xinc fills the y role and the flipped Yinc the x
                ' role. The raw angle is therefore measured from the flipped Yinc axis, and the
                ' branches below turn it into a heading.
                dAngle = Math.Atan2(pointIncrement(0), pointIncrement(1))

                ' Cases along the axes and diagonals map as follows. (10, 0) becomes 0, which
                ' is +X. Xinc 0, Yinc 10 gives π, mapped to 3π/2, which is -Y. Xinc 0, Yinc
                ' -10 gives 0, mapped to π/2, which is +Y. Xinc -10, Yinc 0 gives -π/2, mapped
                ' to -π, which is -X. Diagonals land the same way: Xinc 10, Yinc 10 gives
                ' 3π/4, mapped to -π/4, which is down-right. A zero increment gives Atan2(0,
                ' 0) = 0, mapped to π/2, so the conveyor points straight up. Between them the
                ' heading is π/2 less the angle: Xinc 10, Yinc -5 gives 1.107, mapped to 0.464.
                If dAngle > 0 And dAngle < Math.PI / 2 Then
                    dAngle = Math.PI / 2 - dAngle
                ElseIf dAngle < 0 And dAngle > -Math.PI / 2 Then
                    dAngle = Math.PI / 2 - dAngle
                ElseIf dAngle > Math.PI / 2 And dAngle < Math.PI Then
                    dAngle = Math.PI / 2 - dAngle
                ElseIf dAngle < -Math.PI / 2 And dAngle > -Math.PI Then
                    dAngle = Math.PI / 2 - dAngle
                ElseIf dAngle = 0 Then
                    dAngle = dAngle + Math.PI / 2
                ElseIf dAngle = Math.PI / 2 Then
                    dAngle = dAngle - Math.PI / 2
                ElseIf dAngle = -Math.PI / 2 Then
                    dAngle = dAngle - Math.PI / 2
                ElseIf dAngle = Math.PI Then
                    dAngle = dAngle + Math.PI / 2
                End If

                ' The end point is the start plus dLength along the heading. Example: a start of
                ' (5, -3), dLength 20 and heading 0 give an end of (25, -3). The end, not the
                ' start, is what VrObjectPos and the bounds update record.
                a1(0) = dLength * (Math.Cos(dAngle))
                a1(1) = dLength * (Math.Sin(dAngle))
                a1(0) = a1(0) + Location1(0)
                a1(1) = a1(1) + Location1(1)
                msObjectInitFunc &= vbTab & "set VrObjectPos(" & ObjectID & ", 1) = " & a1(0) & vbCrLf
                msObjectInitFunc &= vbTab & "set VrObjectPos(" & ObjectID & ", 2) = " & a1(1) & vbCrLf

                convSecStationEnd.X = a1(0)
                convSecStationEnd.Y = a1(1)
                convSecStationEnd.Z = 0

                convSecStationStart.X = Location1(0)
                convSecStationStart.Y = Location1(1)
                convSecStationStart.Z = 0

                ' Each conveyor gets its own motor and section type, named with its ID.
                convMotor = New AMODSYSConveyor.Motor()
                convMotor.Name = "motor" & ObjectID

                convSectionType = New AMODSYSConveyor.SectionType()
                convSectionType.Name = "secType" & ObjectID
                convSectionType.Motor = convMotor
                With convSectionType
                    .Acceleration = New AMODSYSConveyor.Acceleration(9999999, _
                                                                     CType(mAMODSysProc.DistanceUnit, AMODSYSConveyor.AmodDistance), _
                                                                     CType(mAMODSysProc.TimeUnit, AMODSYSConveyor.AmodTime), _
                                                                     CType(mAMODSysProc.TimeUnit, AMODSYSConveyor.AmodTime))
                    .Deceleration = New AMODSYSConveyor.Acceleration(9999999, _
                                                                     CType(mAMODSysProc.DistanceUnit, AMODSYSConveyor.AmodDistance), _
                                                                     CType(mAMODSysProc.TimeUnit, AMODSYSConveyor.AmodTime), _
                                                                     CType(mAMODSysProc.TimeUnit, AMODSYSConveyor.AmodTime))
                    ' Accumulating and AllowGaps are looked up as direct children of the object,
                    ' not as descendants. A missing child raises an error that leads to L0.
                    .Accumulation = IsTrue(XMLObject.SelectSingleNode("Accumulating").InnerXml)
                End With

                ' The end point is passed before the start point, and the section is a straight
                ' line whose vector argument is (0, 0, 1).
                convSection = mAMODSysConv.Sections.AddLine("sec" & ObjectID, convSectionType, convSecStationEnd, convSecStationStart, New AMODSYSConveyor.Vector(0, 0, 1))
                With convSection.[Default]
                    ' Speed is taken from Conv_speed in the process system's distance and time
                    ' units. This is why those units are set before the walk.
                    .Velocity = New AMODSYSConveyor.Velocity(GetXMLNumber(XMLObject, "Conv_speed"), _
                                                             CType(mAMODSysProc.DistanceUnit, AMODSYSConveyor.AmodDistance), _
                                                             CType(mAMODSysProc.TimeUnit, AMODSYSConveyor.AmodTime))
                End With
                ' staB sits at distance 0 and staE at dLength along the section. The physical
                ' process moves loads into the first station and travels them to the second.
                convSection.AddStaion("staB" & ObjectID, 0, -1, AMODSYSConveyor.AmodLoadLeavesStation.NoRestriction, Nothing, AMODSYSConveyor.AmodAlignLoad.LeadingEdge)
                convSection.AddStaion("staE" & ObjectID, dLength, -1, AMODSYSConveyor.AmodLoadLeavesStation.NoRestriction, Nothing, AMODSYSConveyor.AmodAlignLoad.LeadingEdge)

                msObjectInitFunc &= vbTab & "set VsEntityName(" & ObjectID & ") = " & Chr(34) & ObjectName & Chr(34) & vbCrLf
                msObjectInitFunc &= vbTab & "set VprocessPtrP(" & ObjectID & ") = PP" & ObjectID & vbCrLf

                ' Centity capacity 1 lets only one load at a time sit between entering staB and
                ' starting its travel.
                msObjectInitFunc &= vbTab & "set Centity(" & ObjectID & ") capacity = 1  /* conveyor load capacity " & ObjectName & " */" & vbCrLf

                sRoutingsConveyor &= vbTab & "/*set ViRoute(" & ObjectID & ")   = OUT_PASSIVE/* CONVEYOR ==> " & ObjectName & " */*/" & vbCrLf

                mobjSourceLogic.AddAfterModelInitial(vbTab & _
                                    "create 1 load type Lwidget to PL" & ObjectID & vbTab & "/* Conveyor - " & _
                                    ObjectName & " */")
                mAMODSysProc.Processes.Add("PL" & ObjectID, 1) 'create the system of type process
                ' The conveyor's logical loop checks whether a load is waiting on OPentity. If so,
                ' it applies label actions to the first one and routes it out, then waits on
                ' OLevent in every case.
                mobjSourceLogic.AddAfter("begin PL" & ObjectID & " arriving")
                mobjSourceLogic.AddAfter("/* conveyor (logical) " & ObjectName & " */")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                mobjSourceLogic.AddAfter(vbTab & "set AloadPtr = this")
                mobjSourceLogic.AddAfter(vbTab & "set ViType(AiID) = CONVEYOR")

                XMLDimension = XMLObject.SelectSingleNode("descendant::Routemode")
                iTemp = CInt(Val(XMLDimension.InnerXml))
                If XMLObject.SelectNodes("descendant::OutputList/Link").Count = 0 Then
                    iTemp = 7
                End If
                mobjSourceLogic.AddAfter(vbTab & "set ViRoute(AiID) = " & RouteMode(iTemp))
                XMLDimension = XMLObject.SelectSingleNode("descendant::IgnoreBlockedRoutes")

                If IsTrue(XMLDimension.InnerXml) Then
                    mobjSourceLogic.AddAfter(vbTab & "set ViIgnoreBlocked(AiID) = true")
                Else
                    mobjSourceLogic.AddAfter(vbTab & "set ViIgnoreBlocked(AiID) = false")
                End If
                mobjSourceLogic.AddAfter(CreateRoutingList(XMLObject, False, 1))
                CreateBreakDowns(XMLObject)
                mobjSourceLogic.AddAfter(vbTab & "call Soverride")
                mobjSourceLogic.AddAfter(vbTab & "while (1=1) do begin")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "if (OPentity(AiID) current >0) then begin")
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "set AloadPtrRelease = OPentity(AiID) load list first")
                mobjSourceLogic.AddAfter(CreateLabelActions(XMLObject, 3))
                mobjSourceLogic.AddAfter(vbTab & vbTab & vbTab & "call SroutingOut")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "end")
                mobjSourceLogic.AddAfter(vbTab & vbTab & "wait on OLevent")
                mobjSourceLogic.AddAfter(vbTab & "end")
                mobjSourceLogic.AddAfter("end")

                'create traffic entity
                mAMODSysProc.Processes.Add("PP" & ObjectID, 1) 'create the system of type process
                ' physical entity
                mobjSourceLogic.AddAfter("begin PP" & ObjectID & " arriving")
                mobjSourceLogic.AddAfter("/* conveyor (physical) " & ObjectName & " */ ")
                mobjSourceLogic.AddAfter(vbTab & "set AiID = " & ObjectID)
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.Conveyor, True) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")

                mobjSourceLogic.AddAfter(vbTab & "set ArTimeStampEntity= absolute clock")
                mobjSourceLogic.AddAfter(vbTab & "increment Centity(AiID) by 1")
                ' The load counts itself in, enters staB, takes Refficiency, counts out, then
                ' travels. The count drops before the travel, so the next load can enter while
                ' this one moves.
                mobjSourceLogic.AddAfter(vbTab & "move into " & msConvSystemName & ":staB" & ObjectID)
                mobjSourceLogic.AddAfter(vbTab & "get Refficiency(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "decrement Centity(AiID) by 1")
                mobjSourceLogic.AddAfter(vbTab & "travel to " & msConvSystemName & ":staE" & ObjectID)
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")
                mobjSourceLogic.AddAfter(vbTab & "wait on  OPentity(AiID)")
                ' When released at staE, the load frees one logical toggle, adds one to ViCyclesDT
                ' for this conveyor and gives back Refficiency.
                mobjSourceLogic.AddAfter(vbTab & "order 1 load from OLtoggle(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "increment ViCyclesDT(AiID) by 1")
                mobjSourceLogic.AddAfter(vbTab & "free Refficiency(AiID)")
                mobjSourceLogic.AddAfter(vbTab & "order all loads from OLevent")
                mobjSourceLogic.AddAfter(vbTab & "call " & MakeIOCall(ObjectName, ObjectID, S8Type.Conveyor, False) & " /* user hook */")
                mobjSourceLogic.AddAfter(vbTab & "send to AprocessPtr")
                mobjSourceLogic.AddAfter("end")
                ' Without AllowGaps, a staB leaving procedure holds the departing load until
                ' Centity for its AiID is exactly 1 again.
                If Not IsTrue(XMLObject.SelectSingleNode("AllowGaps").InnerXml) Then 'removes gaps between load when using a conveyor 
                    mobjSourceLogic.AddAfter("begin " & msConvSystemName & ":staB" & ObjectID & " leaving")
                    mobjSourceLogic.AddAfter("/* conveyor  " & ObjectName & " */ ")
                    mobjSourceLogic.AddAfter("/* remove procedure to allow gaps */ ")
                    mobjSourceLogic.AddAfter(vbTab & "wait until (Centity(AiID) current = 1)")
                    mobjSourceLogic.AddAfter("end")
                End If

            End If
            ' a1 holds the point just handled. For conveyors this is the end point, and for types
            ' not matched above it is still the previous object's point. Only X and Y are checked.
            For I = 0 To 1
                If a1(I) < pointMin(I) Then
                    pointMin(I) = a1(I)
                End If
                If a1(I) > pointMax(I) Then
                    pointMax(I) = a1(I)
                End If
            Next
        Next
        ' move from to points in.
        CreateFromToArray()

        'create proc object initilisation
        mobjSourceLogic.AddAfter("begin FobjectInit")
        ' FobjectInit's body is every line gathered in msObjectInitFunc during the walk, followed
        ' by the shift reset and a true return.
        mobjSourceLogic.AddAfter("/* initialize objects */" & ControlChars.CrLf)
        mobjSourceLogic.AddAfter(msObjectInitFunc)
        mobjSourceLogic.AddAfter(vbTab & "set VrShiftChangeTime = -1")
        mobjSourceLogic.AddAfter(vbTab & "return true")
        mobjSourceLogic.AddAfter("end")

        XMLObjectList = mXmlS8Document.SelectNodes("descendant::SimulationParameters/Units")
        ' The units are read again after the walk. Distance follows the same 0-means-meters rule.
        ' The time Select below has no Case Else, so a value outside 0 to 3 keeps the unit set
        ' before the walk.
        If GetXMLNumber(XMLObjectList.Item(0), "Distance") = 0 Then
            mAMODSysProc.DistanceUnit = AMODSYSProcess.AmodDistance.Meters
        Else
            mAMODSysProc.DistanceUnit = AMODSYSProcess.AmodDistance.Feet
        End If

        'Time Units
        '    0  	 Seconds 	 
        '    1  	 Minutes
        '    2  	 Days
        '    3  	 Hours
        Select Case GetXMLNumber(XMLObjectList.Item(0), "Time")
            Case 0
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Seconds
            Case 1
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Minutes
            Case 2
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Days
            Case 3
                mAMODSysProc.TimeUnit = AMODSYSProcess.AmodTime.Hours
        End Select

        XMLObjectList = mXmlS8Document.SelectNodes("descendant::SimulationParameters")
        'run simulation
        '	Warmup time
        dTemp = GetXMLNumber(XMLObjectList.Item(0), "Warmuptime")
        ' Warmup and results-collection run controls are added only for positive values, in the
        ' model's time unit.
        If dTemp > 0 Then
            mAMODAmo.RunControls.Add(dTemp, CType(mAMODSysProc.TimeUnit, AMODAmo.AmodTime), 1, False, True, False, False, False)
        End If

        '	ResultsCollectionPeriod
        dTemp = GetXMLNumber(XMLObjectList.Item(0), "ResultsCollectionPeriod")
        If dTemp > 0 Then
            mAMODAmo.RunControls.Add(dTemp, CType(mAMODSysProc.TimeUnit, AMODAmo.AmodTime), 1, True, False, False, False, False)
        End If

        ' The top AMO holds the "main~" process system and a composite named SIMUL8. The SIMUL8
        ' AMO holds "model~" and the "conv" movement system.
        mAMODAmo.AddSystem("main~", AMODAmo.AmodSystemType.Process)
        mAMODAmo.AddSystem("SIMUL8", AMODAmo.AmodSystemType.Composite)

        mAMODAmoSIMUL8.AddSystem("model~", AMODAmo.AmodSystemType.Process)

        ' Both AMOs, and then the conveyor system, take their units from mAMODSysProc, so all
        ' written files agree on time and distance units.
        mAMODAmoSIMUL8.TimeUnit = CType(mAMODSysProc.TimeUnit, AMODAmo.AmodTime)
        mAMODAmo.TimeUnit = CType(mAMODSysProc.TimeUnit, AMODAmo.AmodTime)

        mAMODAmoSIMUL8.DistanceUnit = CType(mAMODSysProc.DistanceUnit, AMODAmo.AmodDistance)
        mAMODAmo.DistanceUnit = CType(mAMODSysProc.DistanceUnit, AMODAmo.AmodDistance)
        'work out the min and max of the location display
        mAMODAmoSIMUL8.DrawPosMin = New Double() {pointMin(0), pointMin(1), 0}
        ' Both AMOs get the same drawing bounds, in the XY plane with Z 0.
        mAMODAmo.DrawPosMin = New Double() {pointMin(0), pointMin(1), 0}

        mAMODAmoSIMUL8.DrawPosMax = New Double() {pointMax(0), pointMax(1), 0}
        mAMODAmo.DrawPosMax = New Double() {pointMax(0), pointMax(1), 0}

        ' add conveyor
        mAMODAmoSIMUL8.AddSystem("conv", AMODAmo.AmodSystemType.Movement)
        mAMODAmoSIMUL8.TimeUnit = CType(mAMODSysProc.TimeUnit, AMODAmo.AmodTime)
        mAMODSysConv.TimeUnit = CType(mAMODSysProc.TimeUnit, AMODSYSConveyor.AmodTime)
        mAMODAmoSIMUL8.DistanceUnit = CType(mAMODSysProc.DistanceUnit, AMODAmo.AmodDistance)
        mAMODSysConv.DistanceUnit = CType(mAMODSysProc.DistanceUnit, AMODSYSConveyor.AmodDistance)
        ' Lscout and Lwidget are named by emitted text written during the walk, but they are
        ' declared only here.
        mAMODSysProc.Loads.Add("Lscout")
        mAMODSysProc.Loads.Add("Lwidget")
        ' These fixed attributes are used by the emitted text above. The label attributes added at
        ' the start keep their own names beside them.
        mAMODSysProc.Attributes.Add("AiID", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AiPriority", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AiTemp1", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AiTemp2", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)

        mAMODSysProc.Attributes.Add("AiRoute", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)

        mAMODSysProc.Attributes.Add("AiBatchByType", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AiIgnoreStateChange", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AprocessPtr", AMODSYSProcess.AmodTypes.ProcessPtr, 1, 0, 0, 0, Nothing)
        ' Userdefined attributes refer to types by name, such as RoutePtr and ResourceClaimedList.
        ' Those type names are declared with mAMODSysProc.Types further down.
        mAMODSysProc.Attributes.Add("AroutePtrIn", AMODSYSProcess.AmodTypes.Userdefined, 1, 0, 0, 0, "RoutePtr")
        mAMODSysProc.Attributes.Add("AroutePtr", AMODSYSProcess.AmodTypes.Userdefined, 1, 0, 0, 0, "RoutePtr")
        mAMODSysProc.Attributes.Add("AtaskResourcePtr", AMODSYSProcess.AmodTypes.Userdefined, 1, 0, 0, 0, "TaskResourcePtr")
        mAMODSysProc.Attributes.Add("AloadPtr", AMODSYSProcess.AmodTypes.LoadPtr, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AloadPtrRelease", AMODSYSProcess.AmodTypes.LoadPtr, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("AloadPtrCO", AMODSYSProcess.AmodTypes.LoadPtr, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("Length", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0, Nothing)

        mAMODSysProc.Attributes.Add("ArTiming", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("ArTimeStamp", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("ArTimeStampEntity", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0, Nothing)
        mAMODSysProc.Attributes.Add("ArTimeStampExpired", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0, Nothing)

        mAMODSysProc.Attributes.Add("AstatePtr", AMODSYSProcess.AmodTypes.StatePtr, 1, 0, 0, 0, Nothing)

        mAMODSysProc.Attributes.Add("AlistResourcesClaimed", AMODSYSProcess.AmodTypes.Userdefined, 1, 0, 0, 0, "ResourceClaimedList")
        mAMODSysProc.Attributes.Add("AlistEffResourcesClaimed", AMODSYSProcess.AmodTypes.Userdefined, 1, 0, 0, 0, "ResourceClaimedList")
        mAMODSysProc.Attributes.Add("AiCo", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0, Nothing)

        ' create variables 
        mAMODSysProc.Variables.Add("ViRelResources", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViBatchSizeOut", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)

        mAMODSysProc.Variables.Add("ViOnResourceRemoval", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViSumOverlapResources", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViTemp", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViX", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViY", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViMax", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViMin", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViSum", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)

        mAMODSysProc.Variables.Add("ViCur", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViID", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViPos", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrMaxTravel", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VlistIntegerResPos", "IntegerList", iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViLifo", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViFound", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViMaxConts", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViRoute", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViRouteIn", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViType", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViEntityExitWorkType", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViIgnoreBlocked", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViBrokenProdMode", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViRouteInOption", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViExtendTimeForWorkCompletion", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViCyclesDT", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0) 'cycles until next downtime occurs.
        mAMODSysProc.Variables.Add("ViCyclesCO", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)

        mAMODSysProc.Variables.Add("ViInCollectAssemble", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViStopInputQueue", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViStopworkImmediate", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViInTISmode", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViPriorityMode", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViResourcesFirst", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViEffResourceReq", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViInTemp", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViOutTemp", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        ' Change over changes ( may be delayed ) 
        mAMODSysProc.Variables.Add("ViCOStyle", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrWork_time_between_CO", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrCycleResFactor", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrRepairResFactor", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        ' VrObjectPos has two columns for X and Y. VrTimingCO and VrTimingDT have five: the
        ' distribution constant plus four parameters.
        mAMODSysProc.Variables.Add("VrObjectPos", AMODSYSProcess.AmodTypes.Real, iResources, 2, 0, 0)
        mAMODSysProc.Variables.Add("VrTimingCO", AMODSYSProcess.AmodTypes.Real, iResources, 5, 0, 0)
        mAMODSysProc.Variables.Add("VrTimingDT", AMODSYSProcess.AmodTypes.Real, iResources, 5, 0, 0)
        mAMODSysProc.Variables.Add("VrLastCO", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)

        ' Breakdown arrays are indexed by entity, then by parameter column or mode, and by
        ' breakdown type up to iBreakDownMax.
        mAMODSysProc.Variables.Add("VrMTBF", AMODSYSProcess.AmodTypes.Real, iResources, 5, iBreakDownMax, 0)
        mAMODSysProc.Variables.Add("ViMTBFMode", AMODSYSProcess.AmodTypes.Integer, iResources, iBreakDownMax, 0, 0)
        mAMODSysProc.Variables.Add("VrMTTR", AMODSYSProcess.AmodTypes.Real, iResources, 5, iBreakDownMax, 0)

        mAMODSysProc.Variables.Add("VrTemp", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrTemp2", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrLook4", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0)

        ' VrFromTo is a square table with one row and one column per entity ID.
        mAMODSysProc.Variables.Add("VrFromTo", AMODSYSProcess.AmodTypes.Real, iResources, iResources, 0, 0)

        mAMODSysProc.Variables.Add("VrShiftChangeTime", AMODSYSProcess.AmodTypes.Real, 1, 0, 0, 0)

        mAMODSysProc.Variables.Add("VsEntityName", AMODSYSProcess.AmodTypes.String, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VsTemp", AMODSYSProcess.AmodTypes.String, 1, 0, 0, 0)

        mAMODSysProc.Variables.Add("VroutePtr", "RoutePtr", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VtaskResourcePtr", "TaskResourcePtr", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VtaskResourcePtrPool", "TaskResourcePtr", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VresourceClaimedPtr", "ResourceClaimedPtr", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VresourceClaimedPtrCur", "ResourceClaimedPtr", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VlistIntegerActiveShifts", "IntegerList", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VlistRealUnique", "RealList", 1, 0, 0, 0)

        mAMODSysProc.Variables.Add("VprocessPtrP", AMODSYSProcess.AmodTypes.ProcessPtr, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VloadPtr", AMODSYSProcess.AmodTypes.LoadPtr, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VloadPtrFound", AMODSYSProcess.AmodTypes.LoadPtr, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VloadPtrCirculate", AMODSYSProcess.AmodTypes.LoadPtr, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VmotorPtr", AMODSYSProcess.AmodTypes.MotorPtr, 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrouteListOut", "RouteList", iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrouteListIn", "RouteList", iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VtaskResourceList", "TaskResourceList", iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VeffResourceList", "TaskResourceList", iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VresourceList", "TaskResourceList", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("VresourceListPool", "TaskResourceList", 1, 0, 0, 0)

        ' work center collect all attributes
        mAMODSysProc.Variables.Add("ViCollectWaitAll", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViProd_type_att", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VsProd_type_att", AMODSYSProcess.AmodTypes.String, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrFixed_prod_type", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)

        mAMODSysProc.Variables.Add("VrAttbatMax", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrAttbatMin", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViMatchatt", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VsMatchatt", AMODSYSProcess.AmodTypes.String, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViAttbat", AMODSYSProcess.AmodTypes.Integer, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VrAttbatCount", AMODSYSProcess.AmodTypes.Real, iResources, 0, 0, 0)
        mAMODSysProc.Variables.Add("VsAttbat", AMODSYSProcess.AmodTypes.String, iResources, 0, 0, 0)

        ' Centity, Tentity, Rentity and Qentity are the per-ID counters, tables, resources and
        ' queues that the emitted text uses with AiID.
        mAMODSysProc.Counters.Add("Centity", iResources, -1)
        mAMODSysProc.Counters.Add("Cavailable", iResources, 1)
        mAMODSysProc.Tables.Add("Tentity", iResources, 1, 1, 1)

        ' OLevent and OLshiftChange are single lists. OPentity, OLtoggle, OLpassive and the rest
        ' have one list per entity ID.
        mAMODSysProc.OrderLists.Add("OPentity", iResources, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)
        mAMODSysProc.OrderLists.Add("OLwait4Cycle2Complete", iResources, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)
        mAMODSysProc.OrderLists.Add("OLevent", 1, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)
        mAMODSysProc.OrderLists.Add("OLshiftChange", 1, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)

        mAMODSysProc.OrderLists.Add("OLtoggle", iResources, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)
        mAMODSysProc.OrderLists.Add("OLtoggleCO", iResources, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)
        mAMODSysProc.OrderLists.Add("OLpassive", iResources, AMODSYSProcess.AmodSortBy.EntryTime, True, True, Nothing)
        ' OLLifo is sorted by the ArTimeStampEntity attribute. It is added after that attribute so
        ' the attribute lookup by name finds it.
        mAMODSysProc.OrderLists.Add("OLLifo", iResources, AMODSYSProcess.AmodSortBy.LoadAttribute, False, False, mAMODSysProc.Attributes("ArTimeStampEntity"))

        ' These fixed processes are the targets of clone and send lines in the emitted text, such
        ' as Pevent and PchangeOver.
        mAMODSysProc.Processes.Add("Plifo", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("Pevent", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("Plost", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("Passembled", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("PcloseQueues", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("PopenQueues", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("PchangeOver", 1) 'create the system of type process

        ' subroutines
        mAMODSysProc.Subroutines.Add("SshiftUp")
        ' These subroutine names match the calls emitted during the walk. Soverride is declared
        ' separately at the end, together with its body.
        mAMODSysProc.Subroutines.Add("SshiftDown")
        mAMODSysProc.Subroutines.Add("SgetResources")
        mAMODSysProc.Subroutines.Add("SreleaseResources")
        mAMODSysProc.Subroutines.Add("SgetEffResources")
        mAMODSysProc.Subroutines.Add("SreleaseEffResources")
        mAMODSysProc.Subroutines.Add("Stiming")
        mAMODSysProc.Subroutines.Add("SroutingOutEntry")
        mAMODSysProc.Subroutines.Add("SroutingIn")
        mAMODSysProc.Subroutines.Add("SchangeOver")
        mAMODSysProc.Subroutines.Add("Sefficiency")
        mAMODSysProc.Subroutines.Add("SroutingOut")
        mAMODSysProc.Subroutines.Add("SextendTimeForWorkCompletion")
        ' RtimerDT gets one element for each breakdown type across the model, with a floor of 2,
        ' matching BREAKDOWN_COUNT set at initialization.
        If iBreakDownCount <= 1 Then iBreakDownCount = 2
        mAMODSysProc.Resources.Add("RtimerDT", iBreakDownCount, -1)
        mAMODSysProc.Resources.Add("RtimerCO", iResources, -1)
        mAMODSysProc.Resources.Add("Refficiency", iResources, -1)

        mAMODSysProc.Processes.Add("Pefficiency", 1) 'create the system of type process
        mAMODSysProc.Processes.Add("Pavailable", 1) 'create the system of type process
        'SshiftUp
        mAMODSysProc.Resources.Add("Rshift", iResources, -1)

        ' state set taking into account shifts as well 
        stataSetEntityWorking = mAMODSysProc.StateSets.Add("stEntity")
        ' These five state names match what the emitted text sets through "Rentity(AiID) state",
        ' for example WAITING at work center start.
        stataSetEntityWorking.States.Add("WAITING", AMODSYSProcess.AmodColors.YELLOW, AMODSYSProcess.AmodState.Idle)
        stataSetEntityWorking.States.Add("WORKING", AMODSYSProcess.AmodColors.GREEN, AMODSYSProcess.AmodState.Processing)
        stataSetEntityWorking.States.Add("BLOCKED", AMODSYSProcess.AmodColors.RED, AMODSYSProcess.AmodState.UserDefined)
        stataSetEntityWorking.States.Add("STOPPED", AMODSYSProcess.AmodColors.BLUE, AMODSYSProcess.AmodState.Down)
        stataSetEntityWorking.States.Add("CHANGEOVER", AMODSYSProcess.AmodColors.CYAN, AMODSYSProcess.AmodState.UserDefined)
        ' The state monitor ties stEntity to the Rentity resource array.
        mAMODSysProc.StateMonitors.Add(stataSetEntityWorking, Nothing, iResourceEntity, 1)

        'create the look up table object.
        objectAmo = mAMODSysProc.Functions.Add("Fdistribution", AMODSYSProcess.AmodTypes.Real, Nothing)
        ' The argument order matches the emitted calls: distribution constant, four parameters,
        ' then the load. FdistributionQuantity takes the same list without the load.
        objectAmo.Arguements.Add("theDistribType", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theParam1", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theParam2", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theParam3", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theParam4", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo = mAMODSysProc.Functions.Add("FdistributionQuantity", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theDistribType", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theParam1", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theParam2", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theParam3", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theParam4", AMODSYSProcess.AmodTypes.Real, Nothing)

        'Function trans(Resource *, a, b, c) Integer;
        objectAmo = mAMODSysProc.Functions.Add("FtranResource", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theResource", AMODSYSProcess.AmodTypes.ResourcePtr, Nothing)
        objectAmo.Arguements.Add("theX", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theY", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theZ", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo = mAMODSysProc.Functions.Add("FsetShiftResouceCapacity", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theShift", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theResource", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theQuantity", AMODSYSProcess.AmodTypes.Integer, Nothing)
        'function resourcesAvailable(Integer, Integer) Integer;

        objectAmo = mAMODSysProc.Functions.Add("FresourcesAvailable", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theID", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theRequired", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theTask", AMODSYSProcess.AmodTypes.Integer, Nothing)
        'function Fokay2Pull(Integer) Integer;
        objectAmo = mAMODSysProc.Functions.Add("Fokay2Pull", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theID", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo = mAMODSysProc.Functions.Add("FgetResourceUtil", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theID", AMODSYSProcess.AmodTypes.Integer, Nothing)

        'function Fokay2Push(Integer) Integer;
        objectAmo = mAMODSysProc.Functions.Add("Fokay2Push", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theID", AMODSYSProcess.AmodTypes.Integer, Nothing)

        ' Function FobjectInit() Integer;
        ' used to set the init for the objects within the model
        objectAmo = mAMODSysProc.Functions.Add("FobjectInit", AMODSYSProcess.AmodTypes.Integer, Nothing)

        'function GetAnimate
        objectAmo = mAMODSysProc.Functions.Add("GetAnimate", AMODSYSProcess.AmodTypes.Integer, Nothing)
        'function Xget(Resource *, ViResourceRequired Integer, this LoadPtr) Integer;
        objectAmo = mAMODSysProc.Functions.Add("Xget", AMODSYSProcess.AmodTypes.Integer, Nothing)
        ' Xget and Xfree take a resource, a quantity and a load.
        objectAmo.Arguements.Add("theResouce", AMODSYSProcess.AmodTypes.ResourcePtr, Nothing)
        objectAmo.Arguements.Add("theQty", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)

        ' function Xfree(Resource *, ViResourceRequired Integer, this LoadPtr) Integer;
        objectAmo = mAMODSysProc.Functions.Add("Xfree", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theResouce", AMODSYSProcess.AmodTypes.ResourcePtr, Nothing)
        objectAmo.Arguements.Add("theQty", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)

        ' function SetAttrib2OtherAttribAddress(load *,AttributeName string,holdAttribAddressName string,ProcessPtr *) Integer;
        objectAmo = mAMODSysProc.Functions.Add("SetAttrib2OtherAttribAddress", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo.Arguements.Add("theAttributeName", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("theholdAttribAddressName", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("theProcess", AMODSYSProcess.AmodTypes.ProcessPtr, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("SetIntAttrib", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo.Arguements.Add("theAttributeName", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("theProcess", AMODSYSProcess.AmodTypes.ProcessPtr, Nothing)
        objectAmo.Arguements.Add("theValue", AMODSYSProcess.AmodTypes.Integer, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("GetIntAttrib", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo.Arguements.Add("theAttributeName", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("theProcess", AMODSYSProcess.AmodTypes.ProcessPtr, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("GetUtilR", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theResource", AMODSYSProcess.AmodTypes.ResourcePtr, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("GetRealAttrib", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo.Arguements.Add("theAttributeName", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("theProcess", AMODSYSProcess.AmodTypes.ProcessPtr, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("GetIntValue", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theAddress", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo = mAMODSysProc.Functions.Add("GetRealValue", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("theAddress", AMODSYSProcess.AmodTypes.Integer, Nothing)

        ' The Xclone signature matches the emitted calls, for example Xclone(this,1,PP<ID>,this
        ' type): load, quantity, target process and load type.
        objectAmo = mAMODSysProc.Functions.Add("Xclone", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo.Arguements.Add("theLoad", AMODSYSProcess.AmodTypes.LoadPtr, Nothing)
        objectAmo.Arguements.Add("theQty", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("theProcess", AMODSYSProcess.AmodTypes.ProcessPtr, Nothing)
        objectAmo.Arguements.Add("theLoadType", AMODSYSProcess.AmodTypes.LoadTypePtr, Nothing)

        ' add static code 
        mobjSourceLogic.AddAfter(GetResourceFile("S8Builder.static.dat"))

        ' add timing distribution constants
        mobjSourceLogic.AddAfterModelInitial(vbCrLf & "/* distribution constants */")
        ' After the static logic text is appended, constants 1 to 20 are declared as variables
        ' named by GetDistributionConstant and set to their index at model initialization. These
        ' are the values VrTimingDT column 1 holds.
        For I = 1 To 20
            mAMODSysProc.Variables.Add(GetDistributionConstant(I), AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
            mobjSourceLogic.AddAfterModelInitial(vbTab & "set " & GetDistributionConstant(I) & " = " & I)
        Next

        mobjSourceLogic.AddAfterModelInitial(vbCrLf & "/* in route in constants */")
        ' bLogicalEntry now marks whether IN_PRIORITY has been declared. If RouteModeIn returns
        ' that name for several indexes, only the first one is declared and set.
        bLogicalEntry = False
        For I = 1 To 16
            'IN_CIRCULATE : configured to circulate until a load is available so that it can collect it.
            'IN_PRIORITY : configured to use the buffer contents priority value to decide which upstream location it should collect from.
            sTemp = RouteModeIn(I)
            If Not sTemp = "IN_PRIORITY" Then
                mAMODSysProc.Variables.Add(RouteModeIn(I), AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
                mobjSourceLogic.AddAfterModelInitial(vbTab & "set " & sTemp & " = " & I)
            ElseIf Not bLogicalEntry Then
                mAMODSysProc.Variables.Add(RouteModeIn(I), AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
                mobjSourceLogic.AddAfterModelInitial(vbTab & "set " & sTemp & " = " & I)
                bLogicalEntry = True
            End If
        Next

        mobjSourceLogic.AddAfterModelInitial(vbCrLf & "/* route in constants */")
        ' Out-route constants 1 to 7 are set the same way. Index 7 is the mode forced when an
        ' object has no output links.
        For I = 1 To 7
            mAMODSysProc.Variables.Add(RouteMode(I), AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
            mobjSourceLogic.AddAfterModelInitial(vbTab & "set " & RouteMode(I) & " = " & I)
        Next

        mobjSourceLogic.AddAfterModelInitial(vbCrLf & "/* misc constants */")
        ' BIGNUMBER is the largest Int32 value and SMALLNUMBER its negation. Emitted text uses
        ' them as "no limit" and as the lowest priority or time.
        mAMODSysProc.Variables.Add("SKIPCIRCULATE", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set SKIPCIRCULATE = -1")
        mAMODSysProc.Variables.Add("BIGNUMBER", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set BIGNUMBER = 2147483647")
        mAMODSysProc.Variables.Add("SMALLNUMBER", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set SMALLNUMBER = -2147483647")
        mAMODSysProc.Variables.Add("WORKCENTER", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        ' These four values are what ViType holds per ID; work center and conveyor code emits them
        ' by name.
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set WORKCENTER = 1")
        mAMODSysProc.Variables.Add("RESOURCEPOOL", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set RESOURCEPOOL = 2")
        mAMODSysProc.Variables.Add("CONVEYOR", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set CONVEYOR = 3")
        mAMODSysProc.Variables.Add("RESOURCE", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set RESOURCE = 4")
        '1. Use Queue Time: limits the search to the queue time section. The examined item with the
        'longest ('youngest') or shortest ('oldest') queue time is selected.
        '2. Ignore Starved Routes: if the object is waiting for candidates, do not search for
        'candidates on starved routes.
        mAMODSysProc.Variables.Add("USEQUEUETIME", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        ' USEQUEUETIME and IGNORESTARVED are the values the in-route option lines write into
        ' ViRouteInOption.
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set USEQUEUETIME = 1")
        mAMODSysProc.Variables.Add("IGNORESTARVED", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set IGNORESTARVED = 2")

        ' /* timing calculation modes */
        mAMODSysProc.Variables.Add("TIS_FIRSTCOLLECTED", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        ' The TIS constants use the numbers 0 to 4, in the same order as the TISmode Select during
        ' the walk.
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set TIS_FIRSTCOLLECTED = 0")
        mAMODSysProc.Variables.Add("TIS_YOUNGEST", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set TIS_YOUNGEST = 2")
        mAMODSysProc.Variables.Add("TIS_SETTONOW", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set TIS_SETTONOW = 4")
        mAMODSysProc.Variables.Add("TIS_FIRSTINLIST", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set TIS_FIRSTINLIST = 1")
        mAMODSysProc.Variables.Add("TIS_OLDEST", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set TIS_OLDEST = 3")
        '/* MTBF modes */
        mAMODSysProc.Variables.Add("MTBF_AVAILABLE", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set MTBF_AVAILABLE = 0")
        mAMODSysProc.Variables.Add("MTBF_CYCLES", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set MTBF_CYCLES = 1")
        mAMODSysProc.Variables.Add("MTBF_WORKING", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set MTBF_WORKING = 11")
        mAMODSysProc.Variables.Add("ENTITY_COUNT", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        ' ENTITY_COUNT and BREAKDOWN_COUNT carry the final, floored sizes into the model, so
        ' runtime loops can bound themselves by the declared array sizes.
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set ENTITY_COUNT = " & iResources)
        mAMODSysProc.Variables.Add("BREAKDOWN_COUNT", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set BREAKDOWN_COUNT = " & iBreakDownCount)
        mAMODSysProc.Variables.Add("DELAYCOMPLETION", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set DELAYCOMPLETION = 1")
        mAMODSysProc.Variables.Add("COMPLETECURRENTTASK", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set COMPLETECURRENTTASK = 2")
        ' /* routing settings for resource removal */
        ' ORRALLOWTASKTOCOMPLETE	- OnResourceRemovalAllowTaskToComplete
        mAMODSysProc.Variables.Add("ORRALLOWTASKTOCOMPLETE", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        ' The three settings for when a resource is removed take the values 1 to 3.
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set ORRALLOWTASKTOCOMPLETE = 1" & vbTab & "/* on resource removal allow task to complete */")
        'ORRSUSPENDRESTARTASAP	- OnResourceRemovalSuspendRestartASAP
        mAMODSysProc.Variables.Add("ORRSUSPENDRESTARTASAP", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set ORRSUSPENDRESTARTASAP = 2" & vbTab & "/* on resource removal suspend but restart ASAP */")
        'ORRSUSPENDNEXTSHIFT	- OnResourceRemovalSuspendNextShift
        mAMODSysProc.Variables.Add("ORRSUSPENDNEXTSHIFT", AMODSYSProcess.AmodTypes.Integer, 1, 0, 0, 0)
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set ORRSUSPENDNEXTSHIFT = 3" & vbTab & "/* on resource removal suspend task until next shift change */")
        ' taking down all timers 
        mobjSourceLogic.AddAfterModelInitial(vbTab & "set ViX=1")
        'create the while loop
        mobjSourceLogic.AddAfterModelInitial(vbTab & "while(ViX <= BREAKDOWN_COUNT) do begin ")
        ' Initialization takes every RtimerDT element down, one through BREAKDOWN_COUNT, using ViX
        ' as the counter.
        mobjSourceLogic.AddAfterModelInitial(vbTab & vbTab & "take down RtimerDT(ViX)")
        mobjSourceLogic.AddAfterModelInitial(vbTab & vbTab & "increment ViX by 1")
        mobjSourceLogic.AddAfterModelInitial(vbTab & "end")
        ' The FobjectInit call is the last line appended to initialization. The "create" lines
        ' added during the walk come earlier in that text.
        mobjSourceLogic.AddAfterModelInitial(vbCrLf & vbTab & "call FobjectInit()")

        ' The main process system receives only this C source, loaded from resources. Every other
        ' declaration here goes to mAMODSysProc.
        mAMODSysProcMain.SourceFiles.Add("extra", "c", GetResourceFile("S8Builder.extra.c"))

        ' copy the route functions.
        mAMODSysProc.Types.Add("RoutePtr", AMODSYSProcess.AmodTypeTypes.Reference, AMODSYSProcess.AmodTypes.Userdefined, "struct Route*", "PrintRoute", Nothing)
        ' RouteList is a list of RoutePtr values, printed with AMRouteListToStr; the route
        ' accessor functions below all take a RoutePtr.
        mAMODSysProc.Types.Add("RouteList", AMODSYSProcess.AmodTypeTypes.List, AMODSYSProcess.AmodTypes.Userdefined, "AMRouteList*", "AMRouteListToStr", "RoutePtr")
        objectAmo = mAMODSysProc.Functions.Add("PrintRoute", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        ' AddRoute takes six arguments: three integers, a real, then two more integers.
        objectAmo = mAMODSysProc.Functions.Add("AddRoute", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg2", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg3", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg4", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg5", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg6", AMODSYSProcess.AmodTypes.Integer, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("RemoveRoute", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetRouteS8TheType", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetRouteS8ObjectType", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetRouteObjectID", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetRoutePercent", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetRouteRequnits", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetRouteScratchValue", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")

        objectAmo = mAMODSysProc.Functions.Add("SetRouteScratchValue", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "RoutePtr")
        objectAmo.Arguements.Add("Arg2", AMODSYSProcess.AmodTypes.Integer, Nothing)

        ' IntegerList and RealList back variables such as VlistIntegerResPos, ViList and
        ' VlistRealUnique.
        mAMODSysProc.Types.Add("IntegerList", AMODSYSProcess.AmodTypeTypes.List, AMODSYSProcess.AmodTypes.Integer, "AMIntegerList*", "AMIntegerListToStr", Nothing)
        mAMODSysProc.Types.Add("RealList", AMODSYSProcess.AmodTypeTypes.List, AMODSYSProcess.AmodTypes.Real, "AMRealList*", "AMRealListToStr", Nothing)

        ' ViListRtimerDT has one integer list per entity ID.
        mAMODSysProc.Variables.Add("ViList", "IntegerList", 1, 0, 0, 0)
        mAMODSysProc.Variables.Add("ViListRtimerDT", "IntegerList", iResources, 0, 0, 0)

        'fabs Real(Real)
        objectAmo = mAMODSysProc.Functions.Add("fabs", AMODSYSProcess.AmodTypes.Real, Nothing)
        ' fabs, sqrt, log, exp, ceil and floor are declared with Real arguments and results, so
        ' emitted text can call them.
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Real, Nothing)
        'sqrt Real(Real)
        objectAmo = mAMODSysProc.Functions.Add("sqrt", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Real, Nothing)

        'log Real(Real)
        objectAmo = mAMODSysProc.Functions.Add("log", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Real, Nothing)
        'exp, ceil, floor Real(Real)
        objectAmo = mAMODSysProc.Functions.Add("exp", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo = mAMODSysProc.Functions.Add("ceil", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo = mAMODSysProc.Functions.Add("floor", AMODSYSProcess.AmodTypes.Real, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Real, Nothing)

        ' Task Resource
        'typedef struct TaskResource {
        '	int Resource;	/* Resource Instance ID */
        '	int ReleaseAs;	/* Release the Task Resource as what	*/
        '	/*		0	RELEASE_AS_IDLE_TASK   */
        '	/*		1	RELEASE_AS_BREAK_TASK  */
        '	/*		2	RELEASE_AS_SETUP_TASK  */
        '	int		MinNumber;	/* Threshold -- hold the task until number of Resources available >= the threshold */
        '	int		MaxNumber;	/* Limit -- reserve (or claim) for performing this task up to MaxNumber */
        '	int		TimeSaving;/* affect agent to use as a reduction */
        '	int		PurposeCode; /* based on Resource Source tab */
        '	/*			0	In the Queuing Table used for resource pulling	*/
        '	/*			1	Auxillary resource tasks */
        '	/*			2	Usage in a setup calculation	*/
        '	/*			3	In the Change Over Definition window	*/
        '	int		HoldOrReleaseCode; /* set to 0 for Hold, 1 for Release for route out with Team */

        'created objects used to assign task resources
        mAMODSysProc.Types.Add("TaskResourcePtr", AMODSYSProcess.AmodTypeTypes.Reference, AMODSYSProcess.AmodTypes.Userdefined, "struct TaskResource*", "PrintTaskResource", Nothing)
        ' TaskResourcePtr refers to a struct TaskResource. Its fields are described by the C
        ' comment above and read back by the GetTaskResource accessors.
        mAMODSysProc.Types.Add("TaskResourceList", AMODSYSProcess.AmodTypeTypes.List, AMODSYSProcess.AmodTypes.Userdefined, "AMRouteList*", "AMRouteListToStr", "TaskResourcePtr")
        objectAmo = mAMODSysProc.Functions.Add("PrintTaskResource", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        ' Seven integer arguments, in the order of the struct fields listed above. Resource pool
        ' code fills only the first, the member ID.
        objectAmo = mAMODSysProc.Functions.Add("AddTaskResource", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg2", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg3", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg4", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg5", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg6", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg7", AMODSYSProcess.AmodTypes.Integer, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("RemoveTaskResource", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourceResourceID", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourceReleaseAs", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourceMinNumber", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourceMaxNumber", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourceTimeSaving", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourcePurposeCode", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        objectAmo = mAMODSysProc.Functions.Add("GetTaskResourceHoldOrReleaseCode", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "TaskResourcePtr")

        'created objects used for resource claimed list
        mAMODSysProc.Types.Add("ResourceClaimedPtr", AMODSYSProcess.AmodTypeTypes.Reference, AMODSYSProcess.AmodTypes.Userdefined, "struct ResourceClaimed*", "PrintResourceClaimed", Nothing)
        ' ResourceClaimedList is the type of the AlistResourcesClaimed and
        ' AlistEffResourcesClaimed attributes declared earlier.
        mAMODSysProc.Types.Add("ResourceClaimedList", AMODSYSProcess.AmodTypeTypes.List, AMODSYSProcess.AmodTypes.Userdefined, "AMResourceClaimedList*", "AMResourceClaimedListToStr", "ResourceClaimedPtr")

        objectAmo = mAMODSysProc.Functions.Add("PrintResourceClaimed", AMODSYSProcess.AmodTypes.String, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "ResourceClaimedPtr")

        ' AddResourceClaimed takes two integers. The accessors read back the resource ID and the
        ' quantity.
        objectAmo = mAMODSysProc.Functions.Add("AddResourceClaimed", AMODSYSProcess.AmodTypes.Userdefined, "ResourceClaimedPtr")
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg2", AMODSYSProcess.AmodTypes.Integer, Nothing)

        objectAmo = mAMODSysProc.Functions.Add("RemoveResourceClaimed", AMODSYSProcess.AmodTypes.Userdefined, "ResourceClaimedPtr")
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "ResourceClaimedPtr")
        objectAmo = mAMODSysProc.Functions.Add("GetResourceClaimedResourceID", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "ResourceClaimedPtr")
        objectAmo = mAMODSysProc.Functions.Add("GetResourceClaimedQuantity", AMODSYSProcess.AmodTypes.Integer, Nothing)
        objectAmo.Arguements.Add("Arg1", AMODSYSProcess.AmodTypes.Userdefined, "ResourceClaimedPtr")

        ' Builds the Soverride subroutine text, headed by a usage note, for the IO source file.
        sTemp = "/*" & vbCrLf
        sTemp &= "Interfacing with a converted SIMUL8 Model" & vbCrLf
        sTemp &= vbTab & "S_xxx_Input - are AutoMod subroutines in which the load can be redirected before it " & vbCrLf
        sTemp &= vbTab & vbTab & "enters the process representing the SIMUL8 entity" & vbCrLf
        sTemp &= vbCrLf
        sTemp &= vbTab & "P_xxx_Input - are AutoMod processes in which the load can be forced into " & vbCrLf
        sTemp &= vbTab & vbTab & "the process representing the SIMUL8 entity" & vbCrLf
        sTemp &= vbCrLf
        sTemp &= vbTab & "S_xxx_Output - are AutoMod subroutines in which the load can be redirected after it leaves" & vbCrLf
        sTemp &= vbTab & vbTab & "the process representing the SIMUL8 entity" & vbCrLf
        sTemp &= vbCrLf
        sTemp &= vbTab & "IMPORTANT:" & vbCrLf
        sTemp &= vbTab & "- conveyor and Work Center entities may need their routings changed to passive" & vbCrLf
        sTemp &= vbTab & "- this can be done by commenting out the appropriate entity in the Soverride subroutine" & vbCrLf
        sTemp &= vbTab & "- the physical loads are contained in the queue Qentity(xxx)" & vbCrLf
        sTemp &= vbTab & "- for passive routings the physical load maybe waiting on order list OPentity(xxx)" & vbCrLf
        sTemp &= vbTab & "- the index values for the entities can be determined by the number in the process name " & vbCrLf
        sTemp &= vbTab & "- if pulling from an entity is required the load doing the pulling can wait on OLevent " & vbCrLf
        sTemp &= "*/" & vbCrLf
        sTemp &= "begin Soverride" & vbCrLf
        ' The body is only the commented-out route lines collected for work centers and conveyors,
        ' so Soverride does nothing until a line is uncommented.
        sTemp &= sRoutingsConveyor
        sTemp &= "end"
        ' AddBefore places the block ahead of whatever else the IO file holds. The subroutine is
        ' then declared so emitted "call Soverride" lines resolve.
        mobjSourceIO.AddBefore(sTemp)
        mAMODSysProc.Subroutines.Add("Soverride")

        ' The SIMUL8.arc subfolder is created, along with any missing parent folders, before
        ' anything is written into it.
        If Not System.IO.Directory.Exists(ArgPath & "\" & ArgName & "." & ArgExt & "\SIMUL8.arc\") Then
            System.IO.Directory.CreateDirectory(ArgPath & "\" & ArgName & "." & ArgExt & "\SIMUL8.arc\")
        End If
        ' Example: ArgPath "D:\out" with the default name and extension writes the SIMUL8 AMO,
        ' "model~" and "conv" to D:\out\model.arc\SIMUL8.arc\, and the top AMO and "main~" to
        ' D:\out\model.arc.
        mAMODAmoSIMUL8.WriteAmo(ArgPath & "\" & ArgName & "." & ArgExt & "\SIMUL8.arc\", True)
        mAMODAmo.WriteAmo(ArgPath & "\" & ArgName & "." & ArgExt, True)

        mAMODSysProcMain.WriteSystem("main~", ArgPath & "\" & ArgName & "." & ArgExt, True)
        mAMODSysProc.WriteSystem("model~", ArgPath & "\" & ArgName & "." & ArgExt & "\SIMUL8.arc\", True)
        mAMODSysConv.WriteSystem("conv", ArgPath & "\" & ArgName & "." & ArgExt & "\SIMUL8.arc\", True)

        ' Reached only when no runtime error occurred. The value can still be False if a check
        ' above cleared it.
        Return BuildAmodModel
L0:
        ' Reached only through On Error. Whatever was written before the error stays on disk.
        Return False
    End Function

End Class
