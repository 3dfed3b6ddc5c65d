''' <summary>
''' Holds an in-memory model of a conveyor system and writes it out as a text file through
''' WriteSystem. The model covers motors, photoeye types and placed photoeyes, transfer types,
''' section types, line and arc sections, and the stations on each section. The nested classes check
''' values in their property setters and report bad input with Err.Raise, using the error numbers
''' declared at the top. Those constants are private to the enclosing class, so every nested class
''' can reach them. Most collections and the system name are Shared, so each constructor call
''' replaces them for every instance, and each new list is seeded with one default entry at index 0
''' that later lookups fall back to. WriteSystem emits a fixed order: header, motors, photoeye
''' types, transfer types, section types, station types, photoeyes, then each section followed by
''' its own stations.
''' </summary>
Public Class AMODSYSConveyor
    'Error Numbers
    Private Const mINVALID_NAME As Integer = 513                    'Name Failed Validation
    Private Const mINVALID_VALUE As Integer = 514                   '||Value Failed Validation
    Private Const mINVALID_DUPLICATE As Integer = 515               'Duplicate Name
    Private Const mINVALID_INDEX As Integer = 516                   'Invalid Index
    Private Const mINVALID_PATH As Integer = 517                    'Thrown when the path argumet to WriteSystem 
    Private Const mINVALID_FILEALREADYEXISTS As Integer = 518      'Thrown when attempting to overwrite without overwrite = true

    'Collectionls
    Public Shared TransferTypes As TransferCollection
    ''' <summary>
    ''' Instance collection, unlike the Shared ones around it; each constructor call gives it a new
    ''' empty list.
    ''' </summary>
    Public Transfers As TransferCollection
    ''' <summary>
    ''' Shared across all instances. Each constructor call replaces it with a new list that holds
    ''' only "DefaultSection", and WriteSystem writes every entry as a CONVSECTIONTYPE line.
    ''' </summary>
    Public Shared SectionTypes As SectionTypeCollection
    ''' <summary>
    ''' Instance collection. WriteSystem writes every section in it as a CONVSECTION line, each
    ''' followed by that section's stations.
    ''' </summary>
    Public Sections As SectionCollection
    Public Shared StationTypes As StationTypeCollection
    ''' <summary>
    ''' Shared list of placed photoeyes. StationCollection.Add resolves a station's photoeye name
    ''' against this list, so a photoeye must be added here before any station that names it.
    ''' </summary>
    Public Shared Photoeyes As PhotoeyeCollection
    ''' <summary>
    ''' Photoeye types use the same Photoeye class as placed photoeyes. For each type, WriteSystem
    ''' writes only the name and the two timeouts.
    ''' </summary>
    Public Shared PhotoeyeTypes As PhotoeyeCollection
    ''' <summary>
    ''' SectionType.Motor falls back to Motors(0), and WriteSystem does the same for
    ''' VelocityAndMotor transfers that have no motor. The "MotorDefault" entry from the constructor
    ''' therefore needs to stay at index 0.
    ''' </summary>
    Public Shared Motors As MotorCollection

    ''' <summary>
    ''' Shared so that the nested Section class can build FullName without a reference to the outer
    ''' instance. Both the constructor and the SystemName setter assign it.
    ''' </summary>
    Private Shared msSystemName As String
    Private miErrCode As Integer
    Private msErrMsg As String
    Private mErrorObject As ErrObject


    'system properties values
    Private mudtTimeUnit As AmodTime
    ''' <summary>
    ''' Written on the UNITS line of the output, next to TimeUnit. For example, the defaults give
    ''' "UNITS Feet Seconds".
    ''' </summary>
    Private mudtDistanceUnit As AmodDistance = AmodDistance.Feet
    ''' <summary>
    ''' Written as minang and maxang on the CONVTOL line. The property setters accept only 1 to 180,
    ''' so see MaxTransferAngle for the order in which to set them.
    ''' </summary>
    Private miMinTransferAngle As Integer = 450
    Private miMaxTransferAngle As Integer = 1350
    ''' <summary>
    ''' Written after "timeout" on the SYSDEF line, followed by the name of
    ''' mudtAlternateTimeOutUnit.
    ''' </summary>
    Private mdAlternateTimeOut As Double = 0
    Private mudtAlternateTimeOutUnit As AmodTime = AmodTime.Seconds
    ''' <summary>
    ''' WriteSystem maps this value to the word on the ALTERNATE line: BranchAlt, RoundRobin or
    ''' NONE.
    ''' </summary>
    Private mudtAlternateType As AmodAlternateType = AmodAlternateType.None
    Private mudtRuntimeWarningMsgs As AmodRuntimeWarningMsgs = AmodRuntimeWarningMsgs.MsgDefault


    'helpers
    Private Shared mSection As Section
    Private Shared mSectionType As SectionType


    'Amod property values to strings
    Private msAmodAlign() As String = {"leading", "trailing", "center", "centered_in_interval"}
    ''' <summary>
    ''' Indexed by AmodAheadUseTransfer and written after "speedadjust". For example, FromSection
    ''' (2) gives "From". Any value outside 0 to 5 throws IndexOutOfRangeException inside
    ''' WriteSystem.
    ''' </summary>
    Private msAmodAheadUseTransfer() As String = {"Both", "Origin", "From", "To", "Slower", "Faster"}
    ''' <summary>
    ''' Indexed by AmodOtherUseTransfer and written after "movemethod". For example, Time (0) gives
    ''' "movetime" and VelocityAndMotor (1) gives "movespeed".
    ''' </summary>
    Private msAmodOtherUseTransfer() As String = {"movetime", "movespeed", "movesection"}
    ''' <summary>
    ''' Indexed by AmodAlignLoad for the align token of stations and station types. For example,
    ''' Center (2) gives "center".
    ''' </summary>
    Private msAmodAlignLoad() As String = {"leading", "trailing", "center"}
    ''' <summary>
    ''' Indexed by AmodLoadLeavesStation for the release token. For example, PhotoeyeClear (1) gives
    ''' "photoeye", and WriteSystem then appends the photoeye's name.
    ''' </summary>
    Private msAmodLoadLeavesStation() As String = {"norestriction", "photoeye", "downstreamphoto"}

    ''' <summary>
    ''' Pairs a number with its unit. WriteSystem writes it as two tokens, for example "2 Feet".
    ''' </summary>
    Public Structure Distance
        Dim Value As Double
        Dim Distance As AmodDistance

        Sub New(ByVal Value As Double, ByVal Distance As AmodDistance)
            Me.Value = Value
            Me.Distance = Distance
        End Sub
    End Structure
    ''' <summary>
    ''' Pairs a number with its time unit. When never set, a field of this type holds 0 and Seconds,
    ''' because Seconds is enum value 0.
    ''' </summary>
    Public Structure Time
        Dim Value As Double
        Dim Time As AmodTime

        Sub New(ByVal Value As Double, ByVal Time As AmodTime)
            Me.Value = Value
            Me.Time = Time
        End Sub
    End Structure
    ''' <summary>
    ''' Three values that are always written together, in this order: XloadLength, PlusDistance and
    ''' the unit name. For example, Space(1, 0.5, AmodDistance.Feet) is written as "1 0.5 Feet".
    ''' </summary>
    Public Structure Space
        Dim XloadLength As Double
        Dim PlusDistance As Double
        Dim PlusDistanceUnit As AmodDistance

        Sub New(ByVal XloadLength As Double, ByVal PlusDistance As Double, ByVal Distance As AmodDistance)
            Me.XloadLength = XloadLength
            Me.PlusDistance = PlusDistance
            Me.PlusDistanceUnit = Distance
        End Sub
    End Structure
    ''' <summary>
    ''' Y and Z are optional, so New Point(4) gives (4, 0, 0). WriteSystem writes the coordinates as
    ''' begx, begy, begz or endx, endy, endz tokens.
    ''' </summary>
    Public Structure Point
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        Sub New(ByVal X As Double, Optional ByVal Y As Double = 0, Optional ByVal Z As Double = 0)
            Me.X = X
            Me.Y = Y
            Me.Z = Z
        End Sub
    End Structure
    ''' <summary>
    ''' Written as upx, upy and upz for sections. AddArc always uses (0, 0, 1).
    ''' </summary>
    Public Structure Vector
        Dim X As Double
        Dim Y As Double
        Dim Z As Double

        Sub New(ByVal X As Double, ByVal Y As Double, ByVal Z As Double)
            Me.X = X
            Me.Y = Y
            Me.Z = Z
        End Sub
    End Structure
    ''' <summary>
    ''' Written as three tokens, value then distance unit then time unit. For example, 2 Feet per
    ''' Seconds gives "2 Feet Seconds".
    ''' </summary>
    Public Structure Velocity
        Dim Value As Double
        Dim Distance As AmodDistance
        Dim Time As AmodTime

        Sub New(ByVal Value As Double, ByVal Distance As AmodDistance, ByVal Time As AmodTime)
            Me.Value = Value
            Me.Distance = Distance
            Me.Time = Time
        End Sub
    End Structure
    ''' <summary>
    ''' Carries two time units so that a rate per time squared can be written. For example,
    ''' Acceleration(3, Feet, Seconds, Seconds) is written as "3 Feet Seconds Seconds".
    ''' </summary>
    Public Structure Acceleration
        Dim Value As Double
        Dim Distance As AmodDistance
        Dim Time1 As AmodTime
        Dim Time2 As AmodTime

        Sub New(ByVal Value As Double, ByVal Distance As AmodDistance, ByVal Time1 As AmodTime, ByVal Time2 As AmodTime)
            Me.Value = Value
            Me.Distance = Distance
            Me.Time1 = Time1
            Me.Time2 = Time2
        End Sub
    End Structure

    Public Enum AmodReport
        ReportStandard = 0
        ReportFull = 1
        ReportNone = 2
        ReportDefault = 3
    End Enum
    ''' <summary>
    ''' Its numeric values index msAmodAheadUseTransfer, so adding or reordering members means
    ''' changing that array as well.
    ''' </summary>
    Public Enum AmodAheadUseTransfer
        ProportionatelyChanging = 0
        SectionOfLoadOrigin = 1
        FromSection = 2
        ToSection = 3
        SlowerSection = 4
        FasterSection = 5
    End Enum
    ''' <summary>
    ''' Its numeric values index msAmodAlign, which has four entries in this same order.
    ''' </summary>
    Public Enum AmodAlign
        LeadingEdgeWithBoundary = 0
        TrailingEdgeWithBoundary = 1
        CenteredOnBoundary = 2
        CenteredInInterval = 3
    End Enum
    ''' <summary>
    ''' Its numeric values index msAmodAlignLoad, which is used for station alignment.
    ''' </summary>
    Public Enum AmodAlignLoad
        LeadingEdge = 0
        TrailingEdge = 1
        Center = 2
    End Enum
    ''' <summary>
    ''' Chooses the ALTERNATE command in WriteSystem. None, and any unlisted value, is written as
    ''' "NONE".
    ''' </summary>
    Public Enum AmodAlternateType
        None = 0
        Branch = 1
        Round_Robin = 2
    End Enum
    ''' <summary>
    ''' ConvertUnit2String turns each member into the capitalized word that is written to the file.
    ''' For example, Millimeters (3) gives "Millimeters".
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
    ''' Its numeric values index msAmodLoadLeavesStation. Only PhotoeyeClear causes a photoeye name
    ''' to be appended to the release token.
    ''' </summary>
    Public Enum AmodLoadLeavesStation
        NoRestriction = 0
        PhotoeyeClear = 1
        DownstreamPhotoeyeClear = 2
    End Enum
    ''' <summary>
    ''' Chooses which extra transfer fields WriteSystem writes after "movemethod", and indexes
    ''' msAmodOtherUseTransfer.
    ''' </summary>
    Public Enum AmodOtherUseTransfer
        Time = 0
        VelocityAndMotor = 1
        AlignedSectionsVelocityAndMotor = 2
    End Enum
    ''' <summary>
    ''' Stored by AmodRuntimeWarningMessages. The default is MsgDefault.
    ''' </summary>
    Public Enum AmodRuntimeWarningMsgs
        MsgOn = 0
        MsgOff = 1
        MsgDefault = 2
    End Enum
    ''' <summary>
    ''' Chooses how Section.Length is computed and which coordinate tokens WriteSystem writes: begin
    ''' and end points for Line, center, begin and angle for Arc.
    ''' </summary>
    Public Enum AmodSection
        Line = 0
        Arc = 1
    End Enum
    ''' <summary>
    ''' Because Seconds is 0, every Time field that was never set and mudtTimeUnit itself read as
    ''' Seconds.
    ''' </summary>
    Public Enum AmodTime
        Seconds = 0
        Minutes = 1
        Hours = 2
        Days = 3
    End Enum


    ''' <summary>
    ''' Serves both as a placed photoeye in Photoeyes and as a photoeye type in PhotoeyeTypes. For a
    ''' placed one, Type points at another Photoeye whose Name is written as its type; when Type is
    ''' Nothing, "DefaultPhotoeye" is written instead.
    ''' </summary>
    Public Class Photoeye
        Public Name As String
        Public Type As Photoeye
        Private mtimeBlockedTimeout As Time
        Private mtimeClearedTimeout As Time
        Private mpointBeg As Point
        Private mpointEnd As Point

        Public Property BlockedTimeout() As Time
            Get
                BlockedTimeout = mtimeBlockedTimeout
            End Get
            Set(ByVal Value As Time)
                ' A zero timeout is stored as 0.0001 in the same unit, so this setter never stores
                ' exactly 0. For example, Time(0, Seconds) becomes 0.0001 Seconds. A negative
                ' value raises 514 and leaves the old value in place.
                If Value.Value >= 0 Then
                    If Value.Value = 0 Then
                        Value.Value = 0.0001
                    End If
                    mtimeBlockedTimeout = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Unlike BlockedTimeout, zero is stored unchanged here. Only negative values raise 514.
        ''' </summary>
        Public Property ClearedTimeout() As Time
            Get
                ClearedTimeout = mtimeClearedTimeout
            End Get
            Set(ByVal Value As Time)
                If Value.Value >= 0 Then
                    mtimeClearedTimeout = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Begin and end points of a placed photoeye, written as begx through endz on its
        ''' CONVPHOTOEYE line. They are not written for photoeye types.
        ''' </summary>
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
    End Class


    ''' <summary>
    ''' Describes a transfer type. WriteSystem writes each entry of TransferTypes as one
    ''' CONVTRANSFERTYPE line. Properties that were never set keep their zero defaults, and those
    ''' zeros are written as they stand.
    ''' </summary>
    Public Class Transfer
        Public Name As String
        ''' <summary>
        ''' Used only when OtherUseTransfer is VelocityAndMotor. When Nothing, WriteSystem uses
        ''' Motors(0) as the driver.
        ''' </summary>
        Public Motor As Motor
        Private mspaceAheadInductionSpace As Space
        Private mspaceOtherInductionSpace As Space
        Private mtimeBlockedTimeout As Time
        Private mtimeClearedTimeout As Time
        Private mAheadUseTransfer As AmodAheadUseTransfer
        Private mOtherUseTransfer As AmodOtherUseTransfer
        Private mtimeOtherTransferStartTime As Time
        Private mtimeOtherTransferFinishTime As Time
        Private mtimeOtherTransferTime As Time
        Private mvelocityOtherVelocity As Velocity


        Public Property AheadInductionSpace() As Space
            Get
                AheadInductionSpace = mspaceAheadInductionSpace
            End Get
            Set(ByVal Value As Space)
                ' Both parts must be strictly greater than zero; a zero or negative part raises
                ' 514. Until this is set, the field holds 0, 0 and Inches (enum value 0), and
                ' WriteSystem writes "inductsize 0 0 Inches".
                If Value.XloadLength > 0 And Value.PlusDistance > 0 Then
                    mspaceAheadInductionSpace = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Not validated. The value indexes msAmodAheadUseTransfer when WriteSystem runs, so an
        ''' out-of-range value only fails there.
        ''' </summary>
        Public Property AheadUseTransfer() As AmodAheadUseTransfer
            Get
                AheadUseTransfer = mAheadUseTransfer
            End Get
            Set(ByVal value As AmodAheadUseTransfer)
                mAheadUseTransfer = value
            End Set
        End Property
        Public Property OtherInductionSpace() As Space
            Get
                OtherInductionSpace = mspaceOtherInductionSpace
            End Get
            Set(ByVal Value As Space)
                ' Same rule as AheadInductionSpace: both parts must be strictly positive,
                ' otherwise 514 is raised.
                If Value.XloadLength > 0 And Value.PlusDistance > 0 Then
                    mspaceOtherInductionSpace = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property OtherTransferStartTime() As Time
            Get
                OtherTransferStartTime = mtimeOtherTransferStartTime
            End Get
            Set(ByVal Value As Time)
                ' Strictly positive, so zero raises 514 here even though photoeye ClearedTimeout
                ' accepts zero. WriteSystem writes this value after "starttime" with its unit.
                If Value.Value > 0 Then
                    mtimeOtherTransferStartTime = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property OtherTransferFinishTime() As Time
            Get
                OtherTransferFinishTime = mtimeOtherTransferFinishTime
            End Get
            Set(ByVal Value As Time)
                ' Same strictly positive rule. WriteSystem writes this value after "finishtime".
                If Value.Value > 0 Then
                    mtimeOtherTransferFinishTime = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Selects what WriteSystem adds after movemethod. Time adds OtherTransferTime.
        ''' VelocityAndMotor adds OtherTransferVelocity and a driver motor.
        ''' AlignedSectionsVelocityAndMotor adds nothing more.
        ''' </summary>
        Public Property OtherUseTransfer() As AmodOtherUseTransfer
            Get
                OtherUseTransfer = mOtherUseTransfer
            End Get
            Set(ByVal value As AmodOtherUseTransfer)
                mOtherUseTransfer = value
            End Set
        End Property
        Public Property OtherTransferTime() As Time
            Get
                OtherTransferTime = mtimeOtherTransferTime
            End Get
            Set(ByVal Value As Time)
                ' Strictly positive. It is written only when OtherUseTransfer is Time.
                If Value.Value > 0 Then
                    mtimeOtherTransferTime = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property OtherTransferVelocity() As Velocity
            Get
                OtherTransferVelocity = mvelocityOtherVelocity
            End Get
            Set(ByVal Value As Velocity)
                ' Strictly positive. It is written only when OtherUseTransfer is VelocityAndMotor,
                ' as value, distance unit and time unit, followed by the driver name.
                If Value.Value > 0 Then
                    mvelocityOtherVelocity = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Template of motion and spacing settings for sections. WriteSystem writes it as
    ''' CONVSECTIONTYPE, and also repeats the same settings inline on every section whose
    ''' OverrideTypeWriteFlag is True. The numeric setters accept zero and reject negatives with
    ''' 514.
    ''' </summary>
    Public Class SectionType

        Private mobjMotor As Motor
        ''' <summary>
        ''' When non-empty, WriteSystem writes this string as the motor instead of Motor.Name, so
        ''' the name does not need to match an entry in Motors.
        ''' </summary>
        Private msMotorName As String
        Public Accumulation As Boolean
        Public AlignLoad As AmodAlign
        Private msName As String
        Private mudtWidth As Distance
        Private mudtFixedIntervalSize As Distance
        Private mudtVelocity As Velocity
        Private mudtAcceleration As Acceleration
        Private mudtDeceleration As Acceleration
        Private mudtStoppingSpace As Space
        Private mudtMovingSpace As Space
        Private mudtInductionSpace As Space
        Private miNavigationFactor As Integer

        Public Property MotorName() As String
            Get
                MotorName = msMotorName
            End Get
            Set(ByVal Value As String)
                ' Spaces become underscores so that the name stays a single token on the
                ' space-separated output line. For example, "Main Drive" is stored as
                ' "Main_Drive". No other validation is applied.
                Value = Replace(Value, " ", "_")
                msMotorName = Value
            End Set
        End Property
        Public Property Motor() As Motor
            Get
                ' With no motor assigned, the getter returns whatever is at index 0 of the Shared
                ' Motors list at read time. Removing or reordering motors changes the result.
                If mobjMotor Is Nothing Then
                    Motor = Motors(0)
                Else
                    Motor = mobjMotor
                End If
            End Get
            Set(ByVal Value As Motor)
                mobjMotor = Value
            End Set
        End Property
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                ' ValidateName requires a leading letter, at most 24 characters, and only letters,
                ' digits or underscores after that. A failing name raises 513 and keeps the old
                ' name.
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_NAME, Me)
                End If
            End Set
        End Property
        Public Property Velocity() As Velocity
            Get
                Velocity = mudtVelocity
            End Get
            Set(ByVal Value As Velocity)
                ' Zero is accepted, so a section type can be written with "vel 0"; only a negative
                ' value raises 514.
                If Value.Value >= 0 Then
                    mudtVelocity = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property Acceleration() As Acceleration
            Get
                Acceleration = mudtAcceleration
            End Get
            Set(ByVal Value As Acceleration)
                If Value.Value >= 0 Then
                    mudtAcceleration = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property Deceleration() As Acceleration
            Get
                Deceleration = mudtDeceleration
            End Get
            Set(ByVal Value As Acceleration)
                If Value.Value >= 0 Then
                    mudtDeceleration = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property FixedIntervalSize() As Distance
            Get
                FixedIntervalSize = mudtFixedIntervalSize
            End Get
            Set(ByVal Value As Distance)
                ' Same non-negative rule as Width. Zero is allowed.
                If Value.Value >= 0 Then
                    mudtFixedIntervalSize = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property Width() As Distance
            Get
                Width = mudtWidth
            End Get
            Set(ByVal Value As Distance)
                If Value.Value >= 0 Then
                    mudtWidth = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property StoppingSpace() As Space
            Get
                StoppingSpace = mudtStoppingSpace
            End Get
            Set(ByVal Value As Space)
                ' Both parts may be zero, unlike Transfer spaces, which must be strictly positive.
                ' Either part being negative raises 514.
                If Value.XloadLength >= 0 And Value.PlusDistance >= 0 Then
                    mudtStoppingSpace = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property MovingSpace() As Space
            Get
                MovingSpace = mudtMovingSpace
            End Get
            Set(ByVal Value As Space)
                If Value.XloadLength >= 0 And Value.PlusDistance >= 0 Then
                    mudtMovingSpace = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        Public Property InductionSpace() As Space
            Get
                InductionSpace = mudtInductionSpace
            End Get
            Set(ByVal Value As Space)
                If Value.XloadLength >= 0 And Value.PlusDistance >= 0 Then
                    mudtInductionSpace = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Written after "nav" on section and section-type lines. Negative values raise 514.
        ''' </summary>
        Public Property NavigationFactor() As Integer
            Get
                NavigationFactor = miNavigationFactor
            End Get
            Set(ByVal Value As Integer)
                If Value >= 0 Then
                    miNavigationFactor = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property
    End Class


    ''' <summary>
    ''' A single conveyor segment, either a straight line or an arc. It holds its own stations, and
    ''' its Default SectionType supplies the motion settings that WriteSystem writes.
    ''' </summary>
    Public Class Section
        Public Name As String
        ''' <summary>
        ''' A reference, not a copy, so changing a SectionType's properties changes the output of
        ''' every section that points at it.
        ''' </summary>
        Public [Default] As SectionType
        Public Type As AmodSection = AmodSection.Line
        Private mpointCen As Point
        Private mpointBeg As Point
        Private mpointEnd As Point
        Private mvectorUp As Vector
        Private mdAngle As Double
        Private mdRadius As Double
        ''' <summary>
        ''' Each section gets its own station list when it is created. AddStaion is the route that
        ''' checks distances before adding to it.
        ''' </summary>
        Public StationsCollection As StationCollection = New StationCollection
        ''' <summary>
        ''' True by default. In that case WriteSystem writes "type DefaultSection" followed by every
        ''' setting of Default; False writes only Default's name as the type.
        ''' </summary>
        Public OverrideTypeWriteFlag As Boolean = True


        ''' <summary>
        ''' Used only by arcs. The center sets the radius through the distance to Beg and is written
        ''' as cenx, ceny and cenz.
        ''' </summary>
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
        ''' <summary>
        ''' Lines take this vector from the caller; AddArc always sets (0, 0, 1).
        ''' </summary>
        Public Property Up() As Vector
            Get
                Up = mvectorUp
            End Get
            Set(ByVal Value As Vector)
                mvectorUp = Value
            End Set
        End Property
        Public ReadOnly Property FullName() As String
            Get
                ' Joins the Shared system name and the section name with a colon. For example,
                ' system "Line1" and section "S1" give "Line1:S1".
                FullName = msSystemName & ":" & Name
            End Get
        End Property
        Public Property Angle() As Double
            Get
                Angle = mdAngle
            End Get
            Set(ByVal Value As Double)
                mdAngle = Value
            End Set
        End Property
        Public Property Radius() As Double
            Get
                ' A stored radius of zero or less is replaced with the distance from Cen to Beg
                ' and cached. For example, Cen (0,0,0) and Beg (3,4,0) give 5. After that, moving
                ' Cen or Beg does not change the result unless Radius is set back to 0 or below.
                If mdRadius <= 0 Then
                    mdRadius = ((mpointCen.X - mpointBeg.X) ^ 2 + (mpointCen.Y - mpointBeg.Y) ^ 2 + (mpointCen.Z - mpointBeg.Z) ^ 2) ^ 0.5
                End If
                Radius = mdRadius
            End Get
            Set(ByVal Value As Double)
                mdRadius = Value
            End Set
        End Property
        Public ReadOnly Property Length() As Double
            Get
                If Type = AmodSection.Line Then
                    ' Straight-line distance between Beg and End. For example, (0,0,0) to (3,4,0)
                    ' gives 5.
                    Length = Math.Abs((((mpointBeg.X - mpointEnd.X) ^ 2 + (mpointBeg.Y - mpointEnd.Y) ^ 2 + (mpointBeg.Z - mpointEnd.Z) ^ 2) ^ 0.5))
                Else  'AmodSection.Arc
                    ' Arc length, taking Angle in degrees. For example, Angle 90 with radius 2
                    ' gives 90/360 × 2π × 2 ≈ 3.1416. Abs keeps the length positive when the angle
                    ' is negative.
                    Length = Math.Abs(mdAngle / 360 * 2 * Math.PI * Radius)
                End If
            End Get
        End Property


        ''' <summary>
        ''' A distance within 0.00001 of Length is snapped to exactly Length, and then 0 to Length
        ''' inclusive is accepted. For example, with Length 10, a distance of 10.000004 is stored as
        ''' 10, while 10.1 or -1 raises 514. A photoeye name that is not found in Photoeyes leaves
        ''' the station's Photoeye as Nothing.
        ''' </summary>
        Public Sub AddStaion(ByVal Name As String, ByVal Distance As Double, Optional ByVal Capacity As Integer = -1, Optional ByVal LoadLeavesWhen As AmodLoadLeavesStation = AmodLoadLeavesStation.NoRestriction, Optional ByVal Photoeye As String = Nothing, Optional ByVal Align As AmodAlignLoad = AmodAlignLoad.LeadingEdge)
            'check our distance against the lenth of the section

            'Loation withIn value
            If AMODSYSConveyor.WithIn(Distance, Me.Length, 0.00001) Then Distance = Me.Length
            '*****************

            If Distance > Me.Length Or Distance < 0 Then
                Err.Raise(mINVALID_VALUE, Me)
            Else
                StationsCollection.Add(Name, Distance, Capacity, LoadLeavesWhen, Photoeye, Align)
            End If

        End Sub 'ADDStation
        ''' <summary>
        ''' Only Station.Name is taken from the argument; a new Station is stored. This overload
        ''' does not snap the distance. The new station keeps Capacity 0 and Type Nothing, so
        ''' WriteSystem writes it with "cap 0" and "release norestriction".
        ''' </summary>
        Public Sub AddStaion(ByVal Station As Station, ByVal Distance As Double, ByVal Align As AmodAlignLoad)
            'check our distance against the lenth of the section

            If Distance > Me.Length Or Distance < 0 Then
                Err.Raise(mINVALID_VALUE, Me)
            Else
                StationsCollection.Add(Station.Name, Distance, Align)
            End If

        End Sub 'addstation

    End Class


    ''' <summary>
    ''' Serves both as a station on a section and as a station type in StationTypes. For each use,
    ''' WriteSystem reads a different subset of its fields.
    ''' </summary>
    Public Class Station
        Public Name As String
        ''' <summary>
        ''' When Nothing, WriteSystem writes the name of StationTypes(0) as the type, followed by
        ''' this station's own release, align and cap tokens. Otherwise only Type.Name is written.
        ''' </summary>
        Public Type As Station
        Public Section As Section
        ''' <summary>
        ''' Position along the owning section, in the system's distance unit. It is written after
        ''' "at &lt;section name&gt;".
        ''' </summary>
        Public Distance As Double
        Public LoadLeavesStationWhen As AmodLoadLeavesStation
        Public Align As AmodAlignLoad
        Public Photoeye As Photoeye
        Public OverrideTypeWriteFlag As Boolean = True
        Private miCapacity As Integer

        Public Property Capacity() As Integer
            Get
                Capacity = miCapacity
            End Get
            Set(ByVal Value As Integer)
                ' -1 means no capacity, and WriteSystem then omits the cap token. Zero and
                ' positive values are written as "cap N". Anything below -1 raises 514.
                If Value >= -1 Then
                    miCapacity = Value
                Else
                    Err.Raise(mINVALID_VALUE, Me)
                End If
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Unlike the CollectionBase-based collections below, this one wraps a Visual Basic Collection
    ''' keyed by section name. Its integer indexes therefore start at 1.
    ''' </summary>
    Public Class SectionCollection : Implements IEnumerable
        Private mcol As New Collection

        ''' <summary>
        ''' Lets For Each in WriteSystem walk the sections in the order they were added.
        ''' </summary>
        Public Overridable Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function
        Public Sub Add(ByVal Section As Section)
            Dim newSection As Section
            Dim newSectionType As SectionType
            Dim name As String

            'make sure name is not a duplicate
            name = Section.Name
            For Each newSection In mcol
                ' Equals compares case-sensitively, so "S1" and "s1" both pass this loop.
                ' Collection keys ignore case, though, so mcol.Add then throws for the second one.
                ' A Nothing name throws NullReferenceException here.
                If name.Equals(newSection.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next

            'if no error and name is not a dup then add it to the collection
            newSection = New Section
            ' The stored item is the caller's own Section object, and its Default keeps pointing
            ' at the same SectionType. Later changes made by the caller show up in the output.
            newSection = Section
            newSectionType = New SectionType
            newSectionType = newSection.Default
            newSection.Default = newSectionType
            mcol.Add(newSection, name)
        End Sub
        ''' <summary>
        ''' Builds a Line section with the given type, end points and up vector, and stores it under
        ''' Name. It returns the stored object so the caller can add stations to it.
        ''' </summary>
        Public Function AddLine(ByVal Name As String, ByVal [Default] As SectionType, ByVal Begin As Point, ByVal [End] As Point, ByVal Up As Vector) As Section
            Dim newSection, tmpSection As Section
            Dim newSectionType As SectionType


            'make sure name is not a duplicate
            For Each tmpSection In mcol
                ' A duplicate name raises 513 before anything is created, so the collection is
                ' left unchanged.
                If Name.Equals(tmpSection.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next

            'if no error and name is not a dup then add it to the collection
            tmpSection = New Section
            mSectionType = New SectionType
            newSectionType = [Default]
            tmpSection.Name = Name
            tmpSection.Default = newSectionType
            tmpSection.Beg = Begin
            tmpSection.End = [End]
            tmpSection.Up = Up
            ' Keyed by Name, so Item(Name) and Remove(Name) can find this section later.
            mcol.Add(tmpSection, Name)
            newSection = tmpSection
            AddLine = newSection


        End Function
        ''' <summary>
        ''' Builds an Arc section from its begin point, center and sweep angle in degrees; End is
        ''' never set. For example, Beg (5,0,0), Cen (0,0,0) and Angle 180 give radius 5 and length
        ''' 5π ≈ 15.71.
        ''' </summary>
        Public Function AddArc(ByVal Name As String, ByVal [Default] As SectionType, ByVal Begin As Point, ByVal Center As Point, ByVal Angle As Double) As Section
            Dim newSection, tmpSection As Section


            'make sure name is not a duplicate
            For Each tmpSection In mcol
                If Name.Equals(tmpSection.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next

            'if no error and name is not a dup then add it to the collection
            mSection = New Section
            mSection.Type = AmodSection.Arc
            mSectionType = New SectionType
            mSectionType = [Default]
            mSection.Name = Name
            mSection.Default = mSectionType
            mSection.Beg = Begin
            mSection.Cen = Center
            mSection.Angle = Angle
            mSection.Up = New Vector(0, 0, 1)
            mcol.Add(mSection, Name)
            newSection = mSection
            AddArc = newSection

        End Function
        ''' <summary>
        ''' Uses 1-based indexes. With three sections, only 1 to 3 are valid, and anything else
        ''' raises 516.
        ''' </summary>
        Public Sub Remove(ByVal index As Integer)
            If index > mcol.Count Or index < 1 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                mcol.Remove(index)
            End If
        End Sub
        ''' <summary>
        ''' A missing key makes Collection.Remove throw, and that exception is turned into error
        ''' 516.
        ''' </summary>
        Public Sub Remove(ByVal key As String)
            Try
                mcol.Remove(key)
            Catch
                Err.Raise(mINVALID_INDEX, Me)
            End Try
        End Sub
        ''' <summary>
        ''' Returns True when a section with this key already exists and False when the lookup
        ''' throws. The result is returned as an Object holding a Boolean.
        ''' </summary>
        Public Function ValidName(ByVal key As String) As Object
            Dim Tester As Object
            ValidName = True
            Try
                Tester = mcol.Item(key)
            Catch
                ValidName = False
            End Try
        End Function
        ''' <summary>
        ''' Lookup by key ignores case. A missing key throws from the underlying Collection.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal key As String) As Section
            Get
                Item = CType(mcol.Item(key), Section)
            End Get
        End Property
        ''' <summary>
        ''' Uses a 1-based index, as the underlying Collection does.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                Item = CType(mcol.Item(index), Section)
            End Get
        End Property
    End Class


        ''' <summary>
        ''' A 0-based list. Duplicate names are found by a case-sensitive linear scan that raises
        ''' 513.
        ''' </summary>
        Public Class SectionTypeCollection : Inherits CollectionBase

            Sub New()

            End Sub

            Public Sub Add(ByVal SectionType As SectionType)
                Dim newSection As SectionType
                Dim name As String
                name = SectionType.Name
                For Each newSection In List
                    If name.Equals(newSection.Name) Then
                        Err.Raise(mINVALID_NAME, Me)
                    End If
                Next
                List.Add(SectionType)
            End Sub
            ''' <summary>
            ''' The name passes through the SectionType.Name setter, so an invalid name raises 513
            ''' before anything is added.
            ''' </summary>
            Public Sub Add(ByVal Name As String)
                Dim newSection, currentSection As SectionType
                For Each currentSection In List
                    If Name.Equals(currentSection.Name) Then
                        Err.Raise(mINVALID_NAME, Me)
                    End If
                Next
                newSection = New SectionType
                newSection.Name = Name
                List.Add(newSection)
            End Sub
            ''' <summary>
            ''' Uses 0-based indexes. With three entries, only 0 to 2 are valid, and anything else
            ''' raises 516.
            ''' </summary>
            Public Sub Remove(ByVal index As Integer)
                If index > Count - 1 Or index < 0 Then
                    Err.Raise(mINVALID_INDEX, Me)
                Else
                    List.RemoveAt(index)
                End If
            End Sub
            Default Public ReadOnly Property Item(ByVal index As Integer) As SectionType
                Get
                    Item = CType(List.Item(index), SectionType)
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Used both for PhotoeyeTypes and for placed Photoeyes. The name is a public field, so
        ''' unlike SectionType and Motor no name validation happens here.
        ''' </summary>
        Public Class PhotoeyeCollection : Inherits CollectionBase

            Sub New()

            End Sub
            Public Sub Add(ByVal Photoeye As Photoeye)
                Dim currentPhotoeye As Photoeye
                Dim name As String
                name = Photoeye.Name
                For Each currentPhotoeye In List
                    If name.Equals(currentPhotoeye.Name) Then
                        Err.Raise(mINVALID_NAME, Me)
                    End If
                Next
                List.Add(Photoeye)
            End Sub
            Public Sub Add(ByVal Name As String, ByVal BlockedTimeout As Time, ByVal ClearedTimeout As Time, ByVal Begin As Point, ByVal [End] As Point)
                Dim newPhotoeye, currentPhotoeye As Photoeye
                For Each currentPhotoeye In List
                    If Name.Equals(currentPhotoeye.Name) Then
                        Err.Raise(mINVALID_NAME, Me)
                    End If
                Next
                ' Negative timeouts are rejected before the object is built, so nothing is added.
                ' A zero BlockedTimeout still becomes 0.0001 through the property setter.
                If BlockedTimeout.Value < 0 Or ClearedTimeout.Value < 0 Then
                    Err.Raise(mINVALID_VALUE, Me)
                End If
                newPhotoeye = New Photoeye
                newPhotoeye.Name = Name
                newPhotoeye.BlockedTimeout = BlockedTimeout
                newPhotoeye.ClearedTimeout = ClearedTimeout
                newPhotoeye.Beg = Begin
                newPhotoeye.End = [End]
                List.Add(newPhotoeye)

            End Sub
            ''' <summary>
            ''' The new photoeye keeps zero timeouts in Seconds, because the setters are bypassed.
            ''' For example, the constructor's "DefaultPhotoeye" is written as "blocktimeout 0
            ''' Seconds  cleartimeout 0 Seconds".
            ''' </summary>
            Public Sub Add(ByVal Name As String)
                Dim newPhotoeye, currentPhotoeye As Photoeye
                For Each currentPhotoeye In List
                    If Name.Equals(currentPhotoeye.Name) Then
                        Err.Raise(mINVALID_NAME, Me)
                    End If
                Next
                newPhotoeye = New Photoeye
                newPhotoeye.Name = Name
                List.Add(newPhotoeye)
            End Sub
            ''' <summary>
            ''' Uses 0-based indexes. Out-of-range values raise 516.
            ''' </summary>
            Public Sub Remove(ByVal index As Integer)
                If index > Count - 1 Or index < 0 Then
                    Err.Raise(mINVALID_INDEX, Me)
                Else
                    List.RemoveAt(index)
                End If
            End Sub
            Default Public ReadOnly Property Item(ByVal index As Integer) As Photoeye
                Get
                    Item = CType(List.Item(index), Photoeye)
                End Get
            End Property
            ''' <summary>
            ''' Linear, case-sensitive search. When nothing matches, the getter ends without Return
            ''' and yields Nothing, so callers such as StationCollection.Add receive Nothing.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal Name As String) As Photoeye
                Get
                    Dim currentPhotoeye As Photoeye
                    For Each currentPhotoeye In List
                        If Name.Equals(currentPhotoeye.Name) Then
                            Return currentPhotoeye
                        End If
                    Next

                End Get
            End Property

        End Class

    ''' <summary>
    ''' A 0-based list of motors. Index 0 is the fallback for SectionType.Motor and for transfer
    ''' drivers, so removing it changes which motor those fall back to.
    ''' </summary>
    Public Class MotorCollection : Inherits CollectionBase

        Sub New()

        End Sub
        Public Sub Add(ByVal Motor As Motor)
            Dim currentMotor As Motor
            Dim name As String
            name = Motor.Name
            For Each currentMotor In List
                If name.Equals(currentMotor.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            List.Add(Motor)
        End Sub
        ''' <summary>
        ''' The name goes through the Motor.Name setter, so an invalid name raises 513 before
        ''' anything is added.
        ''' </summary>
        Public Sub Add(ByVal Name As String)
            Dim newMotor, currentMotor As Motor
            For Each currentMotor In List
                If Name.Equals(currentMotor.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            newMotor = New Motor
            newMotor.Name = Name
            List.Add(newMotor)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As Motor
            Get
                Item = CType(List.Item(index), Motor)
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Its Add overloads are Protected Friend, so callers outside this assembly add stations
    ''' through Section.AddStaion, which checks the distance first.
    ''' </summary>
    Public Class StationCollection : Inherits CollectionBase

        Sub New()

        End Sub
        Protected Friend Sub Add(ByVal Station As Station)
            Dim currentStation As Station
            Dim name As String
            name = Station.Name
            For Each currentStation In List
                If name.Equals(currentStation.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            List.Add(Station)

        End Sub
        ''' <summary>
        ''' The photoeye name is resolved once, at add time, against the Shared Photoeyes list. Type
        ''' is Nothing, so WriteSystem writes this station's own settings. A Capacity below -1
        ''' raises 514 before List.Add runs, so nothing is stored.
        ''' </summary>
        Protected Friend Sub Add(ByVal Name As String, ByVal Distance As Double, Optional ByVal Capacity As Integer = -1, Optional ByVal LoadLeavesWhen As AmodLoadLeavesStation = AmodLoadLeavesStation.NoRestriction, Optional ByVal Photoeye As String = Nothing, Optional ByVal Align As AmodAlignLoad = AmodAlignLoad.LeadingEdge)
            Dim newStation, currentStation As Station
            For Each currentStation In List
                If Name.Equals(currentStation.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            newStation = New Station
            newStation.Name = Name
            newStation.Distance = Distance
            newStation.Capacity = Capacity
            newStation.LoadLeavesStationWhen = LoadLeavesWhen
            newStation.Type = Nothing
            If Photoeye IsNot Nothing Then newStation.Photoeye = Photoeyes.Item(Photoeye)
            newStation.Align = Align
            List.Add(newStation)

        End Sub
        ''' <summary>
        ''' Sets only Name, Distance and Align. Capacity stays 0 and Type stays Nothing.
        ''' </summary>
        Protected Friend Sub Add(ByVal Name As String, ByVal Distance As Double, ByVal Align As AmodAlignLoad)
            Dim newStation, currentStation As Station
            For Each currentStation In List
                If Name.Equals(currentStation.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            newStation = New Station
            newStation.Name = Name
            newStation.Distance = Distance
            newStation.Align = Align
            List.Add(newStation)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As Station
            Get
                Item = CType(List.Item(index), Station)
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Holds Station objects that act as station types. Each one is written as a CONVSTATIONTYPE
    ''' line, and index 0 gives the type name for stations that have no Type.
    ''' </summary>
    Public Class StationTypeCollection : Inherits CollectionBase

        Sub New()

        End Sub
        Public Sub Add(ByVal Station As Station)
            Dim newStation As Station
            Dim name As String
            name = Station.Name
            For Each newStation In List
                If name.Equals(newStation.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            List.Add(Station)

        End Sub
        Public Sub Add(ByVal Name As String)
            Dim newStation, currentStation As Station
            For Each currentStation In List
                If Name.Equals(currentStation.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            ' Capacity -1 makes WriteSystem omit the cap token for this type, and its other fields
            ' keep their zero enum defaults. For example, "DefaultStation" is written with
            ' "release norestriction align leading".
            newStation = New Station
            newStation.Name = Name
            newStation.Capacity = -1
            List.Add(newStation)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As Station
            Get
                Item = CType(List.Item(index), Station)
            End Get
        End Property

    End Class


    Public Class TransferCollection : Inherits CollectionBase

        Sub New()

        End Sub
        Public Sub Add(ByVal Transfer As Transfer)
            Dim currentTransfer As Transfer
            Dim name As String
            name = Transfer.Name
            For Each currentTransfer In List
                If name.Equals(currentTransfer.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            List.Add(Transfer)
        End Sub
        ''' <summary>
        ''' The new transfer keeps every unset field at its zero default, and WriteSystem writes
        ''' those zeros as they stand.
        ''' </summary>
        Public Sub Add(ByVal Name As String)
            Dim newTransfer, currentTransfer As Transfer
            For Each currentTransfer In List
                If Name.Equals(currentTransfer.Name) Then
                    Err.Raise(mINVALID_NAME, Me)
                End If
            Next
            newTransfer = New Transfer
            newTransfer.Name = Name
            List.Add(newTransfer)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As Transfer
            Get
                Item = CType(List.Item(index), Transfer)
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Holds only a validated name. WriteSystem writes each motor as "CONVMOTOR name &lt;Name&gt;
    ''' type DefaultMotor".
    ''' </summary>
    Public Class Motor
        Private msName As String
        Public Property Name() As String
            Get
                Name = msName
            End Get
            Set(ByVal Value As String)
                If ValidateName(Value) Then
                    msName = Value
                Else
                    Err.Raise(mINVALID_NAME, Me)
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Replaces every Shared collection, which affects all existing instances too, and seeds each
    ''' with one named default entry at index 0. The name is stored without ValidateName, unlike the
    ''' SystemName setter.
    ''' </summary>
    Sub New(ByVal Name As String)

        SectionTypes = New SectionTypeCollection
        SectionTypes.Add("DefaultSection")

        StationTypes = New StationTypeCollection
        StationTypes.Add("DefaultStation")

        PhotoeyeTypes = New PhotoeyeCollection
        PhotoeyeTypes.Add("DefaultPhotoeye")

        TransferTypes = New TransferCollection
        TransferTypes.Add("DefaultTransfer")

        Sections = New SectionCollection
        Transfers = New TransferCollection
        Photoeyes = New PhotoeyeCollection
        Motors = New MotorCollection
        ' This must be at index 0, because SectionType.Motor and WriteSystem fall back to
        ' Motors(0).
        Motors.Add("MotorDefault")

        msSystemName = Name

    End Sub

    ''' <summary>
    ''' Builds the whole file in memory and writes it in one step, so an error raised while building
    ''' leaves any existing file untouched. Path is effectively required: Directory.Exists returns
    ''' False for Nothing, which raises 517. Overwrite defaults to True.
    ''' </summary>
    Public Sub WriteSystem(Optional ByVal SystemName As String = Nothing, Optional ByVal Path As String = Nothing, Optional ByVal Overwrite As Boolean = True)
        Dim amodOutput As System.IO.StreamWriter
        Dim text As System.Text.StringBuilder = New System.Text.StringBuilder  'String we will build
        Dim currentMotor As Motor, currentPhotoeye As Photoeye, currentSection As Section, currentSectionType As SectionType
        Dim currentStation As Station, stationtype As Station, currentTransfer As Transfer

        Dim nonDefaultName As String            'refers to non default typesname variable
        Dim nonDefaultTypeName As String        'variable used to for non default types
        Dim defaultName As String               'refers to default type's name variable
        Dim defaultTypeName As String           'use for first default type
        Dim accumulationName As String          'will temporarily hold the accumulation settings
        Dim command As String
        Dim motorName As String

        Dim fullPath As String                  'complete file path and name


        'check if path exist if it doesn't throw an error
        If System.IO.Directory.Exists(Path) = False Then Err.Raise(mINVALID_PATH, Me)
        ' The file name is Path\SystemName.asy, built from the parameter; left out, it falls
        ' back to the SystemName property. Example: "C:\Models" and "Line1" give "C:\Models\Line1.asy".
        If SystemName Is Nothing Then SystemName = msSystemName
        fullPath = Path & "\" & SystemName & ".asy"

        'check if overwrite is false and if so make sure file doesn't exist
        If Overwrite = False And System.IO.File.Exists(fullPath) Then Err.Raise(mINVALID_FILEALREADYEXISTS, Me)


        'This statement begins to write system type
        text.Append("SYSTYPE Conveyor" & vbCrLf)  'necessary otherwise wconveyor will not work
        ' For example, the default units produce "UNITS Feet Seconds".
        text.Append("UNITS " & ConvertUnit2String(DistanceUnit) & " " & ConvertUnit2String(TimeUnit) & vbCrLf)
        text.Append("SYSDEF limit Infinite timeout " & AlternateTimeOut & " " & ConvertUnit2String(AlternateTimeOutUnit) & "  confname Config1" & vbCrLf)
        text.Append("FLAGS System NoColor" & vbCrLf)
        text.Append(vbTab & "Text NoColor Sections GTemplate NoColor SectionNames NoColor Direction NoColor Stations NoColor StationNames NoColor" & vbCrLf)
        text.Append(vbTab & "Transfers NoColor Loads NoColor Photoeyes NoColor PhotoeyeNames NoColor FixedInterval NoColor" & vbCrLf)
        text.Append("CONVDEF UserId 7" & vbCrLf)
        ' These NEXT lines name the default entries that the constructor seeds (DefaultSection,
        ' DefaultStation, DefaultTransfer, MotorDefault, DefaultPhotoeye).
        text.Append(vbTab & "NEXTSEC name sec1 type DefaultSection" & vbCrLf)
        text.Append(vbTab & "NEXTSTA name sta1 type DefaultStation" & vbCrLf)
        text.Append(vbTab & "NEXTTRAN name tran1 type DefaultTransfer" & vbCrLf)
        text.Append(vbTab & "NEXTMOTOR name MotorDefault type DefaultMotor" & vbCrLf)
        text.Append(vbTab & "NEXTPHOTOEYE name photoeye1 type DefaultPhotoeye" & vbCrLf)

        ' For example, Round_Robin produces "ALTERNATE RoundRobin EXTRASECTIONWIDTH 0 Feet".
        Select Case AlternateType
            Case AmodAlternateType.Branch
                command = "BranchAlt"
            Case AmodAlternateType.Round_Robin
                command = "RoundRobin"
            Case Else
                command = "NONE"
        End Select
        text.Append(vbTab & "ALTERNATE " & command & " EXTRASECTIONWIDTH 0 Feet" & vbCrLf)  'basic command to

        ' With the field defaults, this produces "CONVTOL minang 450 maxang 1350".
        text.Append(vbTab & "CONVTOL minang " & MinTransferAngle & " maxang " & MaxTransferAngle & vbCrLf)

        'add all our motor names only example, length, width,
        For Each currentMotor In Motors
            ' Every motor is written with the same type, whatever it is used for.
            text.Append("CONVMOTOR name " & currentMotor.Name & " type DefaultMotor" & vbCrLf)
        Next

        'print out the different photoeye types, not the photoeye locations
        For Each currentPhotoeye In PhotoeyeTypes
            ' Types carry only timeouts. Positions are written only for placed photoeyes, further
            ' down.
            text.Append("CONVPHOTOEYETYPE name " & currentPhotoeye.Name & " blocktimeout " & currentPhotoeye.BlockedTimeout.Value & " " & ConvertUnit2String(currentPhotoeye.BlockedTimeout.Time) & "  cleartimeout " & currentPhotoeye.ClearedTimeout.Value & " " & ConvertUnit2String(currentPhotoeye.ClearedTimeout.Time) & vbCrLf)
        Next

        'add all our transfer types
        For Each currentTransfer In TransferTypes
            ' Restarts command for each transfer type. Every piece begins with a space so that it
            ' can be appended directly after the inductsize tokens.
            command = " speedadjust " & msAmodAheadUseTransfer(currentTransfer.AheadUseTransfer)
            command = command & " starttime " & currentTransfer.OtherTransferStartTime.Value & " " & ConvertUnit2String(currentTransfer.OtherTransferStartTime.Time)
            command = command & " finishtime " & currentTransfer.OtherTransferFinishTime.Value & " " & ConvertUnit2String(currentTransfer.OtherTransferFinishTime.Time)

            'sort through the remaing differences in UseType
            Select Case currentTransfer.OtherUseTransfer
                Case AmodOtherUseTransfer.AlignedSectionsVelocityAndMotor
                    command = command & " movemethod " & msAmodOtherUseTransfer(currentTransfer.OtherUseTransfer)
                Case AmodOtherUseTransfer.Time
                    command = command & " movemethod " & msAmodOtherUseTransfer(currentTransfer.OtherUseTransfer) & " " & currentTransfer.OtherTransferTime.Value & " " & ConvertUnit2String(currentTransfer.OtherTransferTime.Time)
                Case AmodOtherUseTransfer.VelocityAndMotor
                    ' A transfer with no motor of its own uses Motors(0) as its driver.
                    If currentTransfer.Motor IsNot Nothing Then motorName = currentTransfer.Motor.Name Else motorName = Motors(0).Name
                    command = command & " movemethod " & msAmodOtherUseTransfer(currentTransfer.OtherUseTransfer) & " " & currentTransfer.OtherTransferVelocity.Value & " " & ConvertUnit2String(currentTransfer.OtherTransferVelocity.Distance) & " " & ConvertUnit2String(currentTransfer.OtherTransferVelocity.Time) & " driver " & motorName
            End Select

            ' Only AheadInductionSpace is written here, as inductsize. For example, an untouched
            ' transfer type begins "CONVTRANSFERTYPE name DefaultTransfer inductsize 0 0 Inches
            ' speedadjust Both".
            text.Append("CONVTRANSFERTYPE name " & currentTransfer.Name & " inductsize " & currentTransfer.AheadInductionSpace.XloadLength & " " & currentTransfer.AheadInductionSpace.PlusDistance & " " & ConvertUnit2String(currentTransfer.AheadInductionSpace.PlusDistanceUnit) & command & vbCrLf)
        Next

        'add All of our section properties
        For Each currentSectionType In SectionTypes
            'CONVSECTION name s name type ModA[:ModBName] width feet vel n feet sec acc n feet sec sec dec n feet sec sec accum none load stopsize 5 4 feet movesize 5 4 feet align leading nav 0

            command = "CONVSECTIONTYPE name " & currentSectionType.Name
            ' Accumulation maps to the accum token: "load" when True and "none" when False.
            If currentSectionType.Accumulation = True Then accumulationName = "load" Else accumulationName = "none"
            ' Visual Basic treats an empty string as equal to vbNullString, so both Nothing and ""
            ' fall back to the Motor object's name.
            If currentSectionType.MotorName = vbNullString Then motorName = currentSectionType.Motor.Name Else motorName = currentSectionType.MotorName

            ' The order of the tokens is fixed: motor, width, vel, acc, dec, accum, stopsize,
            ' movesize, inductsize, align, nav. Each value is followed by its unit names.
            command = command & " motor " & motorName & " width " & currentSectionType.Width.Value & " " & ConvertUnit2String(currentSectionType.Width.Distance) & " vel " & currentSectionType.Velocity.Value & " " & ConvertUnit2String(currentSectionType.Velocity.Distance) & " " & ConvertUnit2String(currentSectionType.Velocity.Time) & " acc " & currentSectionType.Acceleration.Value & " " & ConvertUnit2String(currentSectionType.Acceleration.Distance) & " " & ConvertUnit2String(currentSectionType.Acceleration.Time1) & " " & ConvertUnit2String(currentSectionType.Acceleration.Time2) & " dec " & currentSectionType.Deceleration.Value & " " & ConvertUnit2String(currentSectionType.Deceleration.Distance) & " " & ConvertUnit2String(currentSectionType.Deceleration.Time1) & " " & ConvertUnit2String(currentSectionType.Deceleration.Time2) & " accum " & accumulationName & "  stopsize " & currentSectionType.StoppingSpace.XloadLength & " " & currentSectionType.StoppingSpace.PlusDistance & " " & ConvertUnit2String(currentSectionType.StoppingSpace.PlusDistanceUnit) & "  movesize " & currentSectionType.MovingSpace.XloadLength & " " & currentSectionType.MovingSpace.PlusDistance & " " & ConvertUnit2String(currentSectionType.MovingSpace.PlusDistanceUnit) & " inductsize " & currentSectionType.InductionSpace.XloadLength & " " & currentSectionType.InductionSpace.PlusDistance & " " & ConvertUnit2String(currentSectionType.InductionSpace.PlusDistanceUnit) & " align " & msAmodAlign(currentSectionType.AlignLoad) & " nav " & currentSectionType.NavigationFactor & " "
            text.Append(command & vbCrLf)
        Next


        'next add all our station types
        For Each stationtype In StationTypes
            ' -1 leaves the cap token out entirely; any other capacity, including 0, is written as
            ' " cap N".
            If stationtype.Capacity = -1 Then
                nonDefaultTypeName = ""
            Else
                nonDefaultTypeName = " cap " & stationtype.Capacity
            End If

            defaultTypeName = " release " & msAmodLoadLeavesStation(stationtype.LoadLeavesStationWhen)
            ' Only PhotoeyeClear with a resolved photoeye appends the name.
            ' DownstreamPhotoeyeClear writes only "downstreamphoto".
            If stationtype.LoadLeavesStationWhen = AmodLoadLeavesStation.PhotoeyeClear And stationtype.Photoeye IsNot Nothing Then
                defaultTypeName = defaultTypeName & " " & stationtype.Photoeye.Name

            End If

            command = "CONVSTATIONTYPE name " & stationtype.Name & defaultTypeName & " align " & msAmodAlignLoad(stationtype.Align) & nonDefaultTypeName
            text.Append(command & vbCrLf)
        Next


        'add all photoeyes
        For Each currentPhotoeye In Photoeyes
            ' A photoeye with no Type is written as type DefaultPhotoeye. Either way, its own
            ' timeouts and positions follow the type.
            If currentPhotoeye.Type Is Nothing Then
                text.Append("CONVPHOTOEYE name " & currentPhotoeye.Name & " type DefaultPhotoeye blocktimeout " & currentPhotoeye.BlockedTimeout.Value & " " & ConvertUnit2String(currentPhotoeye.BlockedTimeout.Time) & " cleartimeout " & currentPhotoeye.ClearedTimeout.Value & " " & ConvertUnit2String(currentPhotoeye.ClearedTimeout.Time) & " begx " & currentPhotoeye.Beg.X & " begy " & currentPhotoeye.Beg.Y & " begz " & currentPhotoeye.Beg.Z & " endx " & currentPhotoeye.End.X & " endy " & currentPhotoeye.End.Y & " endz " & currentPhotoeye.End.Z & vbCrLf)
            Else
                text.Append("CONVPHOTOEYE name " & currentPhotoeye.Name & " type " & currentPhotoeye.Type.Name & " blocktimeout " & currentPhotoeye.BlockedTimeout.Value & " " & ConvertUnit2String(currentPhotoeye.BlockedTimeout.Time) & " cleartimeout " & currentPhotoeye.ClearedTimeout.Value & " " & ConvertUnit2String(currentPhotoeye.ClearedTimeout.Time) & " begx " & currentPhotoeye.Beg.X & " begy " & currentPhotoeye.Beg.Y & " begz " & currentPhotoeye.Beg.Z & " endx " & currentPhotoeye.End.X & " endy " & currentPhotoeye.End.Y & " endz " & currentPhotoeye.End.Z & vbCrLf)
            End If
        Next


        ' The type name used by every station that has no Type. This throws if StationTypes has
        ' been emptied.
        defaultName = StationTypes(0).Name

        'So now the different options appear to be different blocktimeout
        'If any are difference the type must be specified, so there is not difference type must be assigned to something but the rest of the properties may be allocated to the
        'section just by upping the setting for least movement

        For Each currentSection In Sections
            command = "CONVSECTION name " & currentSection.Name & " type "

            If currentSection.Default.Accumulation = True Then accumulationName = "load" Else accumulationName = "none"
            ' Same motor choice as for section types, except that it reads the section's Default
            ' type.
            If currentSection.Default.MotorName = vbNullString Then motorName = currentSection.Default.Motor.Name Else motorName = currentSection.Default.MotorName

            If currentSection.OverrideTypeWriteFlag = True Then

                ' Repeats every setting of the section's type inline under the type name
                ' DefaultSection, so the section keeps those values even though it is typed as the
                ' default.
                command = command & "DefaultSection motor " & motorName & " width " & currentSection.Default.Width.Value & " " & ConvertUnit2String(currentSection.Default.Width.Distance) & " vel " & currentSection.Default.Velocity.Value & " " & ConvertUnit2String(currentSection.Default.Velocity.Distance) & " " & ConvertUnit2String(currentSection.Default.Velocity.Time) & " acc " & currentSection.Default.Acceleration.Value & " " & ConvertUnit2String(currentSection.Default.Acceleration.Distance) & " " & ConvertUnit2String(currentSection.Default.Acceleration.Time1) & " " & ConvertUnit2String(currentSection.Default.Acceleration.Time2) & " dec " & currentSection.Default.Deceleration.Value & " " & ConvertUnit2String(currentSection.Default.Deceleration.Distance) & " " & ConvertUnit2String(currentSection.Default.Deceleration.Time1) & " " & ConvertUnit2String(currentSection.Default.Deceleration.Time2) & " accum " & accumulationName & "  stopsize " & currentSection.Default.StoppingSpace.XloadLength & " " & currentSection.Default.StoppingSpace.PlusDistance & " " & ConvertUnit2String(currentSection.Default.StoppingSpace.PlusDistanceUnit) & "  movesize " & currentSection.Default.MovingSpace.XloadLength & " " & currentSection.Default.MovingSpace.PlusDistance & " " & ConvertUnit2String(currentSection.Default.MovingSpace.PlusDistanceUnit) & " inductsize " & currentSection.Default.InductionSpace.XloadLength & " " & currentSection.Default.InductionSpace.PlusDistance & " " & ConvertUnit2String(currentSection.Default.InductionSpace.PlusDistanceUnit) & " align " & msAmodAlign(currentSection.Default.AlignLoad) & " nav " & currentSection.Default.NavigationFactor & " "

            Else 'current section conforms with it's type
                ' The section takes all its settings from the named type, so only the name is
                ' written.
                command = command & currentSection.Default.Name & " "
            End If

            ' Lines write begin, end and up. Arcs write center, begin, up and angle, and the
            ' radius and end point follow from those.
            If currentSection.Type = AmodSection.Line Then
                command = command & "begx " & currentSection.Beg.X & " begy " & currentSection.Beg.Y & " begz " & currentSection.Beg.Z & " endx " & currentSection.End.X & " endy " & currentSection.End.Y & " endz " & currentSection.End.Z & " upx " & currentSection.Up.X & " upy " & currentSection.Up.Y & " upz " & currentSection.Up.Z

            Else
                'need to set the output for code for arc section
                command = command & "cenx " & currentSection.Cen.X & " ceny " & currentSection.Cen.Y & " cenz " & currentSection.Cen.Z & " begx " & currentSection.Beg.X & " begy " & currentSection.Beg.Y & " begz " & currentSection.Beg.Z & " upx " & currentSection.Up.X & " upy " & currentSection.Up.Y & " upz " & currentSection.Up.Z & " angle " & currentSection.Angle
            End If

            ' The section line is written before its stations, which name the section after "at".
            text.Append(command & vbCrLf)

            'add stations
            For Each currentStation In currentSection.StationsCollection
                ' A station with no Type gets the name of StationTypes(0) plus its own release,
                ' align and cap tokens. A typed station writes only the type name.
                If currentStation.Type Is Nothing Then
                    'first check our capacity to see if we need to set it at the station level

                    If currentStation.Capacity = -1 Then
                        nonDefaultName = ""
                    Else
                        nonDefaultName = " cap " & currentStation.Capacity
                    End If

                    defaultTypeName = " release " & msAmodLoadLeavesStation(currentStation.LoadLeavesStationWhen)
                    If currentStation.LoadLeavesStationWhen = AmodLoadLeavesStation.PhotoeyeClear And currentStation.Photoeye IsNot Nothing Then
                        defaultTypeName = defaultTypeName & " " & currentStation.Photoeye.Name

                    End If

                    command = "CONVSTATION name " & currentStation.Name & " type " & defaultName & defaultTypeName & " align " & msAmodAlignLoad(currentStation.Align) & nonDefaultName
                Else
                    command = "CONVSTATION name " & currentStation.Name & " type " & currentStation.Type.Name
                End If

                ' For example, a station at 4.5 on section S1 ends with " at S1 4.5".
                command = command & " at " & currentSection.Name & " " & currentStation.Distance
                text.Append(command & vbCrLf)
            Next

        Next 'sections 


        'write everything out to a file
        Try
            ' False tells StreamWriter to replace any existing file. Whether replacing is allowed
            ' was already checked against Overwrite above.
            amodOutput = New System.IO.StreamWriter(fullPath, False)
            amodOutput.Write(text)
            amodOutput.Close()
        Catch
            ' Closes the writer if it was created, then rethrows the original exception unchanged.
            If amodOutput IsNot Nothing Then amodOutput.Close()
            Throw

        End Try
    End Sub

    Public Property AmodRuntimeWarningMessages() As AmodRuntimeWarningMsgs
        Get
            AmodRuntimeWarningMessages = mudtRuntimeWarningMsgs
        End Get
        Set(ByVal Value As AmodRuntimeWarningMsgs)
            mudtRuntimeWarningMsgs = Value
        End Set
    End Property
    Public Property AlternateType() As AmodAlternateType
        Get
            AlternateType = mudtAlternateType
        End Get
        Set(ByVal Value As AmodAlternateType)
            mudtAlternateType = Value
        End Set
    End Property
    Public Property AlternateTimeOutUnit() As AmodTime
        Get
            AlternateTimeOutUnit = mudtAlternateTimeOutUnit
        End Get
        Set(ByVal Value As AmodTime)
            mudtAlternateTimeOutUnit = Value
        End Set
    End Property
    ''' <summary>
    ''' A negative value is ignored without raising an error, unlike the other setters, so the
    ''' previous timeout stays in place.
    ''' </summary>
    Public Property AlternateTimeOut() As Double
        Get
            AlternateTimeOut = mdAlternateTimeOut
        End Get
        Set(ByVal Value As Double)
            If Value >= 0 Then
                mdAlternateTimeOut = Value
            End If
        End Set
    End Property
    Public Property MaxTransferAngle() As Integer
        Get
            MaxTransferAngle = miMaxTransferAngle
        End Get
        Set(ByVal Value As Integer)
            ' The new maximum must be at least the current minimum and within 1 to 180. With the
            ' defaults of 450 and 1350, set MinTransferAngle first, for example Min 30 and then
            ' Max 150; setting Max first raises 514.
            If (Value >= miMinTransferAngle And Value > 0 And Value <= 180) Then
                miMaxTransferAngle = Value
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Set
    End Property
    Public Property MinTransferAngle() As Integer
        Get
            MinTransferAngle = miMinTransferAngle
        End Get
        Set(ByVal Value As Integer)
            ' The new minimum must be no more than the current maximum and within 1 to 180. With
            ' the default maximum of 1350, any value from 1 to 180 is accepted.
            If (Value <= miMaxTransferAngle And Value > 0 And Value <= 180) Then
                miMinTransferAngle = Value
            Else
                Err.Raise(mINVALID_VALUE, Me)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The backing field is never initialized, so it reads as Seconds, enum value 0, until it is
    ''' set.
    ''' </summary>
    Public Property TimeUnit() As AmodTime
        Get
            TimeUnit = mudtTimeUnit
        End Get
        Set(ByVal Value As AmodTime)
            mudtTimeUnit = Value
        End Set
    End Property
    Public Property DistanceUnit() As AmodDistance
        Get
            DistanceUnit = mudtDistanceUnit
        End Get
        Set(ByVal Value As AmodDistance)
            mudtDistanceUnit = Value
        End Set
    End Property
    Public Property SystemName() As String
        Get
            SystemName = msSystemName
        End Get
        Set(ByVal Value As String)
            ' Same name rules as the other validated names. The constructor bypasses this setter.
            If ValidateName(Value) Then
                msSystemName = Value
            Else
                Err.Raise(mINVALID_NAME, Me)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Returns the capitalized English word that is written to the file. A value outside the enum
    ''' matches no Case and returns Nothing, which concatenates as an empty string.
    ''' </summary>
    Shared Function ConvertUnit2String(ByVal distance As AmodDistance) As String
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
    ''' Same pattern for time units. For example, Minutes gives "Minutes".
    ''' </summary>
    Shared Function ConvertUnit2String(ByVal time As AmodTime) As String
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
    ''' <summary>
    ''' The result is an Object holding either an AmodDistance or an AmodTime, so callers must check
    ''' which enum came back. Matching ignores case. Distances use full words and times use short
    ''' forms (DAY, HR, MIN, SEC). Any other text returns Nothing.
    ''' </summary>
    Shared Function ConvertString2Unit(ByVal unit As String)
        Dim unitDistance As AmodDistance : unitDistance = New AmodDistance
        Dim unitTime As AmodTime : unitTime = New AmodTime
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
            ' The time words accepted here are short forms, so the long words that
            ' ConvertUnit2String writes, such as "Seconds", return Nothing when they are read
            ' back.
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


    ''' <summary>
    ''' Returns True only for a non-empty name that starts with a letter, is at most 24 characters
    ''' long, and continues with letters, digits or underscores. For example, "Sec_1" passes, while
    ''' "1Sec", "Sec-1" and a 25-character name fail. Nothing and "" return False, the default
    ''' result.
    ''' </summary>
    Shared Function ValidateName(ByVal vsName As String) As Boolean
        Dim Character As Char
        Dim size As Integer
        Dim i As Integer

        If vsName <> vbNullString Then
            ValidateName = True
            Character = CType(vsName.Substring(0, 1), Char)
            ' Char.IsLetter also accepts letters outside ASCII, so such names pass this check.
            If Not Char.IsLetter(Character) Then
                ValidateName = False
            Else
                size = vsName.Length

                If size > 24 Then
                    ValidateName = False
                Else
                    ' The loop does not stop at the first bad character, but once the result is
                    ' False it stays False.
                    For i = 1 To size - 1
                        Character = CType(vsName.Substring(i, 1), Char)
                        If Char.IsLetterOrDigit(Character) Or Character.Equals("_"c) Then
                        Else : ValidateName = False
                        End If
                    Next i
                End If
            End If
        End If
    End Function
    Shared Function WithIn(ByVal vfValue1 As Double, ByVal vfValue2 As Double, ByVal vfTolerance As Double) As Boolean
        ' An inclusive band of ±tolerance around vfValue2. For example, WithIn(10.000004, 10,
        ' 0.00001) is True and WithIn(10.1, 10, 0.00001) is False. A False result is simply the
        ' unassigned default.
        If vfValue2 + vfTolerance >= vfValue1 And vfValue2 - vfTolerance <= vfValue1 Then WithIn = True
    End Function

End Class
