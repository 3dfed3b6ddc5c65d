Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Math

''' <summary>
''' Models one vehicle system as paths with control points, location lists, vehicle types and
''' system-wide settings, and WriteSystem turns that model into one text file. The nested collection
''' classes check for duplicate names as items are added and report problems through Err.Raise with
''' the numbers declared below. Paths is shared across instances, and the list classes search it
''' when a location or list is added by control point name. Paths and their control points must
''' therefore exist before those lists are filled by name.
''' </summary>
Public Class AMODSYSPathMover
    ''' <summary>
    ''' Error numbers passed to Err.Raise by this class and its nested classes.
    ''' </summary>
    Private Const mINVALID_NAME As Integer = 513
    ''' <summary>
    ''' Raised for a negative EnrouteLimit, a capacity below -1, a control point distance off its
    ''' path, or a list or load type name that fails ValidateName. It is also raised when no path
    ''' has a control point of the given name, and when a first list entry uses ListEntry.
    ''' </summary>
    Private Const mINVALID_VALUE As Integer = 514
    Private Const mINVALID_DUPLICATE As Integer = 515
    ''' <summary>
    ''' Raised by every Remove(index) when the index is out of range, and by
    ''' PathCollection.Remove(key) when removal fails for any reason.
    ''' </summary>
    Private Const mINVALID_INDEX As Integer = 516
    ''' <summary>
    ''' Raised by WriteSystem when the target directory does not exist.
    ''' </summary>
    Private Const mINVALID_PATH As Integer = 517
    ''' <summary>
    ''' Raised by WriteSystem when Overwrite is False and the .asy file is already there.
    ''' </summary>
    Private Const mINVALID_FILEALREADYEXISTS As Integer = 518

    ''' <summary>
    ''' This is the largest Int32 value and is the default EnrouteLimit for new control points.
    ''' mNEGINFINITY is its negation, which is one above Int32.MinValue.
    ''' </summary>
    Private Const mINFINITY As Integer = 2147483647
    Private Const mNEGINFINITY As Integer = -2147483647

    ''' <summary>
    ''' This field is shared, so every instance sees one set of paths. WriteSystem's path loops and
    ''' the control point name lookups in the list classes all read this collection.
    ''' </summary>
    Public Shared Paths As PathCollection
    ''' <summary>
    ''' These collections belong to each instance, unlike the shared Paths. WriteSystem reads
    ''' NamedLists, ParkLists and Vehicles from here.
    ''' </summary>
    Public ControlPoints As ControlPointCollection
    Public Vehicles As VehicleCollection
    Public NamedLists As NamedListCollection
    Public WorkLists As WorkListCollection
    Public ParkLists As ParkListCollection
    Public LoadSearchLists As LoadSearchListCollection
    Public VehicleActivationLists As VehicleActivationListCollection
    Public LoadActivationLists As LoadActivationListCollection

    ''' <summary>
    ''' Backing fields for the values WriteSystem writes into the UNITS and SYSDEF lines: the
    ''' enroute limit, the alternate timeout with its unit, and the system time and distance units.
    ''' </summary>
    Private miEnrouteLimit As Integer
    Private mdAlternateTimeOut As Double
    Private mudtAlternateTimeOutUnit As AmodTime
    Private mudtTimeUnit As AmodTime
    Private mudtDistanceUnit As AmodDistance

    ''' <summary>
    ''' Backing fields for the AGVSDEF line and the lines under it. They hold the default control
    ''' point capacity and release, the rotation angles written on AGVSTOL, and the four path speed
    ''' limits written as vel, crabvel, sprvel and crvvel.
    ''' </summary>
    Private miControlPointCapacity As Integer
    Private miControlPointRelease As Integer
    Private mudtAmodControlPointReleaseOption As AmodControlPointReleaseOption
    Private mdMinRotationAngle As Double
    Private mdMaxRotationAngle As Double
    Private mudtNormalPathSpeedLimit As Velocity
    Private mudtCurvePathSpeedLimit As Velocity
    Private mudtSpurPathSpeedLimit As Velocity
    Private mudtCrabPathSpeedLimit As Velocity

    ''' <summary>
    ''' Enum settings that WriteSystem turns into AGVSDEF keywords by indexing string arrays with
    ''' their integer values. The Boolean instead decides whether " ignore " is written.
    ''' </summary>
    Private mudtAlternateType As AmodAlternateType
    Private mbAccumulateBetweenControlPts As Boolean
    Private udtAmodClaimBlockClaimBlock As AmodClaimBlock
    Private mudtAccumulateBetweenControlPts As AmodCanNotClaimNextPoint_Block
    Private udtAmodReleaseBlockReleaseBlock As AmodReleaseBlock

    ''' <summary>
    ''' Chooses the report keyword at the end of the SYSDEF line.
    ''' </summary>
    Private mudtReport As AmodReport

#Region "Property Get Externals"
    Public Property Report() As AmodReport
        Get
            Report = mudtReport
        End Get
        Set(ByVal Value As AmodReport)
            mudtReport = Value
        End Set
    End Property
    ''' <summary>
    ''' Written second on the UNITS line, after DistanceUnit; for example, Feet and Seconds give
    ''' "UNITS Feet Seconds".
    ''' </summary>
    Public Property TimeUnit() As AmodTime
        Get
            TimeUnit = mudtTimeUnit
        End Get
        Set(ByVal vdtTimeUnit As AmodTime)
            mudtTimeUnit = vdtTimeUnit
        End Set
    End Property
    Public Property DistanceUnit() As AmodDistance
        Get
            DistanceUnit = mudtDistanceUnit
        End Get
        Set(ByVal vdtDistanceUnit As AmodDistance)
            mudtDistanceUnit = vdtDistanceUnit
        End Set
    End Property
    ''' <summary>
    ''' This is shared as well. Path.FullName reads it, so setting SystemName on any instance
    ''' changes every path's FullName.
    ''' </summary>
    Private Shared msSystemName As String
#End Region

    ''' <summary>
    ''' The getter and setter use the shared msSystemName, so a name set on one instance also
    ''' becomes WriteSystem's default file name on every other instance.
    ''' </summary>
    Public Property SystemName() As String
        Get
            SystemName = msSystemName
        End Get
        Set(ByVal Value As String)
            ' The name must pass ValidateName. Otherwise mINVALID_NAME is raised and the old name
            ' stays.
            If ValidateName(Value) Then
                msSystemName = Value
            Else
                Err.Raise(mINVALID_NAME, Me)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Written after "limit" in the SYSDEF line. Zero is accepted.
    ''' </summary>
    Public Property EnrouteLimit() As Integer
        Get
            EnrouteLimit = miEnrouteLimit
        End Get
        Set(ByVal Value As Integer)
            ' A negative value raises mINVALID_VALUE here. The other numeric setters below instead
            ' ignore a negative value and keep the previous one.
            If Value >= 0 Then
                miEnrouteLimit = Value
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Set
    End Property
    Public Property AlternateTimeOutUnit() As AmodTime
        Get
            AlternateTimeOutUnit = mudtAlternateTimeOutUnit
        End Get
        Set(ByVal vAlternateTimeOutUnit As AmodTime)
            mudtAlternateTimeOutUnit = vAlternateTimeOutUnit
        End Set
    End Property
    ''' <summary>
    ''' Written after "timeout" in the SYSDEF line and followed by AlternateTimeOutUnit; for
    ''' example, 30 with Seconds gives "timeout 30 Seconds".
    ''' </summary>
    Public Property AlternateTimeOut() As Double
        Get
            AlternateTimeOut = mdAlternateTimeOut
        End Get
        Set(ByVal vdAlternateTimeOut As Double)
            ' A negative timeout is ignored and the previous value stays.
            If vdAlternateTimeOut >= 0.0 Then mdAlternateTimeOut = vdAlternateTimeOut
        End Set
    End Property
    ''' <summary>
    ''' System-wide capacity written after "cpcap" in the AGVSDEF line. Each control point writes
    ''' its own " cap " clause only when its Capacity is not -1.
    ''' </summary>
    Public Property ControlPointCapacity() As Integer
        Get
            ControlPointCapacity = miControlPointCapacity
        End Get
        Set(ByVal vControlPointCapacity As Integer)
            If vControlPointCapacity >= 0 Then miControlPointCapacity = vControlPointCapacity
        End Set
    End Property
    ''' <summary>
    ''' The amount is written after "cprel" only when ControlPointReleaseUnit is a distance or time
    ''' unit. With AtEnd, TrailingEdge or Default it is kept but not written.
    ''' </summary>
    Public Property ControlPointRelease() As Integer
        Get
            ControlPointRelease = miControlPointRelease
        End Get
        Set(ByVal vControlPointRelease As Integer)
            If vControlPointRelease >= 0 Then miControlPointRelease = vControlPointRelease
        End Set
    End Property
    ''' <summary>
    ''' Decides what follows "cprel" in AGVSDEF. A distance unit gives "distance" plus the amount,
    ''' and a time unit gives "time" plus the amount. AtEnd and TrailingEdge give a keyword only,
    ''' and Default gives nothing.
    ''' </summary>
    Public Property ControlPointReleaseUnit() As AmodControlPointReleaseOption
        Get
            ControlPointReleaseUnit = mudtAmodControlPointReleaseOption
        End Get
        Set(ByVal vAmodControlPointReleaseOption As AmodControlPointReleaseOption)
            mudtAmodControlPointReleaseOption = vAmodControlPointReleaseOption
        End Set
    End Property
    ''' <summary>
    ''' Written after "minang" in the AGVSTOL line, with MaxRotationAngle following after "maxang".
    ''' </summary>
    Public Property MinRotationAngle() As Double
        Get
            MinRotationAngle = mdMinRotationAngle
        End Get
        Set(ByVal vdMinRotationAngle As Double)
            If vdMinRotationAngle >= 0.0 Then mdMinRotationAngle = vdMinRotationAngle
        End Set
    End Property
    Public Property MaxRotationAngle() As Double
        Get
            MaxRotationAngle = mdMaxRotationAngle
        End Get
        Set(ByVal vdMaxRotationAngle As Double)
            If vdMaxRotationAngle >= 0.0 Then mdMaxRotationAngle = vdMaxRotationAngle
        End Set
    End Property
    ''' <summary>
    ''' Written as the tab-indented vel line under AGVSDEF, with a literal 0 before the amount; for
    ''' example, Velocity(5, Feet, Seconds) gives "vel 0 5 Feet Seconds". The units come from the
    ''' Velocity itself, not from the system UNITS.
    ''' </summary>
    Public Property NormalPathSpeedLimit() As Velocity
        Get
            NormalPathSpeedLimit = mudtNormalPathSpeedLimit
        End Get
        Set(ByVal vudtNormalPathSpeedLimit As Velocity)
            ' Only the amount is checked. The distance and time units are stored as given, and a
            ' negative amount is ignored.
            If vudtNormalPathSpeedLimit.Value >= 0.0 Then mudtNormalPathSpeedLimit = vudtNormalPathSpeedLimit
        End Set
    End Property
    ''' <summary>
    ''' Written as the crvvel line, in the same form as NormalPathSpeedLimit.
    ''' </summary>
    Public Property CurvePathSpeedLimit() As Velocity
        Get
            CurvePathSpeedLimit = mudtCurvePathSpeedLimit
        End Get
        Set(ByVal vudtCurvePathSpeedLimit As Velocity)
            If vudtCurvePathSpeedLimit.Value >= 0.0 Then mudtCurvePathSpeedLimit = vudtCurvePathSpeedLimit
        End Set
    End Property
    ''' <summary>
    ''' Written as the sprvel line, in the same form as NormalPathSpeedLimit.
    ''' </summary>
    Public Property SpurPathSpeedLimit() As Velocity
        Get
            SpurPathSpeedLimit = mudtSpurPathSpeedLimit
        End Get
        Set(ByVal vudtSpurPathSpeedLimit As Velocity)
            If vudtSpurPathSpeedLimit.Value >= 0.0 Then mudtSpurPathSpeedLimit = vudtSpurPathSpeedLimit
        End Set
    End Property
    ''' <summary>
    ''' Written as the crabvel line, in the same form as NormalPathSpeedLimit.
    ''' </summary>
    Public Property CrabPathSpeedLimit() As Velocity
        Get
            CrabPathSpeedLimit = mudtCrabPathSpeedLimit
        End Get
        Set(ByVal vudtCrabPathSpeedLimit As Velocity)
            If vudtCrabPathSpeedLimit.Value >= 0.0 Then mudtCrabPathSpeedLimit = vudtCrabPathSpeedLimit
        End Set
    End Property
    ''' <summary>
    ''' The integer value indexes msAmodAlternateType for the keyword after ALTERNATE, so None,
    ''' Branch and Round_Robin read entries 0, 1 and 2.
    ''' </summary>
    Public Property AlternateType() As AmodAlternateType
        Get
            AlternateType = mudtAlternateType
        End Get
        Set(ByVal vudtAlternateType As AmodAlternateType)
            mudtAlternateType = vudtAlternateType
        End Set
    End Property
    ''' <summary>
    ''' Only False changes the output. It inserts " ignore " into the AGVSDEF line between the
    ''' alternate keyword and the claim block keyword.
    ''' </summary>
    Public Property AccumulateBetweenControlPts() As Boolean
        Get
            AccumulateBetweenControlPts = mbAccumulateBetweenControlPts
        End Get
        Set(ByVal vbAccumulateBetweenControlPts As Boolean)
            mbAccumulateBetweenControlPts = vbAccumulateBetweenControlPts
        End Set
    End Property
    ''' <summary>
    ''' The integer value indexes msAmodClaimBlock for the first of the three block keywords at the
    ''' end of AGVSDEF.
    ''' </summary>
    Public Property ClaimBlock() As AmodClaimBlock
        Get
            ClaimBlock = udtAmodClaimBlockClaimBlock
        End Get
        Set(ByVal vudtAmodClaimBlockClaimBlock As AmodClaimBlock)
            udtAmodClaimBlockClaimBlock = vudtAmodClaimBlockClaimBlock
        End Set
    End Property
    ''' <summary>
    ''' The integer value indexes msAmodReleaseBlock for the second of the three block keywords in
    ''' AGVSDEF.
    ''' </summary>
    Public Property ReleaseBlock() As AmodReleaseBlock
        Get
            ReleaseBlock = udtAmodReleaseBlockReleaseBlock
        End Get
        Set(ByVal vudtAmodReleaseBlockReleaseBlock As AmodReleaseBlock)
            udtAmodReleaseBlockReleaseBlock = vudtAmodReleaseBlockReleaseBlock
        End Set
    End Property
    ''' <summary>
    ''' Stored in mudtAccumulateBetweenControlPts, which is separate from
    ''' mbAccumulateBetweenControlPts behind AccumulateBetweenControlPts. Its integer value indexes
    ''' msAmodCanNotClaimNextPoint_Block for the last keyword of AGVSDEF.
    ''' </summary>
    Public Property CanNotClaimNextPoint_Block() As AmodCanNotClaimNextPoint_Block
        Get
            CanNotClaimNextPoint_Block = mudtAccumulateBetweenControlPts
        End Get
        Set(ByVal vudtAccumulateBetweenControlPts As AmodCanNotClaimNextPoint_Block)
            mudtAccumulateBetweenControlPts = vudtAccumulateBetweenControlPts
        End Set
    End Property
    ''' <summary>
    ''' Backed by mudtRuntimeWarningMsgs, which is declared near the end of the class beside the
    ''' error fields.
    ''' </summary>
    Public Property AmodRuntimeWarningMessages() As AmodRuntimeWarningMsgs
        Get
            AmodRuntimeWarningMessages = mudtRuntimeWarningMsgs
        End Get
        Set(ByVal vudtRuntimeWarningMsgs As AmodRuntimeWarningMsgs)
            mudtRuntimeWarningMsgs = vudtRuntimeWarningMsgs
        End Set
    End Property
#Region "Functions"
#Region "writesystem()"
    ''' <summary>
    ''' Builds the whole .asy text in memory and writes it in one step. The order is system header,
    ''' paths, control points, named lists, park lists, then vehicles.
    ''' </summary>
    Public Sub WriteSystem(Optional ByVal SystemName As String = Nothing, Optional ByVal Path As String = Nothing, Optional ByVal Overwrite As Boolean = True)
        ' Stays Nothing until the StreamWriter is created, which is what the Catch block tests
        ' before closing.
        Dim asy As StreamWriter
        Dim asystem As New StringBuilder
        ' These scratch strings change meaning from section to section. They hold release text in
        ' the header, geometry and direction for paths, clauses for control points, and list text
        ' and item names for lists. sPieces holds a vehicle's start list name.
        Dim sFilename, sUnits, sTravel, sPieces, sControlPointRelease As String
        Dim cpoint As ControlPoint
        Dim namedlist As NamedList
        Dim parklist As ParkList
        Dim location As Location
        Dim gpath As Path
        Dim vehicle As Vehicle
        Dim vehiclespec As VehicleSpecification
        ' These start empty because the release section tests sUnits = "" to tell a release with
        ' an amount from one without.
        sUnits = ""
        sTravel = ""
        sControlPointRelease = ""
        ' Directory.Exists returns False for Nothing, so Path must be given even though it is
        ' declared Optional.
        If Not Directory.Exists(Path) Then
            Err.Raise(mINVALID_PATH, Me)
        End If

        ' Without a SystemName argument, the shared system name is used. The file is
        ' Path\SystemName.asy; for example, Path Models and name Sys1 give Models\Sys1.asy.
        If SystemName Is Nothing Then SystemName = msSystemName
        sFilename = Path & "\" & SystemName & ".asy"
        ' When Overwrite is False, an existing file raises before any text is built. With the
        ' default True, an existing file is replaced.
        If Not Overwrite And File.Exists(sFilename) Then
            Err.Raise(mINVALID_FILEALREADYEXISTS, Me)
        End If


        ' Numbers are joined with & and so are formatted in the current culture. A decimal
        ' separator other than a period can therefore appear in the file.
        asystem.Append("SYSTYPE AGVS" & vbCrLf)
        ' Each unit goes through the ConvertUnit2String overload that matches its enum type, so
        ' both units are spelled out in full.
        asystem.Append("UNITS " & ConvertUnit2String(DistanceUnit) & " " & ConvertUnit2String(TimeUnit) & vbCrLf)
        ' msReport is indexed by the integer value of Report, so the array order has to follow
        ' AmodReport.
        asystem.Append("SYSDEF limit " & EnrouteLimit & " timeout " & AlternateTimeOut & " " & ConvertUnit2String(AlternateTimeOutUnit) & " confname Config1 report " & msReport(CInt(Report)) & vbCrLf)
        ' The FLAGS block is fixed text that no setting changes, and its two continuation lines
        ' start with a tab.
        asystem.Append("FLAGS System NoColor" & vbCrLf)
        asystem.Append(vbTab & "Text Red Paths GTemplate Purple PathNames Red Direction Purple ControlPoints Blue ControlPointNames Red" & vbCrLf)
        asystem.Append(vbTab & "Transfers Brown Vehicles NoColor" & vbCrLf)
        ' Sorts the system release unit into distance or time. AtEnd, TrailingEdge and Default
        ' match neither case and leave sUnits empty for the test below.
        Select Case ControlPointReleaseUnit
            Case AmodControlPointReleaseOption.Inches, AmodControlPointReleaseOption.Feet, AmodControlPointReleaseOption.Miles, AmodControlPointReleaseOption.Millimeters, AmodControlPointReleaseOption.Centimeters, AmodControlPointReleaseOption.Meters, AmodControlPointReleaseOption.Kilometers
                sUnits = " distance "
            ' Seconds To Days relies on those four members holding the contiguous values 2 to 5.
            ' Reordering AmodControlPointReleaseOption would change what this range catches.
            Case AmodControlPointReleaseOption.Seconds To AmodControlPointReleaseOption.Days
                sUnits = " time "
        End Select

        ' AtEnd and TrailingEdge carry no amount, so only their keyword follows cprel. Default
        ' matches none of the cases and leaves nothing after cprel.
        If sUnits = "" Then
            Select Case ControlPointReleaseUnit
                Case AmodControlPointReleaseOption.AtEnd
                    sControlPointRelease = " AtEnd"
                Case AmodControlPointReleaseOption.TrailingEdge
                    sControlPointRelease = " TRAILING"
            End Select
        Else
            ' For a distance or time release, the amount comes before its unit. For example, 5
            ' with Feet gives "cprel distance 5 Feet ".
            sTravel = ControlPointRelease & " "
            sControlPointRelease = ConvertUnit2String(ControlPointReleaseUnit) & " "
        End If

        ' The string arrays are indexed by each enum's integer value. " ignore " is written only
        ' when accumulation between control points is off.
        asystem.Append("AGVSDEF secname path1 name park1 UserId 2 cpcap " & ControlPointCapacity & " cprel" & sUnits & sTravel & sControlPointRelease & " ALTERNATE " & msAmodAlternateType(CInt(AlternateType)) & IIf(AccumulateBetweenControlPts = False, " ignore ", "") & " " & msAmodClaimBlock(CInt(ClaimBlock)) & " " & msAmodReleaseBlock(CInt(ReleaseBlock)) & " " & msAmodCanNotClaimNextPoint_Block(CInt(CanNotClaimNextPoint_Block)) & vbCrLf)
        ' The four speed limit lines come out in a fixed order: vel, crabvel, sprvel, then crvvel.
        ' Each line carries its own distance and time units.
        asystem.Append(vbTab & "vel 0 " & NormalPathSpeedLimit.Value & " " & ConvertUnit2String(NormalPathSpeedLimit.Distance) & " " & ConvertUnit2String(NormalPathSpeedLimit.Time) & vbCrLf)
        asystem.Append(vbTab & "crabvel 0 " & CrabPathSpeedLimit.Value & " " & ConvertUnit2String(CrabPathSpeedLimit.Distance) & " " & ConvertUnit2String(CrabPathSpeedLimit.Time) & vbCrLf)
        asystem.Append(vbTab & "sprvel 0 " & SpurPathSpeedLimit.Value & " " & ConvertUnit2String(SpurPathSpeedLimit.Distance) & " " & ConvertUnit2String(SpurPathSpeedLimit.Time) & vbCrLf)
        asystem.Append(vbTab & "crvvel 0 " & CurvePathSpeedLimit.Value & " " & ConvertUnit2String(CurvePathSpeedLimit.Distance) & " " & ConvertUnit2String(CurvePathSpeedLimit.Time) & vbCrLf)
        asystem.Append(vbTab & "AGVSTOL minang " & MinRotationAngle & "0 maxang " & MaxRotationAngle & "0" & vbCrLf)

        ' Paths are written in a first pass and control points in a second. This puts every GPATH
        ' line before the CPOINT lines that name its path.
        For Each gpath In Paths
            ' sUnits and sTravel are reused across all the loops in this method, so each iteration
            ' clears them first.
            sUnits = Nothing
            sTravel = Nothing
            Select Case gpath.GuidePathType
                ' OneDirectional adds no direction keyword after the path name.
                Case AmodPathType.OneDirectional
                    sTravel = ""
                Case AmodPathType.Spur
                    sTravel = " spur"
                Case AmodPathType.TwoDirectional
                    sTravel = " two"
            End Select
            ' A line is written by its two end points. An arc is written by its centre, start
            ' point and sweep angle, so its end point and radius never appear in the file.
            If gpath.Type = AmodPath.Line Then
                ' Example: a line from (0,0,0) to (10,0,0) with the default up vector gives "begx
                ' 0 begy 0 begz 0 endx 10 endy 0 endz 0 upx 0 upy 0 upz 1".
                sUnits = sUnits & "begx " & gpath.Beg.X & " begy " & gpath.Beg.Y & " begz " & gpath.Beg.Z & " endx " & gpath.End.X & " endy " & gpath.End.Y & " endz " & gpath.End.Z & " upx " & gpath.Up.X & " upy " & gpath.Up.Y & " upz " & gpath.Up.Z
            Else
                ' Example: an arc with centre (0,0,0), start (10,0,0), the default up vector and
                ' angle 90 gives "cenx 0 ceny 0 cenz 0 begx 10 begy 0 begz 0 upx 0 upy 0 upz 1
                ' angle 90".
                sUnits = sUnits & "cenx " & gpath.Cen.X & " ceny " & gpath.Cen.Y & " cenz " & gpath.Cen.Z & " begx " & gpath.Beg.X & " begy " & gpath.Beg.Y & " begz " & gpath.Beg.Z & " upx " & gpath.Up.X & " upy " & gpath.Up.Y & " upz " & gpath.Up.Z & " angle " & gpath.Angle
            End If
            ' Example: a two-directional path P1 gives "GPATH name P1 two piece " followed by its
            ' geometry text.
            asystem.Append("GPATH name " & gpath.Name & sTravel & " piece " & sUnits & vbCrLf)
        Next

        ' Control points come out path by path in Paths order and, within a path, in the order
        ' they were added.
        For Each gpath In Paths
            For Each cpoint In gpath.ControlPointsCollection
                sUnits = Nothing
                With cpoint
                    ' A capacity of -1 means the point has none of its own, and the cap clause is
                    ' left out.
                    If .Capacity <> -1 Then sUnits = " cap " & .Capacity
                    ' The release clause follows the cap clause. ControlPointReleaseValue is
                    ' written only for distance and time units; for AtEnd and TrailingEdge it is
                    ' left out even when set.
                    Select Case .ControlPointReleaseOption
                        Case AmodControlPointReleaseOption.AtEnd
                            sUnits = sUnits & " release AtEnd"
                        Case AmodControlPointReleaseOption.TrailingEdge
                            sUnits = sUnits & " release TRAILING"
                        Case AmodControlPointReleaseOption.Inches, AmodControlPointReleaseOption.Feet, AmodControlPointReleaseOption.Miles, AmodControlPointReleaseOption.Millimeters, AmodControlPointReleaseOption.Centimeters, AmodControlPointReleaseOption.Meters, AmodControlPointReleaseOption.Kilometers
                            ' For example, 2 with Feet gives " release distance 2 Feet".
                            sUnits = sUnits & " release distance " & .ControlPointReleaseValue & " " & ConvertUnit2String(.ControlPointReleaseOption)
                        ' As in the system header, this range depends on Seconds to Days being 2
                        ' to 5.
                        Case AmodControlPointReleaseOption.Seconds To AmodControlPointReleaseOption.Days
                            sUnits = sUnits & " release time " & .ControlPointReleaseValue & " " & ConvertUnit2String(.ControlPointReleaseOption)
                    End Select
                    ' Example: point CP1 with capacity 1 and AtEnd, 5 along path P1, gives "CPOINT
                    ' name CP1 cap 1 release AtEnd at P1 5". .Path.Name is read for every point,
                    ' so each point must have its Path set.
                    asystem.Append("CPOINT name " & .Name & sUnits & " at " & .Path.Name & " " & .Distance & vbCrLf)
                End With
            Next
        Next

        For Each namedlist In NamedLists
            ' The NAMELST name line is written first, and sUnits keeps that text as the start of
            ' the item line. Example: list L1 holding CP1 and CP2 gives "NAMELST name L1" and then
            ' "NAMELST name L1 item CP1 item CP2".
            sUnits = "NAMELST name " & namedlist.Name
            asystem.Append(sUnits & vbCrLf)
            ' A named list with no locations writes only its NAMELST name line.
            If namedlist.LocationsCollection.Count <> 0 Then
                For Each location In namedlist.LocationsCollection
                    ' Only the control point's name is written. The selection method and
                    ' restrictions stored on named list locations do not appear in NAMELST lines.
                    sUnits = sUnits & " item " & location.ControlPoint.Name
                Next
                asystem.Append(sUnits & vbCrLf)
            End If
        Next

        For Each parklist In ParkLists
            ' Unlike named lists, a park list puts its name and every item on this one PARKLST
            ' line.
            sUnits = "PARKLST name " & parklist.Name
            If parklist.LocationsCollection.Count <> 0 Then
                For Each location In parklist.LocationsCollection
                    ' A location resolves to its control point's name first, then to its named
                    ' list's name, and otherwise to All. The All field itself is not read.
                    If Not location.ControlPoint Is Nothing AndAlso location.ControlPoint.Name <> "" Then
                        sTravel = location.ControlPoint.Name
                    ElseIf Not location.NamedList Is Nothing Then
                        sTravel = location.NamedList.Name
                    Else
                        sTravel = "All"
                    End If
                    ' ListEntry writes only the item. Any other method writes its keyword, then
                    ' the restrictions. For example, CloserThan 10 Feet and OlderThan 0 Seconds
                    ' give "disrest 10 Feet agerest 0 Seconds item CP1".
                    If location.SelectionMethod = AmodListSelect.ListEntry Then
                        ' sTravel carries the item name resolved in the block above.
                        sUnits = sUnits & " item " & sTravel
                    Else
                        sUnits = sUnits & " " & msAmodListSelect(CInt(location.SelectionMethod)) & " disrest " & location.CloserThan & " " & ConvertUnit2String(location.CloserThanUnit) & " agerest " & location.OlderThan & " " & ConvertUnit2String(location.OlderThanUnit) & " item " & sTravel
                    End If
                Next
            End If
            ' A park list with no locations still writes its PARKLST name line.
            asystem.Append(sUnits & vbCrLf)
        Next
        For Each vehicle In Vehicles
            ' A vehicle with no start list, or whose start list has no name, is written with start
            ' Random.
            If Not vehicle.StartList Is Nothing AndAlso vehicle.StartList.Name IsNot Nothing Then
                sPieces = vehicle.StartList.Name
            Else
                sPieces = "Random"
            End If
            With vehicle
                ' Example: a vehicle from VehicleCollection.Add("Cart") with its defaults gives
                ' "AGVSVEH type Cart cap 1 pickup 0 Seconds setdown 0 Seconds numveh 1 start
                ' Random".
                asystem.Append("AGVSVEH type " & .Type & " cap " & .Capacity & " pickup " & .LoadPickUpTime & " " & ConvertUnit2String(.LoadPickUpTimeUnit) & " setdown " & .LoadSetDownTime & " " & ConvertUnit2String(.LoadSetDownTimeUnit) & " numveh " & .Number & " start " & sPieces & vbCrLf)

                ' Display is appended verbatim. It holds the text that LoadCellFile read from the
                ' cell file.
                If Not .Display Is Nothing Then asystem.Append(.Display & vbCrLf)
                ' Specifications are written in collection order. The Default and Empty entries
                ' that the Vehicle constructor adds therefore come first unless they were removed.
                For Each vehiclespec In vehicle.VehicleSpecificationsCollection
                    ' Each load type writes one block. The vbCrLf at the end of the block plus the
                    ' one added on append leave a blank line between blocks.
                    sUnits = vbTab & vbTab & vbTab & "load " & vehiclespec.LoadType & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " accel " & vehiclespec.Acceleration.XAccelerationDefault & " " & vehiclespec.Acceleration.PlusAcceleration.Value & " " & ConvertUnit2String(vehiclespec.Acceleration.PlusAcceleration.Distance) & " " & ConvertUnit2String(vehiclespec.Acceleration.PlusAcceleration.Time1) & " " & ConvertUnit2String(vehiclespec.Acceleration.PlusAcceleration.Time2) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " decel " & vehiclespec.Deceleration.XAccelerationDefault & " " & vehiclespec.Deceleration.PlusAcceleration.Value & " " & ConvertUnit2String(vehiclespec.Deceleration.PlusAcceleration.Distance) & " " & ConvertUnit2String(vehiclespec.Deceleration.PlusAcceleration.Time1) & " " & ConvertUnit2String(vehiclespec.Deceleration.PlusAcceleration.Time2) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " vel " & vehiclespec.ForwardVelocity.XVelocityDefault & " " & vehiclespec.ForwardVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.ForwardVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.ForwardVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " crvvel " & vehiclespec.ForwardCurveVelocity.XVelocityDefault & " " & vehiclespec.ForwardCurveVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.ForwardCurveVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.ForwardCurveVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " sprvel " & vehiclespec.ForwardSpurVelocity.XVelocityDefault & " " & vehiclespec.ForwardSpurVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.ForwardSpurVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.ForwardSpurVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " rvel " & vehiclespec.ReverseVelocity.XVelocityDefault & " " & vehiclespec.ReverseVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.ReverseVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.ReverseVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " rcrvvel " & vehiclespec.ReverseCurveVelocity.XVelocityDefault & " " & vehiclespec.ReverseCurveVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.ReverseCurveVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.ReverseCurveVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " rsprvel " & vehiclespec.ReverseSpurVelocity.XVelocityDefault & " " & vehiclespec.ReverseSpurVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.ReverseSpurVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.ReverseSpurVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " crabvel " & vehiclespec.CrabVelocity.XVelocityDefault & " " & vehiclespec.CrabVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.CrabVelocity.PlusVelocity.Distance) & " " & ConvertUnit2String(vehiclespec.CrabVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " rotate " & vehiclespec.RotationVelocity.XVelocityDefault & " " & vehiclespec.RotationVelocity.PlusVelocity.Value & " " & ConvertUnit2String(vehiclespec.RotationVelocity.PlusVelocity.Time) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " brakedist " & vehiclespec.BrakeDistance.XLength & " " & vehiclespec.BrakeDistance.PlusDistance & " " & ConvertUnit2String(vehiclespec.BrakeDistance.PlusDistanceUnit) & vbCrLf & _
                    vbTab & vbTab & vbTab & vbTab & " stopdist " & vehiclespec.StopDistance.XLength & " " & vehiclespec.StopDistance.PlusDistance & " " & ConvertUnit2String(vehiclespec.StopDistance.PlusDistanceUnit) & vbCrLf

                    asystem.Append(sUnits & vbCrLf)
                Next
            End With
        Next
        ' The file is opened only after the whole text is built, so an error raised while building
        ' leaves any existing file as it was. Opening with append False replaces an existing file.
        Try
            asy = New StreamWriter(sFilename, False)
            asy.Write(asystem)
            asy.Close()
        Catch
            ' Any error while opening or writing closes the file and is passed on to the caller.
            If asy IsNot Nothing Then asy.Close()
            Throw
        End Try

    End Sub
#End Region
#Region "ConvertUnit2String()"
    ''' <summary>
    ''' AtEnd, TrailingEdge, Default and any value outside the listed units map to an empty string.
    ''' </summary>
    Public Shared Function ConvertUnit2String(ByVal type As AmodControlPointReleaseOption) As String
        ' Gives the same spellings as the AmodDistance and AmodTime overloads, so a release unit
        ' and a velocity unit with the same meaning print identically.
        Select Case type
            Case AmodControlPointReleaseOption.Centimeters
                ConvertUnit2String = "Centimeters"
            Case AmodControlPointReleaseOption.Feet
                ConvertUnit2String = "Feet"
            Case AmodControlPointReleaseOption.Inches
                ConvertUnit2String = "Inches"
            Case AmodControlPointReleaseOption.Kilometers
                ConvertUnit2String = "Kilometers"
            Case AmodControlPointReleaseOption.Meters
                ConvertUnit2String = "Meters"
            Case AmodControlPointReleaseOption.Miles
                ConvertUnit2String = "Miles"
            Case AmodControlPointReleaseOption.Millimeters
                ConvertUnit2String = "Millimeters"
            Case AmodControlPointReleaseOption.Days
                ConvertUnit2String = "Days"
            Case AmodControlPointReleaseOption.Hours
                ConvertUnit2String = "Hours"
            Case AmodControlPointReleaseOption.Minutes
                ConvertUnit2String = "Minutes"
            Case AmodControlPointReleaseOption.Seconds
                ConvertUnit2String = "Seconds"
            Case Else
                ConvertUnit2String = ""
        End Select
    End Function
    ''' <summary>
    ''' A value outside the enum falls through every case and returns Nothing. The AmodTime overload
    ''' below behaves the same way.
    ''' </summary>
    Public Shared Function ConvertUnit2String(ByVal distance As AmodDistance) As String
        Select Case distance
            Case AmodDistance.Centimeters
                ConvertUnit2String = "Centimeters"
            Case AmodDistance.Feet
                ConvertUnit2String = "Feet"
            Case AmodDistance.Inches
                ConvertUnit2String = "Inches"
            Case AmodDistance.Kilometers
                ConvertUnit2String = "Kilometers"
            Case AmodDistance.Meters
                ConvertUnit2String = "Meters"
            Case AmodDistance.Miles
                ConvertUnit2String = "Miles"
            Case AmodDistance.Millimeters
                ConvertUnit2String = "Millimeters"
        End Select
    End Function
    ''' <summary>
    ''' Spells time units out in full, while ConvertString2Unit matches only SEC, MIN, HR and DAY.
    ''' "Seconds" produced here therefore gives Nothing there.
    ''' </summary>
    Public Shared Function ConvertUnit2String(ByVal time As AmodTime) As String
        Select Case time
            Case AmodTime.Days
                ConvertUnit2String = "Days"
            Case AmodTime.Hours
                ConvertUnit2String = "Hours"
            Case AmodTime.Minutes
                ConvertUnit2String = "Minutes"
            Case AmodTime.Seconds
                ConvertUnit2String = "Seconds"

        End Select
    End Function
#End Region
#Region "ConvertString2Unit()"
    ''' <summary>
    ''' Matching ignores case. Distance units are spelled out and time units are abbreviated.
    ''' Unrecognised text returns Nothing, so callers must check the result before casting the
    ''' Object to AmodDistance or AmodTime.
    ''' </summary>
    Public Shared Function ConvertString2Unit(ByVal unit As String) As Object
        Dim distance As New AmodDistance
        Dim time As New AmodTime
        ' Both enums start at 0, so the integer inside the returned Object cannot tell
        ' AmodDistance.Inches from AmodTime.Seconds. Check its type with TypeOf before casting.
        Select Case UCase(unit)
            Case "CENTIMETERS"
                ConvertString2Unit = AmodDistance.Centimeters
            Case "FEET"
                ConvertString2Unit = AmodDistance.Feet
            Case "INCHES"
                ConvertString2Unit = AmodDistance.Inches
            Case "KILOMETERS"
                ConvertString2Unit = AmodDistance.Kilometers
            Case "METERS"
                ConvertString2Unit = AmodDistance.Meters
            Case "MILES"
                ConvertString2Unit = AmodDistance.Miles
            Case "MILLIMETERS"
                ConvertString2Unit = AmodDistance.Millimeters
            Case "DAY"
                ConvertString2Unit = AmodTime.Days
            Case "HR"
                ConvertString2Unit = AmodTime.Hours
            Case "MIN"
                ConvertString2Unit = AmodTime.Minutes
            Case "SEC"
                ConvertString2Unit = AmodTime.Seconds
        End Select

    End Function
#End Region
    ''' <summary>
    ''' A valid name starts with a letter, has at most 24 characters and continues with letters,
    ''' digits or underscores only. "Path_1" passes, while "1Path" and "Path-1" fail. Nothing
    ''' returns False.
    ''' </summary>
    Public Shared Function ValidateName(ByVal vsName As String) As Boolean
        Dim liLen As Integer
        Dim i As Integer
        Dim lcTest As Char

        ' Visual Basic string comparison treats Nothing and an empty string as equal. Both skip
        ' every check and return the function's default of False, and an empty string never
        ' reaches Substring(0, 1).
        If vsName <> Nothing Then
            ValidateName = True
            lcTest = CChar(vsName.Substring(0, 1))
            ' Char.IsLetter accepts any Unicode letter, not only ASCII, so a first character such
            ' as "Ä" passes.
            If Char.IsLetter(lcTest) = False Then
                ValidateName = False
            Else
                liLen = vsName.Length
                ' For example, a 25-character name fails even when every character is valid.
                If liLen > 24 Then
                    ValidateName = False
                Else
                    ' The loop does not stop at the first bad character, but once the result is
                    ' False it stays False.
                    For i = 1 To liLen - 1
                        lcTest = CChar(vsName.Substring(i, 1))
                        ' And evaluates both tests. A character fails only when it is neither a
                        ' letter or digit nor an underscore, such as the hyphen in "Path-1".
                        If Char.IsLetterOrDigit(lcTest) = False And lcTest.Equals("_"c) = False Then
                            ValidateName = False
                        End If
                    Next
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' An unknown identifier gives a Nothing stream, and the StreamReader constructor then throws.
    ''' </summary>
    Private Function GetResourceFile(ByVal strIdentifier As String) As String
        ' Reads the named manifest resource of the executing assembly to the end as text, using
        ' StreamReader's default UTF-8 decoding with byte order mark detection.
        Dim sr As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(strIdentifier))
        GetResourceFile = sr.ReadToEnd()
        sr.Close()
        sr = Nothing
    End Function
    ''' <summary>
    ''' Every error is swallowed, so a missing or unreadable file returns Nothing instead of
    ''' raising.
    ''' </summary>
    Public Shared Function ReadExternalFile(ByVal file As String) As String
        ' If the constructor throws, execution resumes at ReadToEnd and Close on a reader that is
        ' Nothing. Both of those fail and are skipped too, so the function returns Nothing.
        On Error Resume Next
        Dim sr As New StreamReader(file)
        ReadExternalFile = sr.ReadToEnd()
        sr.Close()
    End Function
#End Region


#Region "Structures"
    ''' <summary>
    ''' An amount with a distance unit; the constructor parameter named Distance fills the Unit
    ''' field.
    ''' </summary>
    Public Structure Distance
        Public Value As Double
        Public Unit As AmodDistance
        Public Sub New(ByVal Value As Double, ByVal Distance As AmodDistance)
            Me.Value = Value
            Unit = Distance
        End Sub
    End Structure
    ''' <summary>
    ''' An amount with a time unit, built the same way as Distance.
    ''' </summary>
    Public Structure Time
        Public Value As Double
        Public Unit As AmodTime
        Public Sub New(ByVal Value As Double, ByVal Time As AmodTime)
            Me.Value = Value
            Unit = Time
        End Sub
    End Structure
    ''' <summary>
    ''' Written as XVelocityDefault, then PlusVelocity's amount, distance unit and time unit.
    ''' </summary>
    Public Structure VelocityFactor
        Public XVelocityDefault As Double
        Public PlusVelocity As Velocity
        Public Sub New(ByVal XVelocityDefault As Double, ByVal PlusVelocity As Velocity)
            Me.XVelocityDefault = XVelocityDefault
            Me.PlusVelocity = PlusVelocity
        End Sub
    End Structure
    ''' <summary>
    ''' Written as XAccelerationDefault followed by the Acceleration's amount, distance unit and
    ''' both time units. The Vehicle constructor's defaults give "1 1 Feet Seconds Seconds".
    ''' </summary>
    Public Structure AccelerationFactor
        Public XAccelerationDefault As Double
        Public PlusAcceleration As Acceleration
        Public Sub New(ByVal XAccelerationDefault As Double, ByVal PlusAcceleration As Acceleration)
            Me.XAccelerationDefault = XAccelerationDefault
            Me.PlusAcceleration = PlusAcceleration
        End Sub
    End Structure
    ''' <summary>
    ''' A position used for a path's Beg, End and Cen.
    ''' </summary>
    Public Structure Point
        Public X As Double
        Public Y As Double
        Public Z As Double
        ''' <summary>
        ''' Y and Z default to 0, so New Point(5) is (5,0,0).
        ''' </summary>
        Public Sub New(ByVal X As Double, Optional ByVal Y As Double = 0, Optional ByVal Z As Double = 0)
            Me.X = X
            Me.Y = Y
            Me.Z = Z
        End Sub
    End Structure
    ''' <summary>
    ''' A direction used for a path's up vector. Unlike Point, all three components must be given.
    ''' </summary>
    Public Structure Vector
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
            Me.X = X
            Me.Y = Y
            Me.Z = Z
        End Sub
    End Structure
    ''' <summary>
    ''' An amount per time unit, written as amount, distance unit and time unit; for example,
    ''' Velocity(3, Feet, Seconds) gives "3 Feet Seconds".
    ''' </summary>
    Public Structure Velocity
        Public Value As Double
        Public Distance As AmodDistance
        Public Time As AmodTime
        Public Sub New(ByVal Value As Double, ByVal Distance As AmodDistance, ByVal Time As AmodTime)
            Me.Value = Value
            Me.Distance = Distance
            Me.Time = Time
        End Sub
    End Structure
    ''' <summary>
    ''' Carries two time units, which WriteSystem writes after the distance unit in the order Time1,
    ''' then Time2.
    ''' </summary>
    Public Structure Acceleration
        Public Value As Double
        Public Distance As AmodDistance
        Public Time1 As AmodTime
        Public Time2 As AmodTime
        Public Sub New(ByVal Value As Double, ByVal Distance As AmodDistance, ByVal Time1 As AmodTime, ByVal Time2 As AmodTime)
            Me.Value = Value
            Me.Distance = Distance
            Me.Time1 = Time1
            Me.Time2 = Time2
        End Sub
    End Structure
    ''' <summary>
    ''' A length pair for stop and brake distances, written as XLength, PlusDistance and the unit;
    ''' for example, Space(4.5, 4.5, Feet) gives "4.5 4.5 Feet".
    ''' </summary>
    Public Structure Space
        Public XLength As Double
        Public PlusDistance As Double
        Public PlusDistanceUnit As AmodDistance
        Public Sub New(ByVal XLength As Double, ByVal PlusDistance As Double, ByVal PlusDistanceUnit As AmodDistance)
            Me.XLength = XLength
            Me.PlusDistance = PlusDistance
            Me.PlusDistanceUnit = PlusDistanceUnit
        End Sub
    End Structure
#End Region

#Region "Classes"
    ''' <summary>
    ''' A named point at Distance along Path. WriteSystem writes it after all paths as a CPOINT line
    ''' that names its path.
    ''' </summary>
    Public Class ControlPoint
        ''' <summary>
        ''' Compared case-sensitively with the other names on the same path, and matched the same
        ''' way by the name lookups in the list classes. It is a plain field, so ValidateName is not
        ''' applied to it.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Set to the owning path by ControlPointCollection.Add(Name, ...). WriteSystem writes this
        ''' path's Name after "at".
        ''' </summary>
        Public Path As Path
        ''' <summary>
        ''' Measured along the path from Beg. Path.AddControlPoint checks it against Length before
        ''' the point is created.
        ''' </summary>
        Public Distance As Double
        Public ControlPointReleaseValue As Double 'RELEASE->for distance/time
        Public ControlPointReleaseOption As AmodControlPointReleaseOption = AmodControlPointReleaseOption.Default 'RELEASE
        ''' <summary>
        ''' Path.AddControlPoint passes mINFINITY here unless another limit is given.
        ''' </summary>
        Public EnrouteLimit As Integer
        ''' <summary>
        ''' -1 means the point has no capacity of its own. Values below -1 raise mINVALID_VALUE.
        ''' </summary>
        Private miCapacity As Integer = -1
        Public Property Capacity() As Integer
            Get
                Capacity = miCapacity
            End Get
            Set(ByVal Value As Integer)
                If Value >= -1 Then
                    miCapacity = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Holds the control points of one path in insertion order, which is the order WriteSystem
    ''' writes their CPOINT lines.
    ''' </summary>
    Public Class ControlPointCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The duplicate check uses String.Equals, which is case-sensitive.
        ''' </summary>
        Protected Friend Sub Add(ByVal ControlPoint As ControlPoint)
            ' Unlike the name-based overload, this one adds the object as given without setting
            ' its Path. The caller must set Path before WriteSystem reads .Path.Name.
            Dim cpoint As ControlPoint
            Dim vsName As String
            vsName = ControlPoint.Name
            For Each cpoint In List
                If vsName.Equals(cpoint.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(ControlPoint)
        End Sub

        ''' <summary>
        ''' Names are unique only within this path's collection. The same name on another path is
        ''' not checked, and the name lookups in the list classes then find whichever path comes
        ''' first.
        ''' </summary>
        Protected Friend Sub Add(ByVal Name As String, ByVal Distance As Double, ByVal Path As Path, Optional ByVal Capacity As Integer = -1, Optional ByVal ControlPointReleaseValue As Double = 0, Optional ByVal ControlPointReleaseOption As AmodControlPointReleaseOption = AmodControlPointReleaseOption.AtEnd, Optional ByVal EnrouteLimit As Integer = mINFINITY)
            Dim cpoint, ncpoint As ControlPoint
            For Each cpoint In List
                If Name.Equals(cpoint.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            ' Capacity goes through its property, so a value below -1 raises mINVALID_VALUE after
            ' the duplicate check passes and before the point is added.
            ncpoint = New ControlPoint
            ncpoint.Name = Name
            ncpoint.Path = Path
            ncpoint.Distance = Distance
            ncpoint.Capacity = Capacity
            ncpoint.ControlPointReleaseValue = ControlPointReleaseValue
            ' Path.AddControlPoint always passes an explicit option, so this overload's own AtEnd
            ' default applies only to direct callers.
            ncpoint.ControlPointReleaseOption = ControlPointReleaseOption
            ncpoint.EnrouteLimit = EnrouteLimit

            List.Add(ncpoint)
        End Sub
        ''' <summary>
        ''' Valid indexes run from 0 to Count - 1. Any other index raises mINVALID_INDEX. The other
        ''' CollectionBase collections below follow the same rule.
        ''' </summary>
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub
        ''' <summary>
        ''' Item does no range check of its own.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As ControlPoint
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class


    ''' <summary>
    ''' One guide path segment, either a straight line or an arc, that owns its control points.
    ''' Which geometry fields matter depends on Type.
    ''' </summary>
    Public Class Path
        Public Type As AmodPath = AmodPath.Line
        Public GuidePathType As AmodPathType = AmodPathType.OneDirectional
        Public Name As String
        ''' <summary>
        ''' Created with the path and starts empty. WriteSystem loops over it for every path.
        ''' </summary>
        Public ControlPointsCollection As New ControlPointCollection
        Public NavigationFactor As Double
        Public SpeedLimit As VelocityFactor
        ''' <summary>
        ''' Beg is used by both kinds of path, End only by lines and Cen only by arcs, both in
        ''' Length and in WriteSystem.
        ''' </summary>
        Private mpointCen, mpointBeg, mpointEnd As Point
        Private mvectorUp As Vector
        ''' <summary>
        ''' mdRadius starts at 0, so the first Radius read derives it from Cen and Beg.
        ''' </summary>
        Private mdAngle, mdRadius As Double
        Public Property Cen() As Point
            Get
                Cen = mpointCen
            End Get
            Set(ByVal Value As Point)
                mpointCen = Value
            End Set
        End Property
        Public Property Beg() As Point
            Get
                Beg = mpointBeg
            End Get
            Set(ByVal Value As Point)
                mpointBeg = Value
            End Set
        End Property
        Public Property [End]() As Point
            Get
                [End] = mpointEnd
            End Get
            Set(ByVal Value As Point)
                mpointEnd = Value
            End Set
        End Property
        Public Property Up() As Vector
            Get
                Up = mvectorUp
            End Get
            Set(ByVal Value As Vector)
                mvectorUp = Value
            End Set
        End Property
        ''' <summary>
        ''' The system name and path name joined by a colon, for example Sys1:P1.
        ''' </summary>
        Public ReadOnly Property FullName() As String
            Get
                FullName = msSystemName & ":" & Name
            End Get
        End Property
        ''' <summary>
        ''' The sweep of an arc in degrees, since Length divides it by 360. WriteSystem writes it
        ''' with its sign, while Length uses its absolute value.
        ''' </summary>
        Public Property Angle() As Double
            Get
                Angle = mdAngle
            End Get
            Set(ByVal Value As Double)
                mdAngle = Value
            End Set
        End Property
        ''' <summary>
        ''' A radius of zero or less is replaced by the distance from Cen to Beg and then kept. For
        ''' example, Cen (0,0,0) and Beg (3,4,0) give 5. A kept radius does not follow later changes
        ''' to Cen or Beg unless Radius is first set to zero or less.
        ''' </summary>
        Public Property Radius() As Double
            Get
                If mdRadius <= 0 Then
                    mdRadius = (((mpointCen.X - mpointBeg.X) ^ 2 + (mpointCen.Y - mpointBeg.Y) ^ 2 + (mpointCen.Z - mpointBeg.Z) ^ 2) ^ 0.5)
                End If
                Radius = mdRadius
            End Get
            Set(ByVal Value As Double)
                mdRadius = Value
            End Set
        End Property
        ''' <summary>
        ''' A line's length is the distance from Beg to End. An arc's length is Angle/360 of the
        ''' full circumference; for example, Angle 90 and radius 10 give 15.708. Math.Abs keeps a
        ''' negative sweep angle from giving a negative length.
        ''' </summary>
        Public ReadOnly Property Length() As Double
            Get
                ' Example: Beg (0,0,0) and End (3,4,0) give a length of 5. Angle and Radius are
                ' not read for a line.
                If Type = AmodPath.Line Then
                    Length = Math.Abs(((mpointBeg.X - mpointEnd.X) ^ 2 + (mpointBeg.Y - mpointEnd.Y) ^ 2 + (mpointBeg.Z - mpointEnd.Z) ^ 2) ^ 0.5)
                Else
                    Length = Math.Abs(mdAngle / 360 * 2 * PI * Radius)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Distance is measured along the path and must lie between 0 and Length inclusive, or
        ''' mINVALID_VALUE is raised. The Default release option matches no case in WriteSystem, so
        ''' no release clause is written for it.
        ''' </summary>
        Public Sub AddControlPoint(ByVal Name As String, ByVal Distance As Double, Optional ByVal Capacity As Integer = -1, Optional ByVal ControlPointReleaseValue As Double = 0, Optional ByVal ControlPointReleaseOption As AmodControlPointReleaseOption = AmodControlPointReleaseOption.Default, Optional ByVal EnrouteLimit As Integer = mINFINITY)
            ' Both ends of the path are allowed: on a line of length 10, distances 0 and 10 are
            ' accepted, while 10.5 or -1 raise. Length is read only at this call, so moving the
            ' path ends later does not recheck existing points.
            If Distance > Length Or Distance < 0 Then
                Err.Raise(mINVALID_VALUE, Me)
            Else
                ControlPointsCollection.Add(Name, Distance, Me, Capacity, ControlPointReleaseValue, ControlPointReleaseOption, EnrouteLimit)
            End If
        End Sub

    End Class
    ''' <summary>
    ''' Keeps paths in a Visual Basic Collection rather than a CollectionBase, so they can be looked
    ''' up both by name and by 1-based index.
    ''' </summary>
    Public Class PathCollection

        Implements IEnumerable

        Private mcol As Collection

        Public Sub New()
            mcol = New Collection
        End Sub

        ''' <summary>
        ''' Enumerates in insertion order, which decides the order of GPATH and CPOINT lines in the
        ''' output.
        ''' </summary>
        Public Overridable Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        Protected Friend Sub Add(ByVal Path As Path)
            Dim path2 As Path
            Dim vsName As String = Path.Name
            For Each path2 In mcol
                If vsName.Equals(path2.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            ' This overload adds the path with no key, so it can be reached by index or
            ' enumeration but not through Item(key).
            mcol.Add(Path, Nothing)
        End Sub

        ''' <summary>
        ''' Example: AddLine("P1", New Point(0), New Point(10)) builds a one-directional line from
        ''' (0,0,0) to (10,0,0) with Length 10. The new path is returned so control points can be
        ''' added to it.
        ''' </summary>
        Public Function AddLine(ByVal Name As String, ByVal Begin As Point, ByVal [End] As Point, Optional ByVal Pathtype As AmodPathType = AmodPathType.OneDirectional) As Path
            Dim path, npath As Path
            For Each path In mcol
                If Name.Equals(path.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            npath = New Path
            npath.Name = Name
            npath.Beg = Begin
            npath.End = [End]
            ' New lines and arcs get an up vector of (0,0,1), which is written out with every
            ' path.
            npath.Up = New Vector(0, 0, 1)
            npath.Type = AmodPath.Line
            npath.GuidePathType = Pathtype
            ' Collection keys ignore case. A name that differs from an existing one only in case
            ' passes the Equals loop above, which is case-sensitive, but Collection.Add rejects it
            ' here.
            mcol.Add(npath, Name)
            AddLine = npath
        End Function

        ''' <summary>
        ''' Only Beg, Cen and Angle are set. End stays at (0,0,0), and Radius is derived from Cen
        ''' and Beg on first read. Example: Begin (10,0,0), Center (0,0,0) and Angle 90 give radius
        ''' 10 and a Length of about 15.708.
        ''' </summary>
        Public Function AddArc(ByVal Name As String, ByVal Begin As Point, ByVal Center As Point, ByVal Angle As Double, Optional ByVal Pathtype As AmodPathType = AmodPathType.OneDirectional) As Path
            Dim path, npath As Path
            For Each path In mcol
                If Name.Equals(path.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            npath = New Path
            npath.Name = Name
            npath.Beg = Begin
            npath.Cen = Center
            npath.Angle = Angle
            npath.Up = New Vector(0, 0, 1)
            npath.Type = AmodPath.Arc
            npath.GuidePathType = Pathtype
            ' As in AddLine, the keyed Add also rejects a name that differs from an existing key
            ' only in case.
            mcol.Add(npath, Name)
            AddArc = npath
        End Function
        Public Sub Remove(ByVal index As Integer)
            ' The Visual Basic Collection is 1-based, so valid indexes run from 1 to Count. The
            ' CollectionBase collections in this file use 0 to Count - 1 instead.
            If index > mcol.Count Or index < 1 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                mcol.Remove(index)
            End If
        End Sub

        ''' <summary>
        ''' Any failure, including an unknown key, is raised as mINVALID_INDEX.
        ''' </summary>
        Public Sub Remove(ByVal key As String)
            Try
                mcol.Remove(key)
            Catch
                Err.Raise(mINVALID_INDEX, Me)
            End Try
        End Sub

        ''' <summary>
        ''' Collection keys ignore case, so Item("p1") finds a path added as P1. Paths added through
        ''' Add(Path) have no key and cannot be found this way.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal key As String) As Path
            Get
                Item = CType(mcol.Item(key), Path)
            End Get
        End Property
        ''' <summary>
        ''' 1-based, like Remove(index).
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Path
            Get
                Item = CType(mcol.Item(index), Path)
            End Get
        End Property
    End Class
    'Vehicles
    Public Class Vehicle
        ''' <summary>
        ''' Identifies the vehicle type in its collection, compared case-sensitively, and is written
        ''' after "type". ValidateName is not applied to it.
        ''' </summary>
        Public Type As String
        Public VehicleSpecificationsCollection As New VehicleSpecificationCollection
        ''' <summary>
        ''' A vehicle built directly starts with capacity 0. VehicleCollection.Add(Type, ...) passes
        ''' 1 unless another capacity is given.
        ''' </summary>
        Private miCapacity As Integer
        Public LoadPickUpTime As Double = 0.0
        Public LoadPickUpTimeUnit As AmodTime = AmodTime.Seconds
        Public LoadSetDownTime As Double = 0.0
        Public LoadSetDownTimeUnit As AmodTime = AmodTime.Seconds
        ''' <summary>
        ''' Written after "numveh".
        ''' </summary>
        Public Number As Integer = 1
        ''' <summary>
        ''' Held as Object so that it can be Nothing. It stays Nothing until LoadCellFile is called,
        ''' and WriteSystem skips it while it is Nothing.
        ''' </summary>
        Public Display As Object
        Public StartList As NamedList 'START

        ''' <summary>
        ''' Every new vehicle starts with specifications for load types Default and Empty, so adding
        ''' either name again raises mINVALID_NAME. The two Space arguments are StopDistance and
        ''' BrakeDistance, in that order.
        ''' </summary>
        Public Sub New()
            VehicleSpecificationsCollection.Add("Default", _
                New AccelerationFactor(1, New Acceleration(1, AmodDistance.Feet, AmodTime.Seconds, AmodTime.Seconds)), _
                New AccelerationFactor(1, New Acceleration(1, AmodDistance.Feet, AmodTime.Seconds, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(2, AmodDistance.Feet, AmodTime.Seconds)), _
                New Space(0, 0, AmodDistance.Feet), New Space(4.5, 4.5, AmodDistance.Feet), True)
            ' Empty differs from Default only in its forward velocity, 33 instead of 3.
            VehicleSpecificationsCollection.Add("Empty", _
                New AccelerationFactor(1, New Acceleration(1, AmodDistance.Feet, AmodTime.Seconds, AmodTime.Seconds)), _
                New AccelerationFactor(1, New Acceleration(1, AmodDistance.Feet, AmodTime.Seconds, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(33, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(3, AmodDistance.Feet, AmodTime.Seconds)), _
                New VelocityFactor(1, New Velocity(2, AmodDistance.Feet, AmodTime.Seconds)), _
                New Space(0, 0, AmodDistance.Feet), New Space(4.5, 4.5, AmodDistance.Feet), True)
        End Sub

        ''' <summary>
        ''' Accepts -1 and above, like ControlPoint.Capacity. WriteSystem writes the stored value
        ''' after "cap" with no special case for -1.
        ''' </summary>
        Public Property Capacity() As Integer
            Get
                Capacity = miCapacity
            End Get
            Set(ByVal Value As Integer)
                If Value >= -1 Then
                    miCapacity = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Returns True only when text was read. On a failed read, Display is Nothing and the
        ''' result is False.
        ''' </summary>
        Public Function LoadCellFile(ByVal file As String) As Boolean
            ' Cleared first so that a failed read does not leave text from an earlier call.
            Display = Nothing
            Display = ReadExternalFile(file)
            If Display <> Nothing Then
                LoadCellFile = True
            End If
        End Function
    End Class
    ''' <summary>
    ''' Holds vehicle types in insertion order, which is the order of their AGVSVEH blocks in the
    ''' output.
    ''' </summary>
    Public Class VehicleCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the vehicle it was given, typed as Object.
        ''' </summary>
        Public Function Add(ByVal Vehicle As Vehicle) As Object
            Dim svehicle As Vehicle
            ' Vehicle types must be unique, compared case-sensitively.
            Dim vsType As String = Vehicle.Type
            For Each svehicle In List
                If vsType.Equals(svehicle.Type) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            List.Add(Vehicle)
            Return Vehicle
        End Function

        ''' <summary>
        ''' The duplicate check runs first. Number is stored unchecked, while Capacity goes through
        ''' its property and raises mINVALID_VALUE below -1.
        ''' </summary>
        Public Function Add(ByVal Type As String, Optional ByVal Number As Integer = 1, Optional ByVal Capacity As Integer = 1, Optional ByVal LoadPickUpTime As Double = 0.0, Optional ByVal LoadPickUpTimeUnit As AmodTime = AmodTime.Seconds, Optional ByVal LoadSetDownTime As Double = 0.0, Optional ByVal LoadSetDownTimeUnit As AmodTime = AmodTime.Seconds, Optional ByVal StartList As NamedList = Nothing) As Vehicle
            Dim vehicle, nvehicle As Vehicle
            For Each vehicle In List
                If Type.Equals(vehicle.Type) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            nvehicle = New Vehicle
            nvehicle.Type = Type
            nvehicle.Number = Number
            nvehicle.Capacity = Capacity
            nvehicle.LoadPickUpTime = LoadPickUpTime
            nvehicle.LoadPickUpTimeUnit = LoadPickUpTimeUnit
            nvehicle.LoadSetDownTime = LoadSetDownTime
            nvehicle.LoadSetDownTimeUnit = LoadSetDownTimeUnit
            ' A StartList of Nothing makes WriteSystem write "start Random".
            nvehicle.StartList = StartList
            List.Add(nvehicle)
            Add = nvehicle
        End Function
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Vehicle
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Motion parameters of one vehicle type for one load type. WriteSystem writes one block per
    ''' specification.
    ''' </summary>
    Public Class VehicleSpecification
        Private msLoadType As String
        ''' <summary>
        ''' Must pass ValidateName, so load type names follow the same letter-first, 24-character
        ''' rule as list names.
        ''' </summary>
        Public Property LoadType() As String
            Get
                LoadType = msLoadType
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msLoadType = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' These fields are written per load type in WriteSystem, each value followed by its units.
        ''' </summary>
        Public Acceleration As AccelerationFactor
        Public Deceleration As AccelerationFactor
        Public ForwardVelocity As VelocityFactor
        Public ForwardCurveVelocity As VelocityFactor
        Public ForwardSpurVelocity As VelocityFactor
        Public ReverseVelocity As VelocityFactor
        Public ReverseCurveVelocity As VelocityFactor
        Public ReverseSpurVelocity As VelocityFactor
        Public CrabVelocity As VelocityFactor
        Public RotationVelocity As VelocityFactor
        Public StopDistance As Space
        Public BrakeDistance As Space
        Public UseStop As Boolean
    End Class
    Public Class VehicleSpecificationCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The given object's LoadType must be set before this call, because once the collection
        ''' has entries the duplicate check calls Equals on it.
        ''' </summary>
        Public Function Add(ByVal VehicleSpecification As VehicleSpecification) As Object
            Dim svehiclespec As VehicleSpecification
            Dim LoadType As String
            LoadType = VehicleSpecification.LoadType
            For Each svehiclespec In List
                If LoadType.Equals(svehiclespec.LoadType) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(VehicleSpecification)
            Return VehicleSpecification
        End Function

        ''' <summary>
        ''' LoadType is compared case-sensitively against existing specifications first. It is then
        ''' set through the validating property, so an invalid name raises mINVALID_VALUE.
        ''' </summary>
        Public Function Add(ByVal LoadType As String, ByVal Acceleration As AccelerationFactor, ByVal Deceleration As AccelerationFactor, ByVal ForwardVelocity As VelocityFactor, ByVal ForwardCurveVelocity As VelocityFactor, ByVal ForwardSpurVelocity As VelocityFactor, ByVal ReverseVelocity As VelocityFactor, ByVal ReverseCurveVelocity As VelocityFactor, ByVal ReverseSpurVelocity As VelocityFactor, ByVal CrabVelocity As VelocityFactor, ByVal RotationVelocity As VelocityFactor, ByVal StopDistance As Space, ByVal BrakeDistance As Space, ByVal UseStop As Boolean) As Object
            Dim svehiclespec, newvehiclespec As VehicleSpecification
            For Each svehiclespec In List
                If LoadType.Equals(svehiclespec.LoadType) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            newvehiclespec = New VehicleSpecification
            newvehiclespec.LoadType = LoadType
            newvehiclespec.Acceleration = Acceleration
            newvehiclespec.Deceleration = Deceleration
            newvehiclespec.ForwardVelocity = ForwardVelocity
            newvehiclespec.ForwardCurveVelocity = ForwardCurveVelocity
            newvehiclespec.ForwardSpurVelocity = ForwardSpurVelocity
            newvehiclespec.ReverseVelocity = ReverseVelocity
            newvehiclespec.ReverseCurveVelocity = ReverseCurveVelocity
            newvehiclespec.ReverseSpurVelocity = ReverseSpurVelocity
            newvehiclespec.CrabVelocity = CrabVelocity
            newvehiclespec.RotationVelocity = RotationVelocity
            newvehiclespec.StopDistance = StopDistance
            newvehiclespec.BrakeDistance = BrakeDistance
            newvehiclespec.UseStop = UseStop
            List.Add(newvehiclespec)
            Return newvehiclespec
        End Function

        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As VehicleSpecification
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class

    'Lists
    Public Class NamedList
        Private msName As String
        ''' <summary>
        ''' The list's locations, written as item entries in this order.
        ''' </summary>
        Public LocationsCollection As New LocationCollection

        ''' <summary>
        ''' Names must pass ValidateName. A failing name raises mINVALID_VALUE and the previous name
        ''' stays.
        ''' </summary>
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' The control point is added as given. Whether it lies on one of the shared Paths is not
        ''' checked.
        ''' </summary>
        Public Sub AddLocation(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            ' Unlike ParkList, no ListEntry check is made here, so any selection method can start
            ' a named list.
            LocationsCollection.Add(ControlPoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        ''' <summary>
        ''' Adds the first control point with this name, searching all paths, using At with zero
        ''' restrictions in Inches and Seconds. If no path has the name, mINVALID_VALUE is raised.
        ''' </summary>
        Public Sub AddLocation(ByVal Name As String)
            Dim cpoint As ControlPoint
            Dim vpath As Path
            Dim vblnFound As Object = False
            ' After Exit For the loop variable keeps the element it stopped on, so cpoint holds
            ' the match when vblnFound is True. The search takes the first path, in collection
            ' order, that has a control point with this name.
            For Each vpath In Paths
                For Each cpoint In vpath.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next
            If vblnFound Then
                ' Inches here differs from the Feet default of the ControlPoint overload. Entries
                ' added by name always get At and zero restrictions, with no way to choose others.
                LocationsCollection.Add(cpoint, AmodListSelect.At, 0, AmodDistance.Inches, 0, AmodTime.Seconds)
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Sub
    End Class
    Public Class NamedListCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the named list it was given, typed as Object.
        ''' </summary>
        Public Function Add(ByVal NamedList As NamedList) As Object
            Dim nlist As NamedList
            Dim vsName As String = NamedList.Name

            For Each nlist In List
                If vsName.Equals(nlist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(NamedList)
            Return NamedList
        End Function

        ''' <summary>
        ''' Unlike the other list collections, a named list's name does not need to match a control
        ''' point.
        ''' </summary>
        Public Function Add(ByVal Name As String) As NamedList
            Dim namedlist, nnamedlist As NamedList
            For Each namedlist In List
                If Name.Equals(namedlist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            nnamedlist = New NamedList
            ' The name passes ValidateName through the property only after the duplicate check, so
            ' an invalid name raises mINVALID_VALUE rather than mINVALID_NAME.
            nnamedlist.Name = Name
            List.Add(nnamedlist)
            Add = nnamedlist
        End Function
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As NamedList
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Park locations written on one PARKLST line. When created through
    ''' ParkListCollection.Add(Name), its name matches an existing control point.
    ''' </summary>
    Public Class ParkList
        Private msName As String
        Public LocationsCollection As New LocationCollection
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Searches all shared Paths for the name. The ListEntry test comes before the not-found
        ''' test, so an empty list given ListEntry raises mINVALID_VALUE whether or not the name
        ''' exists.
        ''' </summary>
        Public Sub AddLocation(ByVal Name As String, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.ListEntry, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            Dim cpoint As ControlPoint
            Dim vpath As Path
            Dim vblnFound As Object = False
            For Each vpath In Paths
                For Each cpoint In vpath.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            ' The first entry of a list cannot use ListEntry, and ListEntry is this overload's
            ' default. A first entry added by name therefore needs another SelectionMethod.
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If

            If vblnFound Then
                LocationsCollection.Add(cpoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Sub
        ''' <summary>
        ''' Adds the given point by reference. LocationCollection.Add raises mINVALID_NAME if this
        ''' same object is already in the list, even when the other entry used another selection
        ''' method.
        ''' </summary>
        Public Sub AddLocation(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(ControlPoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        ''' <summary>
        ''' Entries added this way carry neither a control point nor a named list, which is why
        ''' WriteSystem writes them as All.
        ''' </summary>
        Public Sub AddLocation(ByVal All As Boolean, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(All, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        ''' <summary>
        ''' WriteSystem writes the named list's name as this entry's item.
        ''' </summary>
        Public Sub AddLocation(ByVal NamedList As NamedList, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(NamedList, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
    End Class
    Public Class ParkListCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the park list it was given, typed as Object. Unlike Add(Name), it does not
        ''' require the name to match a control point.
        ''' </summary>
        Public Function Add(ByVal ParkList As ParkList) As Object
            Dim plist As ParkList
            Dim vsName As String = ParkList.Name

            For Each plist In List
                If vsName.Equals(plist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(ParkList)
            Return ParkList
        End Function
        ''' <summary>
        ''' A park list's name must also be the name of an existing control point on some path, or
        ''' mINVALID_VALUE is raised. The duplicate-name check runs first.
        ''' </summary>
        Public Function Add(ByVal Name As String) As ParkList
            Dim parklist As ParkList
            Dim cpoint As ControlPoint
            Dim path As Path
            For Each parklist In List
                If Name.Equals(parklist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            Dim vblnFound As Object = False
            For Each path In Paths
                For Each cpoint In path.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next
            If vblnFound Then
                parklist = New ParkList
                ' ControlPoint.Name is not validated, so a name found on a control point can still
                ' fail ValidateName here and raise mINVALID_VALUE.
                parklist.Name = Name
                List.Add(parklist)
                Add = parklist
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Function

        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ParkList
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Has the same Name rule and AddLocation overloads as ParkList, including the search of the
    ''' shared Paths and the ListEntry rule for a first entry.
    ''' </summary>
    Public Class WorkList
        Private msName As String
        Public LocationsCollection As New LocationCollection
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A name that no path has raises mINVALID_VALUE. When several paths use the same name, the
        ''' point on the first path in Paths is taken.
        ''' </summary>
        Public Sub AddLocation(ByVal Name As String, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.ListEntry, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            Dim cpoint As ControlPoint
            Dim vpath As Path
            Dim vblnFound As Object = False
            For Each vpath In Paths
                For Each cpoint In vpath.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If

            If vblnFound Then
                LocationsCollection.Add(cpoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Sub
        ''' <summary>
        ''' The point is added by reference and is not looked up in Paths.
        ''' </summary>
        Public Sub AddLocation(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(ControlPoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        ''' <summary>
        ''' Stores the All flag as given, with no control point or named list.
        ''' </summary>
        Public Sub AddLocation(ByVal All As Boolean, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(All, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        ''' <summary>
        ''' Stores a reference to the named list, so later changes to that list are seen through
        ''' this entry.
        ''' </summary>
        Public Sub AddLocation(ByVal NamedList As NamedList, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(NamedList, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
    End Class
    Public Class WorkListCollection

        Inherits CollectionBase


        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Both Add overloads here are Protected Friend, unlike the public ones of
        ''' ParkListCollection. Only code in this assembly or a derived class can add work lists.
        ''' </summary>
        Protected Friend Sub Add(ByVal WorkList As WorkList)
            Dim wlist As WorkList
            Dim vsName As String = WorkList.Name

            For Each wlist In List
                If vsName.Equals(wlist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(WorkList)
        End Sub

        ''' <summary>
        ''' As with park lists, the name must match an existing control point on some path.
        ''' </summary>
        Protected Friend Function Add(ByVal Name As String) As WorkList
            ' The duplicate check runs before the control point search, so a repeated name raises
            ' mINVALID_NAME even if no control point has it.
            Dim worklist As WorkList
            Dim cpoint As ControlPoint
            Dim path As Path
            For Each worklist In List
                If Name.Equals(worklist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            Dim vblnFound As Object = False
            For Each path In Paths
                For Each cpoint In path.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If vblnFound Then
                worklist = New WorkList
                worklist.Name = Name
                List.Add(worklist)
                Add = worklist
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Function
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As WorkList
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Has the same Name rule and AddLocation overloads as WorkList and ParkList.
    ''' </summary>
    Public Class LoadActivationList
        Private msName As String
        Public LocationsCollection As New LocationCollection
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' The search stops at the first matching control point in Paths order. For an empty list
        ''' given ListEntry, the ListEntry error comes first and carries the same number as the
        ''' not-found error.
        ''' </summary>
        Public Sub AddLocation(ByVal Name As String, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.ListEntry, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            Dim cpoint As ControlPoint
            Dim vpath As Path
            Dim vblnFound As Object = False
            For Each vpath In Paths
                For Each cpoint In vpath.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If

            If vblnFound Then
                LocationsCollection.Add(cpoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Sub
        ''' <summary>
        ''' As in the other list classes, this overload checks only the ListEntry rule before
        ''' adding.
        ''' </summary>
        Public Sub AddLocation(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(ControlPoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        Public Sub AddLocation(ByVal All As Boolean, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(All, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        Public Sub AddLocation(ByVal NamedList As NamedList, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(NamedList, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
    End Class
    Public Class LoadActivationListCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adds the list as given after a case-sensitive name check, and returns nothing.
        ''' </summary>
        Protected Friend Sub Add(ByVal LoadActivationList As LoadActivationList)
            Dim lalist As LoadActivationList
            Dim vsName As String = LoadActivationList.Name

            For Each lalist In List
                If vsName.Equals(lalist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(LoadActivationList)
        End Sub

        ''' <summary>
        ''' Creates the list only when some path has a control point of this name, then validates
        ''' the name through the property.
        ''' </summary>
        Protected Friend Function Add(ByVal Name As String) As LoadActivationList
            Dim loadactivationlist As LoadActivationList
            Dim cpoint As ControlPoint
            Dim path As Path
            For Each loadactivationlist In List
                If Name.Equals(loadactivationlist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            Dim vblnFound As Object = False
            For Each path In Paths
                For Each cpoint In path.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If vblnFound Then
                loadactivationlist = New LoadActivationList
                loadactivationlist.Name = Name
                List.Add(loadactivationlist)
                Add = loadactivationlist
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Function
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As LoadActivationList
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Has the same Name rule and AddLocation overloads as the other location list classes.
    ''' </summary>
    Public Class VehicleActivationList
        Private msName As String
        Public LocationsCollection As New LocationCollection
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Searches the shared Paths, so this succeeds only after the paths and their control
        ''' points have been added.
        ''' </summary>
        Public Sub AddLocation(ByVal Name As String, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.ListEntry, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            Dim cpoint As ControlPoint
            Dim vpath As Path
            Dim vblnFound As Object = False
            For Each vpath In Paths
                For Each cpoint In vpath.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If

            If vblnFound Then
                LocationsCollection.Add(cpoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Sub
        Public Sub AddLocation(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(ControlPoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        Public Sub AddLocation(ByVal All As Boolean, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(All, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        Public Sub AddLocation(ByVal NamedList As NamedList, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(NamedList, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
    End Class
    Public Class VehicleActivationListCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Protected Friend, like the other activation and search list collections.
        ''' </summary>
        Protected Friend Sub Add(ByVal VehicleActivationList As VehicleActivationList)
            Dim valist As VehicleActivationList
            Dim vsName As String = VehicleActivationList.Name

            For Each valist In List
                If vsName.Equals(valist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(VehicleActivationList)
        End Sub

        ''' <summary>
        ''' Example: with a control point CP1 on any path, Add("CP1") creates and returns a list
        ''' named CP1. Add("CP2") without such a point raises mINVALID_VALUE, and a second
        ''' Add("CP1") raises mINVALID_NAME.
        ''' </summary>
        Protected Friend Function Add(ByVal Name As String) As VehicleActivationList
            Dim vehicleactivationlist As VehicleActivationList
            Dim cpoint As ControlPoint
            Dim path As Path
            For Each vehicleactivationlist In List
                If Name.Equals(vehicleactivationlist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            Dim vblnFound As Object = False
            For Each path In Paths
                For Each cpoint In path.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If vblnFound Then
                vehicleactivationlist = New VehicleActivationList
                vehicleactivationlist.Name = Name
                List.Add(vehicleactivationlist)
                Add = vehicleactivationlist
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Function

        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As VehicleActivationList
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Has the same Name rule and AddLocation overloads as the other location list classes.
    ''' </summary>
    Public Class LoadSearchList
        Private msName As String
        Public LocationsCollection As New LocationCollection

        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' ListEntry is the default here, as in the other name-based overloads, so a first entry
        ''' needs an explicit selection method.
        ''' </summary>
        Public Sub AddLocation(ByVal Name As String, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.ListEntry, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            Dim cpoint As ControlPoint
            Dim vpath As Path
            Dim vblnFound As Object = False
            For Each vpath In Paths
                For Each cpoint In vpath.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next

            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If

            If vblnFound Then
                LocationsCollection.Add(cpoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Sub
        Public Sub AddLocation(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(ControlPoint, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        Public Sub AddLocation(ByVal All As Boolean, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(All, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
        Public Sub AddLocation(ByVal NamedList As NamedList, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Feet, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            If LocationsCollection.Count = 0 And SelectionMethod = AmodListSelect.ListEntry Then
                Err.Raise(mINVALID_VALUE, Me)
            End If
            LocationsCollection.Add(NamedList, SelectionMethod, CloserThan, CloserThanUnit, OlderThan, OlderThanUnit)
        End Sub
    End Class
    Public Class LoadSearchListCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adds the list as given after a case-sensitive name check against the lists already held.
        ''' </summary>
        Protected Friend Sub Add(ByVal LoadSearchList As LoadSearchList)
            Dim lslist As LoadSearchList
            Dim vsName As String = LoadSearchList.Name

            For Each lslist In List
                If vsName.Equals(lslist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next

            List.Add(LoadSearchList)
        End Sub

        ''' <summary>
        ''' Same order of checks as the other collections: duplicate name, then control point
        ''' search, then name validation.
        ''' </summary>
        Protected Friend Function Add(ByVal Name As String) As LoadSearchList
            Dim loadsearchlist As LoadSearchList
            Dim cpoint As ControlPoint
            Dim path As Path
            For Each loadsearchlist In List
                If Name.Equals(loadsearchlist.Name) Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            Dim vblnFound As Object = False
            For Each path In Paths
                For Each cpoint In path.ControlPointsCollection
                    If Name.Equals(cpoint.Name) Then
                        vblnFound = True
                        Exit For
                    End If
                Next
                If vblnFound Then Exit For
            Next
            If vblnFound Then
                loadsearchlist = New LoadSearchList
                loadsearchlist.Name = Name
                List.Add(loadsearchlist)
                Add = loadsearchlist
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Function
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As LoadSearchList
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class

    'Locations
    Public Class Location
        ''' <summary>
        ''' All, NamedList and ControlPoint are alternatives. Each LocationCollection.Add overload
        ''' sets exactly one of them and leaves the others at their defaults.
        ''' </summary>
        Public All As Boolean = False
        Public NamedList As NamedList = Nothing
        Public ControlPoint As ControlPoint
        ''' <summary>
        ''' A location built directly starts with At, the enum's zero value.
        ''' </summary>
        Public SelectionMethod As AmodListSelect
        Public CloserThan As Double = 0.0
        Public CloserThanUnit As AmodDistance = AmodDistance.Feet
        Public OlderThan As Double = 0.0
        Public OlderThanUnit As AmodTime = AmodTime.Seconds
        ''' <summary>
        ''' Separate from the control point's name. WriteSystem reads the control point or named
        ''' list name instead.
        ''' </summary>
        Private msName As String

        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
    End Class
    Public Class LocationCollection

        Inherits CollectionBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Adds the object as given, with no duplicate check and no ListEntry check.
        ''' </summary>
        Protected Friend Sub Add(ByVal Location As Location)
            List.Add(Location)
        End Sub

        ''' <summary>
        ''' The same ControlPoint object cannot appear twice in one collection. The comparison is by
        ''' reference, so two distinct objects with the same name both pass.
        ''' </summary>
        Protected Friend Sub Add(ByVal ControlPoint As ControlPoint, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Inches, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds)
            Dim location, nlocation As Location
            For Each location In List
                If location.ControlPoint Is ControlPoint Then
                    Err.Raise(mINVALID_NAME, Me) ' Name already used
                End If
            Next
            nlocation = New Location
            nlocation.ControlPoint = ControlPoint
            nlocation.SelectionMethod = SelectionMethod
            nlocation.CloserThan = CloserThan
            nlocation.CloserThanUnit = CloserThanUnit
            nlocation.OlderThan = OlderThan
            nlocation.OlderThanUnit = OlderThanUnit
            List.Add(nlocation)
        End Sub
        'All values selected
        Protected Friend Function Add(ByVal All As Boolean, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Inches, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds) As Location
            ' All entries and named-list entries have no duplicate check. The Inches default here
            ' does not reach the list classes' AddLocation overloads, which always pass their own
            ' unit.
            Dim nlocation As Location
            nlocation = New Location
            nlocation.All = All
            nlocation.SelectionMethod = SelectionMethod
            nlocation.CloserThan = CloserThan
            nlocation.CloserThanUnit = CloserThanUnit
            nlocation.OlderThan = OlderThan
            nlocation.OlderThanUnit = OlderThanUnit
            List.Add(nlocation)
            Add = nlocation
        End Function
        'Named list location
        Protected Friend Function Add(ByVal NamedList As NamedList, Optional ByVal SelectionMethod As AmodListSelect = AmodListSelect.At, Optional ByVal CloserThan As Double = 0.0, Optional ByVal CloserThanUnit As AmodDistance = AmodDistance.Inches, Optional ByVal OlderThan As Double = 0.0, Optional ByVal OlderThanUnit As AmodTime = AmodTime.Seconds) As Location
            Dim nlocation As Location
            nlocation = New Location
            nlocation.NamedList = NamedList
            nlocation.SelectionMethod = SelectionMethod
            nlocation.CloserThan = CloserThan
            nlocation.CloserThanUnit = CloserThanUnit
            nlocation.OlderThan = OlderThan
            nlocation.OlderThanUnit = OlderThanUnit
            List.Add(nlocation)
            Add = nlocation
        End Function
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Location
            Get
                Return List.Item(index)
            End Get
        End Property
    End Class
#End Region

    '=============================
    Private miErrCode As Integer
    Private msErrMsg As String
    Private mErrorObject As ErrObject
    '=============================
    Private mudtRuntimeWarningMsgs As AmodRuntimeWarningMsgs
    ''' <summary>
    ''' Each array is indexed by the integer value of its matching enum, so its order has to follow
    ''' that enum.
    ''' </summary>
    Private msAmodClaimBlock() As String
    Private msAmodReleaseBlock() As String
    Private msAmodCanNotClaimNextPoint_Block() As String
    Private msAmodListSelect() As String
    Private msAmodAlternateType() As String
    Private msReport() As String

#Region "Enums"
    ''' <summary>
    ''' Its integer values index msAmodAlternateType.
    ''' </summary>
    Public Enum AmodAlternateType
        None = 0
        Branch = 1
        Round_Robin = 2
    End Enum
    ''' <summary>
    ''' Its integer values index msAmodCanNotClaimNextPoint_Block.
    ''' </summary>
    Public Enum AmodCanNotClaimNextPoint_Block
        ComeToCompleteStop = 0
        ResumeSpeedAsSoonAsClaimed = 1
    End Enum
    ''' <summary>
    ''' Its integer values index msAmodClaimBlock.
    ''' </summary>
    Public Enum AmodClaimBlock
        WhenClaimingNextControlPoint = 0
        WhenApproachingBlock = 1
    End Enum
    ''' <summary>
    ''' Numbered differently from the distance members of AmodControlPointReleaseOption, where
    ''' Inches is 6 rather than 0. A value cannot be cast between the two enums, and each has its
    ''' own ConvertUnit2String overload.
    ''' </summary>
    Public Enum AmodDistance
        Inches = 0
        Feet = 1
        Miles = 2
        Millimeters = 3
        Centimeters = 4
        Meters = 5
        Kilometers = 6
    End Enum
    ''' <summary>
    ''' Line paths write two end points; Arc paths write a centre, a start point and an angle.
    ''' </summary>
    Public Enum AmodPath
        Line = 0
        Arc = 1
    End Enum
    ''' <summary>
    ''' TwoDirectional adds " two" and Spur adds " spur" after the path name in the GPATH line.
    ''' </summary>
    Public Enum AmodPathType
        OneDirectional = 0
        TwoDirectional = 1
        Spur = 2
    End Enum
    ''' <summary>
    ''' Its integer values index msAmodReleaseBlock.
    ''' </summary>
    Public Enum AmodReleaseBlock
        OnVehicleTrailingEdge = 0
        OnVehicleCenter = 1
    End Enum
    ''' <summary>
    ''' Its integer values index msReport, so that array needs an entry for each of these four
    ''' values, in this order.
    ''' </summary>
    Public Enum AmodReport
        ReportStandard = 0
        ReportFull = 1
        ReportNone = 2
        ReportDefault = 3
    End Enum
    Public Enum AmodRuntimeWarningMsgs
        MsgOn = 0
        MsgOff = 1
        MsgDefault = 2
    End Enum
    ''' <summary>
    ''' Seconds is 0 here but 2 in AmodControlPointReleaseOption, so the two enums do not share
    ''' values.
    ''' </summary>
    Public Enum AmodTime
        Seconds = 0
        Minutes = 1
        Hours = 2
        Days = 3
    End Enum
    Public Enum AmodVehicleTravel
        Normal = 0
        Crab = 1
    End Enum
    ''' <summary>
    ''' Values 2 to 5 are time units and 6 to 12 are distance units. WriteSystem classifies by these
    ''' values, including the Seconds To Days ranges. Default matches no clause there.
    ''' </summary>
    Public Enum AmodControlPointReleaseOption
        AtEnd = 0
        TrailingEdge = 1
        Seconds = 2
        Minutes = 3
        Hours = 4
        Days = 5
        Inches = 6
        Feet = 7
        Miles = 8
        Millimeters = 9
        Centimeters = 10
        Meters = 11
        Kilometers = 12
        [Default] = 13
    End Enum
    ''' <summary>
    ''' The integer value indexes msAmodListSelect. ListEntry writes only "item" and cannot be the
    ''' first entry of a list.
    ''' </summary>
    Public Enum AmodListSelect
        At = 0
        Closest = 1
        Oldest = 2
        ListEntry = 3
    End Enum
#End Region
End Class
