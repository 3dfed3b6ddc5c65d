Option Explicit On 

Namespace Dalrinor.ZalvaNexAP.Common
    '*************************************************************************************************
    '*  Represents the different types of notifications that the observers will receive.
    '*************************************************************************************************
    Public Class APNotificationType
        Inherits NamedEntity

        '*  Member variables


        Private itsType As NotificationType
        ''' <summary>
        ''' Every field is set once by the private constructor and exposed only through read-only
        ''' properties. An entry's data therefore does not change after creation, apart from the
        ''' contents of the array EntityTypes returns.
        ''' </summary>
        Private itsDescription As String
        ''' <summary>
        ''' The initializers on these four fields run right after MyBase.New, and the constructor
        ''' body then overwrites every one of them. No finished entry keeps these starting values,
        ''' so changing them alters nothing that callers can read.
        ''' </summary>
        Private itsOccurance As NotificationOccurance = NotificationOccurance.Beginning
        ''' <summary>
        ''' Holds the number passed as the fifth constructor argument. Across this catalog it runs
        ''' from 0 up to 7, and the smallest non-zero value is 0.15. The class only stores and
        ''' returns it and never computes with it.
        ''' </summary>
        Private itsInterval As Double = 0.0
        ''' <summary>
        ''' Read back through InvervalType. The catalog uses only Constant and Discrete. As with
        ''' itsOccurance and itsInterval, nothing in the class branches on this value; it is carried
        ''' for callers.
        ''' </summary>
        Private itsIntervalType As NotificationInterval = NotificationInterval.Constant
        ''' <summary>
        ''' The constructor swaps a Nothing here for a one-element array. After construction this
        ''' field is therefore never Nothing, which lets IsApplicableTo loop over it without a null
        ''' check.
        ''' </summary>
        Private itsApplicableEntityTypes As APEntityType() = Nothing

        ''' <summary>
        ''' The constructor adds every entry to this list, so this declaration must stay above all
        ''' the NT_ fields. Shared initializers run in textual order, and an NT_ field placed before
        ''' it would call Add on Nothing and fail the class's type initialization. Keys are
        ''' NotificationType values, not strings, so the case-insensitive comparer falls back to
        ''' ordinary comparison. Entries therefore sort by the enum's numeric value, and every
        ''' GetAll overload returns them in that order, not in declaration order.
        ''' </summary>
        Private Shared itsAllNotificationTypes As New System.Collections.SortedList(New System.Collections.CaseInsensitiveComparer)

        '*  Members representing individual notification types

        Public Shared NT_APPLICATION_FINISHED As APNotificationType = _
        New APNotificationType( _
        "Application Finished", _
        NotificationType.FACTORY_APPLICATION_FINISHED, _
        "Published by the factory immediately before the application terminates.", _
        NotificationOccurance.Afterwards, _
        0, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Each NT_ field registers itself in itsAllNotificationTypes as it is constructed.
        ''' Declaring a new field is therefore all it takes to add it to FindType, GetAll and Count,
        ''' provided its NotificationType is not used by any other field. Entries with Beginning or
        ''' Afterwards occurrence all use interval 0 with Constant, while every Default entry
        ''' carries a non-zero interval.
        ''' </summary>
        Public Shared NT_APPLICATION_INITIALIZED As APNotificationType = _
        New APNotificationType( _
        "Application Initialized", _
        NotificationType.FACTORY_APPLICATION_INITIALIZED, _
        "Published by the factory immediately after it has been deemed fully intialized by the application. This is immediately before simulation begins.", _
        NotificationOccurance.Beginning, _
        0, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' There is no wildcard entity kind: each entry matches only the kinds written in its own
        ''' array. Entries like this one spell out all nineteen APEntityType values, so a new
        ''' APEntityType value applies to no entry until it is added to each list where it belongs.
        ''' </summary>
        Public Shared NT_BEFORE_STATE_CHANGE As APNotificationType = _
        New APNotificationType( _
        "Before State Change", _
        NotificationType.SE_BEFORE_CHANGE_STATES, _
        "Published by a Schedulable Entity before it is about to change states.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Uses the same nineteen-kind list and Discrete type as Before State Change, but with half
        ''' its interval: 0.5 against 1.
        ''' </summary>
        Public Shared NT_DELAYED As APNotificationType = _
        New APNotificationType( _
        "Delayed", _
        NotificationType.SE_DELAYED, _
        "Published by a Schedulable Entity immediately upon being delayed in an action.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Uses the nine-kind list of FACTORY, LOT, ORDER, PART, PARTFAM, PARTGRP, SET, SUBSET and
        ''' SUPERSET. GetAll(APEntityType.STN) or any resource kind leaves this entry out.
        ''' </summary>
        Public Shared NT_ENTER_SET As APNotificationType = _
        New APNotificationType( _
        "Enter Set", _
        NotificationType.SE_ENTER_SET, _
        "Published by a Schedulable Entity when it enters a set.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Apart from name, key and description, this entry's settings match Enter Set exactly. The
        ''' separate SE_ENTER_SUBSET key is what keeps the SortedList from rejecting it as a
        ''' duplicate.
        ''' </summary>
        Public Shared NT_ENTER_SUBSET As APNotificationType = _
        New APNotificationType( _
        "Enter Subset", _
        NotificationType.SE_ENTER_SUBSET, _
        "Published by a Schedulable Entity when it enters a sub set.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Third of the enter trio, with settings identical to Enter Set and Enter Subset. The
        ''' Leave trio further down mirrors all three with the same list and the same 0.5 Discrete
        ''' interval.
        ''' </summary>
        Public Shared NT_ENTER_SUPERSET As APNotificationType = _
        New APNotificationType( _
        "Enter Superset", _
        NotificationType.SE_ENTER_SUPERSET, _
        "Published by a Schedulable Entity when it enters a super set.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' FACTORY is the only kind listed, so IsApplicableTo returns True only for the
        ''' APEntityType.FACTORY instance itself. GetAll returns this entry only when FACTORY is
        ''' asked for.
        ''' </summary>
        Public Shared NT_ENTITY_CREATED As APNotificationType = _
        New APNotificationType( _
        "Entity Created", _
        NotificationType.FACTORY_ENTITY_CREATED, _
        "Published by the factory every time a Factory Entity is created.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Uses the eight-kind resource list of FACTORY, GENRES, GENRESFAM, OPER, OPERCLASS, STN,
        ''' STNFAM and STNGRP. It has no LOT, so GetAll(APEntityType.LOT) excludes it.
        ''' </summary>
        Public Shared NT_ENTITY_OFF_WORKLIST As APNotificationType = _
        New APNotificationType( _
        "Entity Off Worklist", _
        NotificationType.RESFAM_OFF_WORKLIST, _
        "Published by Resources and Resource Families every time a Schedulable Entity has been selected and removed from the work list.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Twin of Entity Off Worklist, with the same eight-kind list and a 0.25 Discrete interval.
        ''' Only its key, RESFAM_ON_WORKLIST, and its texts differ.
        ''' </summary>
        Public Shared NT_ENTITY_ON_WORKLIST As APNotificationType = _
        New APNotificationType( _
        "Entity On Worklist", _
        NotificationType.RESFAM_ON_WORKLIST, _
        "Published by Resources and Resource Families every time a Schedulable Entity is added to a work list.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' One of the entries listing all nineteen kinds, so GetAll returns it for every
        ''' APEntityType value named in those lists.
        ''' </summary>
        Public Shared NT_EXEC_ACTION As APNotificationType = _
        New APNotificationType( _
        "Execute Action", _
        NotificationType.SE_EXEC_ACTION, _
        "Published by a Schedulable Entity immediately before it starts to execute an action.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' The display name differs from the key: FindType(String) needs
        ''' "FACTORY_BEFORE_FINISHED_SNAP_REPORTS" and gets Nothing-free results only for that form.
        ''' "Factory Before Finished Snap Reports" would make Enum.Parse throw.
        ''' </summary>
        Public Shared NT_FACTORY_BEFORE_FINISHED_SNAP_REPORTS As APNotificationType = _
        New APNotificationType( _
        "Factory Before Finished Snap Reports", _
        NotificationType.FACTORY_BEFORE_FINISHED_SNAP_REPORTS, _
        "Published by the Factory immediately before finishing the generation of all of its standard snap reports.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Daily Report and Weekly Report are the only Default entries that use a Constant
        ''' interval. Their intervals of 1 and 7 keep the same ratio as the 24 hours and 7 days
        ''' their descriptions give.
        ''' </summary>
        Public Shared NT_FACTORY_DAILY_REPORT As APNotificationType = _
        New APNotificationType( _
        "Daily Report", _
        NotificationType.FACTORY_DAILY_REPORT, _
        "Published by the factory every 24 hours of simulation time.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' One of the four Beginning entries, with Application Initialized, Pre-Standard Files and
        ''' Read File. All of them are FACTORY-only with interval 0 and Constant.
        ''' </summary>
        Public Shared NT_FACTORY_FINISHED_ALL_FILES As APNotificationType = _
        New APNotificationType( _
        "Finished All Files", _
        NotificationType.FACTORY_FINISHED_ALL_FILES, _
        "Published by the factory immediately after finishing the reading of all of its standard files.", _
        NotificationOccurance.Beginning, _
        0, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' At 0.15, this is the smallest non-zero interval in the catalog. It sits just below the
        ''' 0.25 used by many lot and resource entries.
        ''' </summary>
        Public Shared NT_FACTORY_FINISHED_CURRENT_EVENTS As APNotificationType = _
        New APNotificationType( _
        "Finished Current Events", _
        NotificationType.FACTORY_FINISHED_CURRENT_EVENTS, _
        "Published by the factory when the current events have been finished for the current clock unit.", _
        NotificationOccurance.Default, _
        0.15, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Only two entries use Afterwards: this one and Application Finished. Both are
        ''' FACTORY-only.
        ''' </summary>
        Public Shared NT_FACTORY_FINISHED_FINAL_REPORTS As APNotificationType = _
        New APNotificationType( _
        "Finished Final Reports", _
        NotificationType.FACTORY_FINISHED_FINAL_REPORTS, _
        "Published by the factory immediately after finishing the generation of all of its standard final reports.", _
        NotificationOccurance.Afterwards, _
        0, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Shares interval 3, Discrete, with the Before Finished Snap Reports, period and snap
        ''' entries. All seven of them list only FACTORY.
        ''' </summary>
        Public Shared NT_FACTORY_FINISHED_SNAP_REPORTS As APNotificationType = _
        New APNotificationType( _
        "Finished Snap Reports", _
        NotificationType.FACTORY_FINISHED_SNAP_REPORTS, _
        "Published by the factory immediately after finishing the generation of all of its standard snap reports.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Pairs with Factory Period End, which has identical settings. Only the keys
        ''' FACTORY_PERIOD_BEGIN and FACTORY_PERIOD_END tell the two apart in the SortedList.
        ''' </summary>
        Public Shared NT_FACTORY_PERIOD_BEGIN As APNotificationType = _
        New APNotificationType( _
        "Factory Period Begin", _
        NotificationType.FACTORY_PERIOD_BEGIN, _
        "Published by the Factory as each period begins.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Counterpart of Factory Period Begin. Its interval of 3 is parsed from an Integer literal
        ''' that widens to Double exactly.
        ''' </summary>
        Public Shared NT_FACTORY_PERIOD_END As APNotificationType = _
        New APNotificationType( _
        "Factory Period End", _
        NotificationType.FACTORY_PERIOD_END, _
        "Published by the Factory as each period ends.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' A Beginning entry whose description places it before the standard files are read. The
        ''' class itself records no ordering between entries beyond the SortedList key order.
        ''' </summary>
        Public Shared NT_FACTORY_PRE_STANDARD_FILES As APNotificationType = _
        New APNotificationType( _
        "Pre-Standard Files", _
        NotificationType.FACTORY_PRE_STANDARD_FILES, _
        "Published by the factory after the init functions are called and right before the standard files are read in.", _
        NotificationOccurance.Beginning, _
        0, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Another Beginning entry with interval 0 and Constant. A single instance serves however
        ''' many files are read, because entries are shared and never created per call.
        ''' </summary>
        Public Shared NT_FACTORY_READ_FILE As APNotificationType = _
        New APNotificationType( _
        "Read File", _
        NotificationType.FACTORY_READ_FILE, _
        "Published by the factory before each standard file is read.", _
        NotificationOccurance.Beginning, _
        0, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' One of three snap entries, with Snap Boundary and Snap End. All three carry the same 3
        ''' Discrete settings and the FACTORY-only list.
        ''' </summary>
        Public Shared NT_FACTORY_SNAP_BEGIN As APNotificationType = _
        New APNotificationType( _
        "Factory Snap Begin", _
        NotificationType.FACTORY_SNAP_BEGIN, _
        "Published by the Factory as each snap begins.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Its key, FACTORY_SNAP_BOUNDARY, is the string FindType(String) accepts, whatever the
        ''' spelling of the description text.
        ''' </summary>
        Public Shared NT_FACTORY_SNAP_BOUNDARY As APNotificationType = _
        New APNotificationType( _
        "Factory Snap Boundary", _
        NotificationType.FACTORY_SNAP_BOUNDARY, _
        "Published by the Factory at each snap boundry.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Closes the snap trio. Its settings are identical to Factory Snap Begin, so code that
        ''' treats these entries differently must go by Type, not by Interval.
        ''' </summary>
        Public Shared NT_FACTORY_SNAP_END As APNotificationType = _
        New APNotificationType( _
        "Factory Snap End", _
        NotificationType.FACTORY_SNAP_END, _
        "Published by the Factory as each snap ends.", _
        NotificationOccurance.Default, _
        3, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' At 7, this is the largest interval in the catalog. Because the Constant interval type is
        ''' shared only with Daily Report, selecting on InvervalType = Constant among Default
        ''' entries yields exactly these two.
        ''' </summary>
        Public Shared NT_FACTORY_WEEKLY_REPORT As APNotificationType = _
        New APNotificationType( _
        "Weekly Report", _
        NotificationType.FACTORY_WEEKLY_REPORT, _
        "Published by the factory every 7 days of simulation time.", _
        NotificationOccurance.Default, _
        7, _
        NotificationInterval.Constant, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Mirror of Enter Set, with the same nine-kind list, 0.5 interval and Discrete type, under
        ''' the key SE_LEAVE_SET.
        ''' </summary>
        Public Shared NT_LEAVE_SET As APNotificationType = _
        New APNotificationType( _
        "Leave Set", _
        NotificationType.SE_LEAVE_SET, _
        "Published by a Schedulable Entity when it leaves a set.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Mirror of Enter Subset, under the key SE_LEAVE_SUBSET. Any change to one entry of the
        ''' enter/leave group has to be repeated by hand in the others to keep them aligned.
        ''' </summary>
        Public Shared NT_LEAVE_SUBSET As APNotificationType = _
        New APNotificationType( _
        "Leave Subset", _
        NotificationType.SE_LEAVE_SUBSET, _
        "Published by a Schedulable Entity when it leaves a sub set.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Mirror of Enter Superset, completing the six set entries that share one entity list.
        ''' </summary>
        Public Shared NT_LEAVE_SUPERSET As APNotificationType = _
        New APNotificationType( _
        "Leave Superset", _
        NotificationType.SE_LEAVE_SUPERSET, _
        "Published by a Schedulable Entity when it leaves a super set", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' IsApplicableTo reads only the array, never the description. This entry therefore matches
        ''' the nine lot-and-set kinds below and no resource kind such as GENRES or STN.
        ''' </summary>
        Public Shared NT_LOT_CHANGE_PIECES As APNotificationType = _
        New APNotificationType( _
        "Lot Change Pieces", _
        NotificationType.SE_CHANGE_PIECES, _
        "Published by Lots, Orders, Parts, Part Families, Sets, Resources, and Resource Families when a lot changes its number of pieces in the context of the publisher.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Same list and interval (1, Discrete) as Lot Change Pieces. The key SE_CHANGE_VALUE is
        ''' what distinguishes it.
        ''' </summary>
        Public Shared NT_LOT_CHANGE_VALUE As APNotificationType = _
        New APNotificationType( _
        "Lot Change Value", _
        NotificationType.SE_CHANGE_VALUE, _
        "Published by Lots, Orders, Parts, Part Families, Sets, Resources, and Resource Families when a lot changes its value in the context of the publisher.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Uses a five-kind list, FACTORY, LOT, STN, STNFAM and STNGRP, which mixes the lot kind
        ''' with the station kinds. GetAll(APEntityType.LOT) and GetAll(APEntityType.STN) both
        ''' return it.
        ''' </summary>
        Public Shared NT_LOT_CLAIMS_INTCAP As APNotificationType = _
        New APNotificationType( _
        "Lot Claims IntCap", _
        NotificationType.LOT_CLAIM_INTCAP, _
        "Published by a Station when a lot claims it's internal capacity.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Lists only FACTORY and STOR, so a STORGRP query does not include it. The storage-group
        ''' events have their own entries below.
        ''' </summary>
        Public Shared NT_LOT_CLAIMS_STORAGE As APNotificationType = _
        New APNotificationType( _
        "Lot Claims Storage", _
        NotificationType.LOT_CLAIMS_STORAGE, _
        "Published by a Storage when a lot claims the storage.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' Interval 1, Discrete, on the nine lot-and-set kinds, the same as Lot Split and Lot
        ''' Consumed.
        ''' </summary>
        Public Shared NT_LOT_COMBINE As APNotificationType = _
        New APNotificationType( _
        "Lot Combine", _
        NotificationType.SE_COMBINE_LOT, _
        "Published by Lots, Orders, Parts, Part Families, and Sets right before the split lot combines with the head lot.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Pairs with Lot Pieces Consumed; both use interval 1 and the nine-kind list. They differ
        ''' only in key and texts.
        ''' </summary>
        Public Shared NT_LOT_CONSUMED As APNotificationType = _
        New APNotificationType( _
        "Lot Consumed", _
        NotificationType.SE_LOT_CONSUMED, _
        "Published when an entire lot is consumed for subpart requirements.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Uses the three-kind list of FACTORY, LOT and ORDER, which it shares with Lot Starts
        ''' Trip. PART and SET queries do not return it.
        ''' </summary>
        Public Shared NT_LOT_ENDS_TRIP As APNotificationType = _
        New APNotificationType( _
        "Lot Ends Trip", _
        NotificationType.LOT_TRIPENDS, _
        "Published by a Lot when it completes a move in the system.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER} _
        )

        ''' <summary>
        ''' FACTORY and STOR only, 0.25 Discrete. The same pattern is used by the other
        ''' lot-and-storage entries except Lot Wants to Leave Storage.
        ''' </summary>
        Public Shared NT_LOT_ENTERS_STORAGE As APNotificationType = _
        New APNotificationType( _
        "Lot Enters Storage", _
        NotificationType.LOT_ENTERS_STORAGE, _
        "Published by a Storage when a lot enters the storage.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' FACTORY and STORGRP only. The key LOT_ENTERS_STORAGEGROUP is spelled out in full even
        ''' though the field name uses STORGRP, and FindType(String) needs the key form.
        ''' </summary>
        Public Shared NT_LOT_ENTERS_STORGRP As APNotificationType = _
        New APNotificationType( _
        "Lot Enters Storage Group", _
        NotificationType.LOT_ENTERS_STORAGEGROUP, _
        "Published by a Storage Group when a lot enters the storage group.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STORGRP} _
        )

        ''' <summary>
        ''' FACTORY and SYSTEM only. SYSTEM otherwise appears only in the nineteen-kind lists and in
        ''' Lot Leaves System.
        ''' </summary>
        Public Shared NT_LOT_ENTERS_SYSTEM As APNotificationType = _
        New APNotificationType( _
        "Lot Enters System", _
        NotificationType.LOT_ENTERS_SYSTEM, _
        "Published by a System when a lot enters the system.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Lists all nineteen kinds, while Lot Started, with the same 0.75 interval, lists only
        ''' nine. GetAll(APEntityType.STN) therefore returns Lot Finished but not Lot Started.
        ''' </summary>
        Public Shared NT_LOT_FINISHED As APNotificationType = _
        New APNotificationType( _
        "Lot Finished", _
        NotificationType.SE_LOT_FINISHED, _
        "Published by Lots, Orders, Parts, Part Families, Sets, Resources, and Resource Families when a lot is finished in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Counterpart of Lot Enters Storage, with identical settings under the key
        ''' LOT_LEAVES_STORAGE.
        ''' </summary>
        Public Shared NT_LOT_LEAVES_STORAGE As APNotificationType = _
        New APNotificationType( _
        "Lot Leaves Storage", _
        NotificationType.LOT_LEAVES_STORAGE, _
        "Published by a Storage when a lot leaves the storage.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' Counterpart of Lot Enters Storage Group, keyed LOT_LEAVES_STORAGEGROUP, with the same
        ''' FACTORY and STORGRP list.
        ''' </summary>
        Public Shared NT_LOT_LEAVES_STORGRP As APNotificationType = _
        New APNotificationType( _
        "Lot Leaves Storage Group", _
        NotificationType.LOT_LEAVES_STORAGEGROUP, _
        "Published by a Storage Group when a lot leaves the storage group.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STORGRP} _
        )

        ''' <summary>
        ''' Counterpart of Lot Enters System, keyed LOT_LEAVES_SYSTEM, with the same FACTORY and
        ''' SYSTEM list.
        ''' </summary>
        Public Shared NT_LOT_LEAVES_SYSTEM As APNotificationType = _
        New APNotificationType( _
        "Lot Leaves System", _
        NotificationType.LOT_LEAVES_SYSTEM, _
        "Published by a System when a lot leaves the system.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' FACTORY and LOT only. PM Next Repeat, by contrast, lists just FACTORY, so only this one
        ''' of the two is returned for a LOT query.
        ''' </summary>
        Public Shared NT_LOT_NEXT_REPEAT As APNotificationType = _
        New APNotificationType( _
        "Lot Next Repeat", _
        NotificationType.LOT_NEXT_REPEAT, _
        "Published by a Lot when its next repeat lot is created.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT} _
        )

        ''' <summary>
        ''' Interval 1, Discrete, on the nine lot-and-set kinds, matching Lot Consumed.
        ''' </summary>
        Public Shared NT_LOT_PIECES_CONSUMED As APNotificationType = _
        New APNotificationType( _
        "Lot Pieces Consumed", _
        NotificationType.LOT_PIECES_CONSUMED, _
        "Published when pieces of a lot are consumed for subpart requirements.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Counterpart of Lot Claims IntCap, with the same five-kind list mixing LOT with the
        ''' station kinds and a 0.25 interval.
        ''' </summary>
        Public Shared NT_LOT_RELEASES_INTCAP As APNotificationType = _
        New APNotificationType( _
        "Lot Releases IntCap", _
        NotificationType.LOT_RELEASE_INTCAP, _
        "Published by a Station when a lot releases it's internal capacity.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' FACTORY and STOR only, 0.25 Discrete, like the other storage claim and leave entries.
        ''' </summary>
        Public Shared NT_LOT_RELEASES_STORAGE As APNotificationType = _
        New APNotificationType( _
        "Lot Releases Storage", _
        NotificationType.LOT_RELEASES_STORAGE, _
        "Published by a Storage when it is being released by a lot.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' Same nine-kind list and interval 1 as Lot Combine. The class does not link the two
        ''' entries; each is looked up on its own key.
        ''' </summary>
        Public Shared NT_LOT_SPLIT As APNotificationType = _
        New APNotificationType( _
        "Lot Split", _
        NotificationType.SE_SPLIT_LOT, _
        "Published by Lots, Orders, Parts, Part Families, Sets, Resources, and Resource Families when a lot is split in the context of the publisher.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Uses 0.75 like Lot Finished, but only the nine lot-and-set kinds, not all nineteen.
        ''' </summary>
        Public Shared NT_LOT_STARTED As APNotificationType = _
        New APNotificationType( _
        "Lot Started", _
        NotificationType.SE_STARTED, _
        "Published by Lots, Orders, Parts, Part Families, Sets, Resources, and Resource Families when a lot is started in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Counterpart of Lot Ends Trip, with the same FACTORY, LOT and ORDER list and a 0.25
        ''' interval.
        ''' </summary>
        Public Shared NT_LOT_STARTS_TRIP As APNotificationType = _
        New APNotificationType( _
        "Lot Starts Trip", _
        NotificationType.LOT_TRIPSTARTED, _
        "Published by a Lot when it starts a move in the system.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER} _
        )

        ''' <summary>
        ''' Interval 0.25 on the nine-kind list. It is the only nine-kind entry at that interval,
        ''' since the others there use 0.5, 0.75 or 1.
        ''' </summary>
        Public Shared NT_LOT_STEP_FINISHED As APNotificationType = _
        New APNotificationType( _
        "Lot Step Finished", _
        NotificationType.SE_STEP_FINISHED, _
        "Published by Lots, Orders, Parts, Part Families, and Sets when a lot finishes a step.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Among the FACTORY-and-STOR entries this is the only one at 0.75; the rest use 0.25 or,
        ''' for capacity events, 5.
        ''' </summary>
        Public Shared NT_LOT_WANTS_TO_LEAVE_STORAGE As APNotificationType = _
        New APNotificationType( _
        "Lot Wants to Leave Storage", _
        NotificationType.LOT_WANTS_TO_LEAVE_STORAGE, _
        "Published by a Storage when a lot wants to leave the storage.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' Uses a four-kind list, FACTORY, PART, PARTFAM and PARTGRP. It is the only entry whose
        ''' list is limited to the part kinds.
        ''' </summary>
        Public Shared NT_PART_LOT_RETAINED As APNotificationType = _
        New APNotificationType( _
        "Part Lot Retained", _
        NotificationType.PART_LOT_RETAINED, _
        "Published by Parts when a lot finishes and is retained.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP} _
        )

        ''' <summary>
        ''' Lists FACTORY only, unlike Lot Next Repeat, which adds LOT. Queries for any other kind
        ''' leave it out.
        ''' </summary>
        Public Shared NT_PM_NEXT_REPEAT As APNotificationType = _
        New APNotificationType( _
        "PM Next Repeat", _
        NotificationType.PM_NEXT_REPEAT, _
        "Published by a PM when its next repeat PM is created.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Uses the eight-kind resource list at 0.5, paired with Resource Primary Chosen, which has
        ''' identical settings.
        ''' </summary>
        Public Shared NT_RES_ALTERNATE_CHOSEN As APNotificationType = _
        New APNotificationType( _
        "Resource Alternate Chosen", _
        NotificationType.SE_CHOOSE_ALTERNATE, _
        "Published by a Schedulable Entity when an alternate step is taken.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' 2.0! is a Single literal that widens to the Double interval parameter. Two is exact in
        ''' both types, so the stored interval is exactly 2.0, and the same holds for the other 2.0!
        ''' entries.
        ''' </summary>
        Public Shared NT_RES_DOWN As APNotificationType = _
        New APNotificationType( _
        "Resource Down", _
        NotificationType.RES_GOESDOWN, _
        "Published by Resource when it is going down.", _
        NotificationOccurance.Default, _
        2.0!, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Eight-kind resource list at 0.25. Its key is RES_LOOK_FOR_WORK, which is the form
        ''' FindType(String) expects.
        ''' </summary>
        Public Shared NT_RES_LOOKING_FOR_WORK As APNotificationType = _
        New APNotificationType( _
        "Resource Looking For Work", _
        NotificationType.RES_LOOK_FOR_WORK, _
        "Published by Resource before it executes task selection to find work.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' FACTORY-only, unlike the other 2.0 entries, Resource Down and Resource Up, which use the
        ''' eight-kind resource list.
        ''' </summary>
        Public Shared NT_RES_NEXT_SCHEDULED_UNAVAIL As APNotificationType = _
        New APNotificationType( _
        "Resource Next Scheduled Unavailable Cycle", _
        NotificationType.RES_NEXT_SCHEDULED_UNAVAIL, _
        "Published by the unavailable manager when the unavailable manager is about to schedule an unavailable cycle.", _
        NotificationOccurance.Default, _
        2.0!, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Eight-kind resource list at 0.5. Its list holds no LOT or SET kind, so GetAll for those
        ''' kinds omits it.
        ''' </summary>
        Public Shared NT_RES_PRECONDITION_FAILED As APNotificationType = _
        New APNotificationType( _
        "Resource Precondition Failed", _
        NotificationType.RES_PRECONDITION_FAILED, _
        "Published by Resource when a Schedulable Entity failed to pass through it's pre-condition filter.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Counterpart of Resource Alternate Chosen; only the key SE_CHOOSE_PRIMARY sets it apart.
        ''' </summary>
        Public Shared NT_RES_PRIMARY_CHOSEN As APNotificationType = _
        New APNotificationType( _
        "Resource Primary Chosen", _
        NotificationType.SE_CHOOSE_PRIMARY, _
        "Published by a Schedulable Entity when the primary step is taken.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Its key is RES_IS_RELEASING. FindType("RES_IS_RELEASING") finds it, while a string built
        ''' from the field name, "RES_RELEASED", makes Enum.Parse throw unless such a member exists.
        ''' </summary>
        Public Shared NT_RES_RELEASED As APNotificationType = _
        New APNotificationType( _
        "Resource Released", _
        NotificationType.RES_IS_RELEASING, _
        "Published by Resource when it is being released by a Schedulable Entity.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Eight-kind resource list at 0.25, the same as Resource Looking For Work and the two
        ''' worklist entries.
        ''' </summary>
        Public Shared NT_RES_SELECT As APNotificationType = _
        New APNotificationType( _
        "Resource Select", _
        NotificationType.RES_SELECT, _
        "Published by Resource and Resource Family when a Schedulable Entity has been selected by a resource in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Counterpart of Resource Down, with identical 2.0 Discrete settings and the same
        ''' eight-kind list.
        ''' </summary>
        Public Shared NT_RES_UP As APNotificationType = _
        New APNotificationType( _
        "Resource Up", _
        NotificationType.RES_GOESUP, _
        "Published by Resource when it is coming up.", _
        NotificationOccurance.Default, _
        2.0!, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        ''' <summary>
        ''' Nineteen kinds at 0.75, shared with Schedulable Entity Off Conditional Delay and Lot
        ''' Finished.
        ''' </summary>
        Public Shared NT_SCHED_ENT_PREEMPTED As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Preempted", _
        NotificationType.SE_PREEMPTED, _
        "Published by a Schedulable Entity when it has been preempted.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Nineteen kinds at 0.75. Off Hold, just below, uses the same interval but only nine
        ''' kinds.
        ''' </summary>
        Public Shared NT_SE_OFF_CONDITIONAL_DELAY As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Off Conditional Delay", _
        NotificationType.SE_OFF_CONDITIONAL_DELAY, _
        "Published by a Schedulable Entity when it has successfully continued from a conditional delay.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Its key is OFF_HOLD with no SE_ prefix, so FindType(String) needs "OFF_HOLD". It lists
        ''' the nine lot-and-set kinds.
        ''' </summary>
        Public Shared NT_SE_OFF_HOLD As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Off Hold", _
        NotificationType.OFF_HOLD, _
        "Published by a Schedulable Entity when it has successfully continued from being on hold.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Its key is STEP_OFF_HOLD, the reverse of the field name's order. It uses the three-kind
        ''' FACTORY, LOT and ORDER list at interval 1.
        ''' </summary>
        Public Shared NT_SE_OFF_HOLDSTEP As APNotificationType = _
        New APNotificationType( _
        "SE Off Hold Step", _
        NotificationType.STEP_OFF_HOLD, _
        "Published by a Schedulable Entity when it is released from being on hold at a step.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER} _
        )

        ''' <summary>
        ''' First of four rework and scrap entries that share the nine-kind list and the 0.5
        ''' Discrete settings.
        ''' </summary>
        Public Shared NT_SE_REWORK_PIECES_ATTEMPTED As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Rework Pieces Attempted", _
        NotificationType.SE_REWORK_PIECES_ATTEMPTED, _
        "Published by FILot, FIOrder, FIPart, FIPartFam, and FISet when a lot has pieces reworked in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Same settings as Rework Pieces Attempted; the key SE_REWORK_PIECES_REWORKED
        ''' distinguishes it.
        ''' </summary>
        Public Shared NT_SE_REWORK_PIECES_REWORKED As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Rework Pieces Reworked", _
        NotificationType.SE_REWORK_PIECES_REWORKED, _
        "Published by Lots, Orders, Parts, Part Families, and Sets when a lot has pieces reworked in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Same settings as the two rework entries, under the key SE_SCRAP_PIECES_ATTEMPTED.
        ''' </summary>
        Public Shared NT_SE_SCRAP_PIECES_ATTEMPTED As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Scrap Pieces Attempted", _
        NotificationType.SE_SCRAP_PIECES_ATTEMPTED, _
        "Published by Lots, Orders, Parts, Part Families, and Sets when a lot has pieces scrapped in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Last of the four rework and scrap entries, keyed SE_SCRAP_PIECES_SCRAPPED.
        ''' </summary>
        Public Shared NT_SE_SCRAP_PIECES_SCRAPPED As APNotificationType = _
        New APNotificationType( _
        "Schedulable Entity Scrap Pieces Scrapped", _
        NotificationType.SE_SCRAP_PIECES_SCRAPPED, _
        "Published by Lots, Orders, Parts, Part Families, and Sets when a lot has pieces scrapped in the context of the publisher.", _
        NotificationOccurance.Default, _
        0.5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET} _
        )

        ''' <summary>
        ''' Its key is SE_WAIT_DELAY, not SE_WAIT_KNOWN_DELAY. It lists FACTORY only at 0.25.
        ''' </summary>
        Public Shared NT_SE_WAIT_KNOWN_DELAY As APNotificationType = _
        New APNotificationType( _
        "SE Wait Known Delay", _
        NotificationType.SE_WAIT_DELAY, _
        "Published by the Factory when a Schedulable Entity is about to take a delay for a known duration.", _
        NotificationOccurance.Default, _
        0.25, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY} _
        )

        ''' <summary>
        ''' Same nineteen-kind list, interval 1 and Discrete type as Before State Change. Only the
        ''' key SE_CHANGE_STATES sets them apart.
        ''' </summary>
        Public Shared NT_STATE_CHANGE As APNotificationType = _
        New APNotificationType( _
        "State Change", _
        NotificationType.SE_CHANGE_STATES, _
        "Published by a Schedulable Entity after it has changed its state.", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' First of six capacity entries at interval 5, Discrete. The four storage ones list
        ''' FACTORY and STOR, and the two group ones list FACTORY and STORGRP.
        ''' </summary>
        Public Shared NT_STOR_FALLS_BELOW_CAP As APNotificationType = _
        New APNotificationType( _
        "Storage Falls Below Capacity", _
        NotificationType.STOR_FALLS_BELOW_CAP, _
        "Published by a Storage when it falls below its capacity.", _
        NotificationOccurance.Default, _
        5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' FACTORY and STOR at 5, keyed STOR_FALLS_BELOW_HIWATERMARK.
        ''' </summary>
        Public Shared NT_STOR_FALLS_BELOW_HIWATERMARK As APNotificationType = _
        New APNotificationType( _
        "Storage Falls Below Hi Water Mark", _
        NotificationType.STOR_FALLS_BELOW_HIWATERMARK, _
        "Published by a Storage when it falls below its high water mark.", _
        NotificationOccurance.Default, _
        5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' FACTORY and STOR at 5, keyed STOR_REACHES_CAP.
        ''' </summary>
        Public Shared NT_STOR_REACHES_CAP As APNotificationType = _
        New APNotificationType( _
        "Storage Reaches Capacity", _
        NotificationType.STOR_REACHES_CAP, _
        "Published by a Storage when it reaches its capacity.", _
        NotificationOccurance.Default, _
        5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' FACTORY and STOR at 5, keyed STOR_REACHES_HIWATERMARK. The display name uses the past
        ''' tense, but FindType(String) goes only by the key.
        ''' </summary>
        Public Shared NT_STOR_REACHES_HIWATERMARK As APNotificationType = _
        New APNotificationType( _
        "Storage Reached Hi Water Mark", _
        NotificationType.STOR_REACHES_HIWATERMARK, _
        "Published by a Storage when it reaches its high water mark.", _
        NotificationOccurance.Default, _
        5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STOR} _
        )

        ''' <summary>
        ''' FACTORY and STORGRP at 5. No high-water-mark entry exists for storage groups in this
        ''' catalog.
        ''' </summary>
        Public Shared NT_STORGRP_FALLS_BELOW_CAP As APNotificationType = _
        New APNotificationType( _
        "Storage Group Falls Below Capacity", _
        NotificationType.STORGRP_FALLS_BELOW_CAP, _
        "Published by a Storage Group when it falls below its capacity.", _
        NotificationOccurance.Default, _
        5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STORGRP} _
        )

        ''' <summary>
        ''' Counterpart of Storage Group Falls Below Capacity, keyed STORGRP_REACHES_CAP.
        ''' </summary>
        Public Shared NT_STORGRP_REACHES_CAP As APNotificationType = _
        New APNotificationType( _
        "Storage Group Reaches Capacity", _
        NotificationType.STORGRP_REACHES_CAP, _
        "Published by a Storage Group when it reaches its capacity.", _
        NotificationOccurance.Default, _
        5, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.STORGRP} _
        )

        ''' <summary>
        ''' First of five user entries, USER1 to USER5, that share every setting: nineteen kinds,
        ''' interval 1 and Discrete. Each needs its own key for the SortedList to accept it.
        ''' </summary>
        Public Shared NT_USER1 As APNotificationType = _
        New APNotificationType( _
        "User1", _
        NotificationType.USER1, _
        "Not used but available for User Customizations", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Same settings as User1, keyed USER2.
        ''' </summary>
        Public Shared NT_USER2 As APNotificationType = _
        New APNotificationType( _
        "User2", _
        NotificationType.USER2, _
        "Not used but available for User Customizations", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Same settings as User1, keyed USER3.
        ''' </summary>
        Public Shared NT_USER3 As APNotificationType = _
        New APNotificationType( _
        "User3", _
        NotificationType.USER3, _
        "Not used but available for User Customizations", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Same settings as User1, keyed USER4.
        ''' </summary>
        Public Shared NT_USER4 As APNotificationType = _
        New APNotificationType( _
        "User4", _
        NotificationType.USER4, _
        "Not used but available for User Customizations", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Same settings as User1, keyed USER5.
        ''' </summary>
        Public Shared NT_USER5 As APNotificationType = _
        New APNotificationType( _
        "User5", _
        NotificationType.USER5, _
        "Not used but available for User Customizations", _
        NotificationOccurance.Default, _
        1, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM} _
        )

        ''' <summary>
        ''' Its key is WAKE_RES_FAM, so FindType("WAKE_RES_FAM") returns this entry. It uses the
        ''' eight-kind resource list at 0.75.
        ''' </summary>
        Public Shared NT_WAKE_RESFAM_FUTURE As APNotificationType = _
        New APNotificationType( _
        "Wake Resource Family", _
        NotificationType.WAKE_RES_FAM, _
        "Published by a Resource when a potential batch has reached the batch minimum size, not reached the batch maximum size, and failed the batchOK function.", _
        NotificationOccurance.Default, _
        0.75, _
        NotificationInterval.Discrete, _
        New APEntityType() {APEntityType.FACTORY, APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP} _
        )

        '*  Construction


        Private Sub New(ByVal theLongName As String, ByVal theType As NotificationType, ByVal theDescription As String, ByVal theOccurance As NotificationOccurance, ByVal theInterval As Double, ByVal theIntervalType As NotificationInterval, Optional ByVal theEntityTypes() As APEntityType = Nothing)
            ' The display name goes first and the enum member name second, for example "Daily
            ' Report" and "FACTORY_DAILY_REPORT". FindType(String) accepts only the second form.
            MyBase.New(theLongName, theType.ToString)
            ' This value is both what the Type property returns and the SortedList key used at the
            ' end of the constructor. FindType(entry.Type) therefore returns that same entry.
            itsType = theType
            ' The caller's array reference is kept without copying. This assignment comes before
            ' the Nothing check, so a Nothing from the Optional parameter is what triggers the
            ' ReDim below.
            itsApplicableEntityTypes = theEntityTypes
            ' The description is only stored and handed back by Description; lookup and
            ' applicability never read it.
            itsDescription = theDescription
            ' The value is stored as given, and the class makes no check of it against the
            ' interval.
            itsOccurance = theOccurance
            ' Integer literals such as 3, 5 and 7 arrive here widened to Double exactly, and
            ' decimal literals such as 0.15 are already Double.
            itsInterval = theInterval
            ' Stored with no check against itsInterval or itsOccurance; the pairings seen in the
            ' catalog come only from the NT_ declarations.
            itsIntervalType = theIntervalType
            ' Only the Optional default of Nothing reaches this branch, because every NT_ field
            ' passes an array literal.
            If itsApplicableEntityTypes Is Nothing Then
                ' ReDim with upper bound 0 makes a one-element array whose element is Nothing, so
                ' an entry created without entity types matches no real entity type in
                ' IsApplicableTo. An empty array passed in is kept as it is and likewise matches
                ' nothing.
                ReDim itsApplicableEntityTypes(0)
            End If
            ' SortedList.Add throws ArgumentException for a key already present, so each entry
            ' must use a distinct NotificationType value. The throw would happen inside the shared
            ' initializers and leave the whole class unusable for the rest of the run, not just
            ' skip one entry. The key is the itsType assigned above, so that assignment must come
            ' before this call.
            itsAllNotificationTypes.Add(itsType, Me)
        End Sub


        '*  Properties


        Public ReadOnly Property EntityTypes() As APEntityType()
            Get
                ' This returns the entry's own array, not a copy. Writing into it changes which
                ' entity kinds IsApplicableTo and GetAll(APEntityType) accept for that entry from
                ' then on. Each NT_ field builds its own array literal, so such a change stays
                ' with that one entry.
                Return itsApplicableEntityTypes
            End Get
        End Property


        ''' <summary>
        ''' Returns the text given as the third constructor argument. No lookup or filter in this
        ''' class uses it.
        ''' </summary>
        Public ReadOnly Property Description() As String
            Get
                ' The same string reference is returned on every call, and strings are immutable,
                ' so callers cannot change it.
                Return itsDescription
            End Get
        End Property


        ''' <summary>
        ''' Across this catalog the values returned are Beginning, Afterwards or Default.
        ''' </summary>
        Public ReadOnly Property Occurance() As NotificationOccurance
            Get
                ' It is set once in the constructor, so repeated reads on one entry always agree.
                Return itsOccurance
            End Get
        End Property


        ''' <summary>
        ''' The value lies between 0 and 7 for the entries declared here. Any meaning of its unit
        ''' lies with callers, since this class does no arithmetic on it.
        ''' </summary>
        Public ReadOnly Property Interval() As Double
            Get
                ' Returns the stored Double. The 2.0! entries read back as exactly 2.0.
                Return itsInterval
            End Get
        End Property


        ''' <summary>
        ''' Exposes itsIntervalType under the name InvervalType. Callers must use that spelling to
        ''' read it.
        ''' </summary>
        Public ReadOnly Property InvervalType() As NotificationInterval
            Get
                ' Returns Constant or Discrete for every entry in this catalog.
                Return itsIntervalType
            End Get
        End Property


        ''' <summary>
        ''' Returns the key under which the entry is held in the shared SortedList.
        ''' </summary>
        Public ReadOnly Property Type() As NotificationType
            Get
                ' Because keys are unique, no two entries return the same value here.
                Return itsType
            End Get
        End Property


        ''' <summary>
        ''' Reading the shared list forces the shared initializers to have run, so the count always
        ''' includes every NT_ entry. The constructor is private and only those fields call it, so
        ''' the count stays fixed for the life of the process.
        ''' </summary>
        Public Shared ReadOnly Property Count() As Integer
            Get
                ' With the fields declared in this class, this returns 84, one per NT_ field.
                Return itsAllNotificationTypes.Count
            End Get
        End Property


        '*  Methods


        Public Shared Function FindType(ByVal name As String) As APNotificationType
            ' Enum.Parse matches the enum member name, such as "FACTORY_DAILY_REPORT", not the
            ' display name, such as "Daily Report", and it is case-sensitive. It throws
            ' ArgumentException for a name that is not a member and ArgumentNullException for
            ' Nothing. A numeric string parses to that value even when no member has it, and the
            ' lookup below then yields Nothing.
            Dim objType As Object = System.Enum.Parse(GetType(NotificationType), name)
            If objType IsNot Nothing Then
                ' DirectCast unboxes the parsed Object back to NotificationType and hands it to
                ' the typed overload, so both overloads end in the same lookup. For example,
                ' "FACTORY_WEEKLY_REPORT" returns NT_FACTORY_WEEKLY_REPORT.
                Return FindType(DirectCast(objType, NotificationType))
            End If
            Return Nothing
        End Function


        ''' <summary>
        ''' Passing an enum value selects this overload over the String one. The lookup is a binary
        ''' search of the SortedList's keys through the comparer given when the list was made.
        ''' </summary>
        Public Shared Function FindType(ByVal type As NotificationType) As APNotificationType
            ' The SortedList Item getter returns Nothing for a key with no entry instead of
            ' throwing, so callers must check the result. Because the constructor is private, only
            ' the NotificationType values used by the NT_ fields can be found.
            Return DirectCast(itsAllNotificationTypes.Item(type), APNotificationType)
        End Function


        ''' <summary>
        ''' To fill a typed array with the other GetAll overload, size that array from Count first.
        ''' This view walks the same entries in the same order.
        ''' </summary>
        Public Shared Function GetAll() As System.Collections.IList
            ' GetValueList gives a read-only view over the shared list, so adding or removing
            ' through it throws NotSupportedException. Items come in NotificationType order.
            Return itsAllNotificationTypes.GetValueList
        End Function


        ''' <summary>
        ''' For example, with 84 entries and a 90-element array, slots 0 to 83 get the entries and
        ''' slots 84 to 89 are left alone. An 80-element array throws before anything is copied.
        ''' </summary>
        Public Shared Sub GetAll(ByVal array() As APNotificationType)
            ' The caller allocates the array, and it must hold at least Count elements or CopyTo
            ' throws ArgumentException. A Nothing array throws ArgumentNullException. Entries fill
            ' from index 0 in NotificationType order, and any extra slots keep their previous
            ' contents.
            itsAllNotificationTypes.Values.CopyTo(array, 0)
        End Sub


        ''' <summary>
        ''' Every NT_ entry lists APEntityType.FACTORY, so asking for FACTORY returns the whole
        ''' catalog. An entity type that no entry lists yields an empty array, never Nothing.
        ''' </summary>
        Public Shared Function GetAll(ByVal theEntityType As APEntityType) As APNotificationType()
            ' The value list is walked in key order, so the filtered result keeps NotificationType
            ' order, as the other GetAll overloads do.
            Dim list As System.Collections.IList = itsAllNotificationTypes.GetValueList()
            ' An ArrayList collects the matches because their number is only known after the scan.
            Dim aList As New System.Collections.ArrayList
            ' The typed loop variable casts each value. Only the constructor adds to the list, and
            ' only with Me, so every value is an APNotificationType.
            For Each aNotificationType As APNotificationType In list
                ' For example, with APEntityType.STOR, Lot Claims Storage passes and Entity Off
                ' Worklist fails, because only the first has STOR in its array.
                If aNotificationType.IsApplicableTo(theEntityType) Then
                    ' The entries themselves are added, not copies, so the result holds the same
                    ' shared instances that FindType returns.
                    aList.Add(aNotificationType)
                End If
            Next
            ' ToArray with the element type builds a real APNotificationType() array, which is
            ' what lets the DirectCast below succeed. An untyped ToArray would give Object(), and
            ' the cast would throw InvalidCastException.
            Dim array As System.Array = aList.ToArray(GetType(APNotificationType))
            ' With no match, ToArray gives a zero-length APNotificationType array, and the cast
            ' still succeeds.
            Dim typeArray() As APNotificationType = DirectCast(array, APNotificationType())
            ' A new array is built on every call, so callers may reorder or overwrite its slots
            ' without affecting the catalog or later calls.
            Return typeArray
        End Function


        ''' <summary>
        ''' This scans linearly and stops at the first match. With Nothing as the argument, it
        ''' returns True only for an entry whose array holds a Nothing element, which is what the
        ''' constructor stores when no entity types are given.
        ''' </summary>
        Public Function IsApplicableTo(ByVal theEntityType As APEntityType) As Boolean
            ' Starting at False means an empty array, which a caller can pass to the constructor,
            ' returns False without entering the loop.
            Dim applicable As Boolean = False
            ' The constructor guarantees this array is not Nothing, so For Each needs no guard.
            ' Elements are checked in declaration order, and FACTORY comes first in every list
            ' here.
            For Each entityType As APEntityType In itsApplicableEntityTypes
                ' Is compares references, so a match needs the very same APEntityType instance
                ' held in the array. An equal but separate instance is not applicable.
                applicable = (entityType Is theEntityType)
                ' Leaving the loop on a match keeps the True value, since a later non-matching
                ' element would otherwise reset applicable to False. For FACTORY the loop stops
                ' after one element, while SYSTEM in a nineteen-kind list is found only at the
                ' last.
                If applicable Then Exit For
            Next
            ' False here means no element held the same instance, including the case where the
            ' argument is Nothing and the array holds no Nothing element.
            Return applicable
        End Function

    End Class

End Namespace
