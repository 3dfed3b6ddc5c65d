Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' Provide convenient definitions for Statistic names.
'''
''' FindType will return the statistic for the short name passed in or nothing if not found.
''' </summary>
Public Class APStatistic
    Inherits NamedEntity

    ''' <summary>
    ''' Set by the constructor on every instance, and "Miscellaneous" when no category is passed.
    ''' Every statistic declared below passes its own category string.
    ''' </summary>
    Private itsCategory As String = Nothing
    ''' <summary>
    ''' Never Nothing after construction, because the constructor replaces a missing list with a
    ''' one-element array. Entries are matched by reference in IsApplicableTo.
    ''' </summary>
    Private itsApplicableEntityTypes() As APEntityType = Nothing
    ''' <summary>
    ''' This field must stay declared above every statistic field. Shared fields initialize in
    ''' textual order, and each statistic's constructor adds itself to this list. A statistic
    ''' declared earlier would find the list still Nothing and fail with a NullReferenceException
    ''' during type initialization.
    ''' </summary>
    Private Shared itsAllStatistics As New SortedList(New CaseInsensitiveComparer)

    'Time in State Statistics
    Public Shared AVGBLOCKED As New APStatistic("Average Blocked", "AVGBLOCKED", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' The applicable kinds are listed separately for each statistic and differ between neighbours,
    ''' so copy a list with care. AVGWTSTN leaves out STN, STNFAM and STNGRP. The down, exception,
    ''' idle, off and PM statistics have no LOT, ORDER, PART, part family or set kinds.
    ''' </summary>
    Public Shared AVGDOWN As New APStatistic("Average Down", "AVGDOWN", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' AVGEXCEPT registers under "AVGEXCEPT" with the same eight kinds as AVGDOWN.
    ''' FindType("avgexcept") also finds it, because the registry compares keys without regard to
    ''' case.
    ''' </summary>
    Public Shared AVGEXCEPT As New APStatistic("Average Exception", "AVGEXCEPT", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' AVGIDLE has the same eight resource and factory kinds as AVGDOWN, so
    ''' IsApplicableTo(APEntityType.LOT) and IsApplicableTo(APEntityType.PART) both return False for
    ''' it.
    ''' </summary>
    Public Shared AVGIDLE As New APStatistic("Average Idle", "AVGIDLE", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' AVGOFF keeps the eight-kind list. GetAll(APEntityType.ORDER) therefore skips it, while
    ''' GetAll(APEntityType.STNGRP) includes it.
    ''' </summary>
    Public Shared AVGOFF As New APStatistic("Average Off", "AVGOFF", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' AVGPM is the last of the five average-state statistics that share the eight-kind list; its
    ''' short name is "AVGPM", not the long name.
    ''' </summary>
    Public Shared AVGPM As New APStatistic("Average Preventative Maintenance", "AVGPM", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' AVGPROC carries the full sixteen-kind list, LOT through SUPERSET. It has no STOR, STORGRP or
    ''' SYSTEM entry, so GetAll(APEntityType.SYSTEM) never returns it.
    ''' </summary>
    Public Shared AVGPROC As New APStatistic("Average Processing", "AVGPROC", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGSETUP has the same sixteen kinds as AVGPROC; IsApplicableTo(APEntityType.LOT) is True
    ''' here, unlike AVGDOWN.
    ''' </summary>
    Public Shared AVGSETUP As New APStatistic("Average Setup", "AVGSETUP", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGTRAN also has sixteen kinds, so a STOR query leaves it out even though WIP statistics
    ''' below accept STOR.
    ''' </summary>
    Public Shared AVGTRAN As New APStatistic("Average Transit", "AVGTRAN", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGUNSETUP registers under "AVGUNSETUP". With the case-insensitive comparer it sorts after
    ''' AVGTRAN and before the AVGWT entries in every GetAll result.
    ''' </summary>
    Public Shared AVGUNSETUP As New APStatistic("Average Unsetup", "AVGUNSETUP", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTCOMP starts the wait statistics, each with the full sixteen kinds apart from AVGWTSTN
    ''' below.
    ''' </summary>
    Public Shared AVGWTCOMP As New APStatistic("Average Wait for Components", "AVGWTCOMP", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTGENRES has sixteen kinds, so GetAll(APEntityType.GENRES) returns both it and AVGWTOPER.
    ''' </summary>
    Public Shared AVGWTGENRES As New APStatistic("Average Wait for Generic Resource", "AVGWTGENRES", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTOPER registers under "AVGWTOPER", a different key from "WTOPER%" and "WTOPER#" declared
    ''' later, so all three coexist in the registry.
    ''' </summary>
    Public Shared AVGWTOPER As New APStatistic("Average Wait for Operator", "AVGWTOPER", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTOTHER has the full sixteen-kind list and belongs to the "Average Time in State
    ''' Statistics" category like its neighbours.
    ''' </summary>
    Public Shared AVGWTOTHER As New APStatistic("Average Wait for Other", "AVGWTOTHER", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTPROC has sixteen kinds, so GetAll(APEntityType.STN) includes it even though AVGWTSTN on
    ''' the next line is left out.
    ''' </summary>
    Public Shared AVGWTPROC As New APStatistic("Average Wait for Processing", "AVGWTPROC", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTSTN has thirteen kinds. Tracing GetAll(APEntityType.STN): the loop visits AVGWTPROC
    ''' (match), AVGWTSTN (no entry is STN, so False) and AVGWTTRAN (match).
    ''' </summary>
    Public Shared AVGWTSTN As New APStatistic("Average Wait for Station", "AVGWTSTN", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' AVGWTTRAN restores the station kinds, giving sixteen entries, and ends the time-in-state
    ''' group.
    ''' </summary>
    Public Shared AVGWTTRAN As New APStatistic("Average Wait for Transit", "AVGWTTRAN", "Average Time in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})

    'Start / Completion Statistics
    Public Shared LOTSTARTS As New APStatistic("Lot Starts", "LOTSTARTS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' LOTSTARTS, LOTCOMPS and the cycle average, current, minimum and standard deviation omit LOT.
    ''' PCSTARTS, VALSTART, PCCOMPS, VALCOMP and CYCLEMAX include it.
    ''' </summary>
    Public Shared PCSTARTS As New APStatistic("Piece Starts", "PCSTARTS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' VALSTART has all nineteen kinds, like PCSTARTS, including LOT and the three storage and
    ''' system kinds.
    ''' </summary>
    Public Shared VALSTART As New APStatistic("Value Started", "VALSTART", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' LOTCOMPS has eighteen kinds, so IsApplicableTo(APEntityType.LOT) returns False while PCCOMPS
    ''' on the next line returns True.
    ''' </summary>
    Public Shared LOTCOMPS As New APStatistic("Lot Completions", "LOTCOMPS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' PCCOMPS carries all nineteen kinds; in GetAll order it sorts among the P short names, not
    ''' next to LOTCOMPS.
    ''' </summary>
    Public Shared PCCOMPS As New APStatistic("Piece Completions", "PCCOMPS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' VALCOMP has nineteen kinds. The category string is compared nowhere in this class; it is
    ''' only returned by Category.
    ''' </summary>
    Public Shared VALCOMP As New APStatistic("Value Completed", "VALCOMP", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' STEPCOMPS includes LOT but leaves out the station, storage and SYSTEM kinds that the other
    ''' start and completion counts carry.
    ''' </summary>
    Public Shared STEPCOMPS As New APStatistic("Step Completions", "STEPCOMPS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' CYCLEAVG has eighteen kinds with no LOT; GetAll(APEntityType.SYSTEM) includes it.
    ''' </summary>
    Public Shared CYCLEAVG As New APStatistic("Cycle Average", "CYCLEAVG", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' CYCLECUR has the same eighteen-kind list as CYCLEAVG.
    ''' </summary>
    Public Shared CYCLECUR As New APStatistic("Cycle Current", "CYCLECUR", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' CYCLEMAX is the only cycle statistic whose list contains LOT, so GetAll(APEntityType.LOT)
    ''' returns CYCLEMAX and none of CYCLEAVG, CYCLECUR, CYCLEMIN or CYCLESTD.
    ''' </summary>
    Public Shared CYCLEMAX As New APStatistic("Cycle Maximum", "CYCLEMAX", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' CYCLEMIN has eighteen kinds, the same as CYCLEAVG.
    ''' </summary>
    Public Shared CYCLEMIN As New APStatistic("Cycle Minimum", "CYCLEMIN", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' CYCLESTD ends the cycle group with the eighteen-kind list.
    ''' </summary>
    Public Shared CYCLESTD As New APStatistic("Cycle Standard Deviation", "CYCLESTD", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' Of the late and on-time statistics, only LATEMAX and NETONTIME also apply to LOT. The rest
    ''' cover order, part, part family, part group and factory only.
    ''' </summary>
    Public Shared LATEAVG As New APStatistic("Late Average", "LATEAVG", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' LATECUR applies to five kinds only: ORDER, PART, PARTFAM, PARTGRP and FACTORY.
    ''' </summary>
    Public Shared LATECUR As New APStatistic("Late Current", "LATECUR", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' LATEMAX adds LOT to the five kinds, making six. IsApplicableTo(APEntityType.LOT) walks to
    ''' the first entry, matches and exits at once.
    ''' </summary>
    Public Shared LATEMAX As New APStatistic("Late Maximum", "LATEMAX", "Start / Completion Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' LATEMIN has the five-kind list and no LOT.
    ''' </summary>
    Public Shared LATEMIN As New APStatistic("Late Minimum", "LATEMIN", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' LATESTD has the five-kind list, so an STN query never returns any late statistic.
    ''' </summary>
    Public Shared LATESTD As New APStatistic("Late Standard Deviation", "LATESTD", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' NETONTIME has six kinds, LOT first. For a LOT argument the loop stops on the first pass.
    ''' </summary>
    Public Shared NETONTIME As New APStatistic("Net on Time", "NETONTIME", "Start / Completion Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' NUMLATE has the five kinds ORDER, PART, PARTFAM, PARTGRP and FACTORY.
    ''' </summary>
    Public Shared NUMLATE As New APStatistic("Number Late", "NUMLATE", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' NUMONTIME has the same five kinds as NUMLATE.
    ''' </summary>
    Public Shared NUMONTIME As New APStatistic("Number on Time", "NUMONTIME", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' The % sign is part of the short name, so a lookup must pass "ONTIME%". FindType never
    ''' matches the long name.
    ''' </summary>
    Public Shared ONTIME_PERCENT As New APStatistic("On Time Percent (%)", "ONTIME%", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' ONTIMEAVG has the five-kind list; its key "ONTIMEAVG" differs from "ONTIME%", so the two do
    ''' not collide in the registry.
    ''' </summary>
    Public Shared ONTIMEAVG As New APStatistic("On Time Average", "ONTIMEAVG", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' ONTIMECUR has the same five kinds.
    ''' </summary>
    Public Shared ONTIMECUR As New APStatistic("On Time Current", "ONTIMECUR", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' ONTIMEMAX has five kinds and, unlike LATEMAX, no LOT entry.
    ''' </summary>
    Public Shared ONTIMEMAX As New APStatistic("On Time Maximum", "ONTIMEMAX", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' ONTIMEMIN has the five-kind list.
    ''' </summary>
    Public Shared ONTIMEMIN As New APStatistic("On Time Minimum", "ONTIMEMIN", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' ONTIMESTD is the last on-time statistic and has the five-kind list.
    ''' </summary>
    Public Shared ONTIMESTD As New APStatistic("On Time Standard Deviation", "ONTIMESTD", "Start / Completion Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' RETAINEDLOTS has six kinds including LOT, unlike LOTSTARTS and LOTCOMPS, which leave LOT
    ''' out.
    ''' </summary>
    Public Shared RETAINEDLOTS As New APStatistic("Retained Lots", "RETAINEDLOTS", "Start / Completion Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' RETAINEDPCS has the same six kinds as RETAINEDLOTS.
    ''' </summary>
    Public Shared RETAINEDPCS As New APStatistic("Retained Pieces", "RETAINEDPCS", "Start / Completion Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' BINNEDPCS applies to LOT and nothing else, so GetAll for any other kind never returns it.
    ''' </summary>
    Public Shared BINNEDPCS As New APStatistic("Binned Pieces", "BINNEDPCS", "Start / Completion Statistics", New APEntityType() {APEntityType.LOT})
    ''' <summary>
    ''' TURNLOTS has eleven kinds: the resource, factory, set and station kinds, with no LOT, ORDER
    ''' or part kinds. GetAll(APEntityType.PART) therefore skips it.
    ''' </summary>
    Public Shared TURNLOTS As New APStatistic("Turned Lots", "TURNLOTS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' TURNPCS has the same eleven kinds as TURNLOTS.
    ''' </summary>
    Public Shared TURNPCS As New APStatistic("Turned Pieces", "TURNPCS", "Start / Completion Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' The claim delay statistics apply only to SYSTEM.
    ''' </summary>
    Public Shared CLAIMDELAYAVG As New APStatistic("Claim Delay Average", "CLAIMDELAYAVG", "Start / Completion Statistics", New APEntityType() {APEntityType.SYSTEM})
    ''' <summary>
    ''' CLAIMDELAYMIN has a one-element list holding SYSTEM, so IsApplicableTo runs a single pass
    ''' for any argument.
    ''' </summary>
    Public Shared CLAIMDELAYMIN As New APStatistic("Claim Delay Minimum", "CLAIMDELAYMIN", "Start / Completion Statistics", New APEntityType() {APEntityType.SYSTEM})
    ''' <summary>
    ''' CLAIMDELAYMAX applies to SYSTEM alone.
    ''' </summary>
    Public Shared CLAIMDELAYMAX As New APStatistic("Claim Delay Maximum", "CLAIMDELAYMAX", "Start / Completion Statistics", New APEntityType() {APEntityType.SYSTEM})
    ''' <summary>
    ''' CLAIMDELAYSTD applies to SYSTEM alone; GetAll(APEntityType.SYSTEM) returns all four claim
    ''' delay statistics among the other SYSTEM ones.
    ''' </summary>
    Public Shared CLAIMDELAYSTD As New APStatistic("Claim Delay Standard Deviation", "CLAIMDELAYSTD", "Start / Completion Statistics", New APEntityType() {APEntityType.SYSTEM})

    'Percent in State Statistics
    Public Shared SETUP_PERCENT As New APStatistic("Setup Percent (%)", "SETUP%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' The key "PROC%" includes the percent sign. FindType("PROC") returns Nothing because it
    ''' matches no key, and "proc%" finds this field.
    ''' </summary>
    Public Shared PROC_PERCENT As New APStatistic("Processing Percent (%)", "PROC%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' UNSETUP% has the sixteen-kind list, the same as AVGUNSETUP.
    ''' </summary>
    Public Shared UNSETUP_PERCENT As New APStatistic("Unsetup Percent (%)", "UNSETUP%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' TRAN% has sixteen kinds, the same as AVGTRAN.
    ''' </summary>
    Public Shared TRAN_PERCENT As New APStatistic("Transit Percent (%)", "TRAN%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' DOWN% has the eight-kind resource list, the same as AVGDOWN, so the percent and average
    ''' forms answer IsApplicableTo alike.
    ''' </summary>
    Public Shared DOWN_PERCENT As New APStatistic("Down Percent (%)", "DOWN%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' EXCEPT% has the eight kinds, matching AVGEXCEPT.
    ''' </summary>
    Public Shared EXCEPT_PERCENT As New APStatistic("Exception Percent (%)", "EXCEPT%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' IDLE% has the eight kinds, matching AVGIDLE.
    ''' </summary>
    Public Shared IDLE_PERCENT As New APStatistic("Idle Percent (%)", "IDLE%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' OFF% has the eight kinds, matching AVGOFF.
    ''' </summary>
    Public Shared OFF_PERCENT As New APStatistic("Off Percent (%)", "OFF%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' PM% has the eight kinds; its key is "PM%", not the long name.
    ''' </summary>
    Public Shared PM_PERCENT As New APStatistic("Preventative Maintenance Percent (%)", "PM%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' UTIL% has the eight resource kinds. No average or number statistic shares its stem, so
    ''' FindType("AVGUTIL") and FindType("UTIL#") return Nothing.
    ''' </summary>
    Public Shared UTIL_PERCENT As New APStatistic("Utilization Percent (%)", "UTIL%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' WTCOMP% has the sixteen-kind list, like AVGWTCOMP.
    ''' </summary>
    Public Shared WTCOMP_PERCENT As New APStatistic("Wait for Component Percent (%)", "WTCOMP%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTGENRES% has sixteen kinds.
    ''' </summary>
    Public Shared WTGENRES_PERCENT As New APStatistic("Wait for Generic Resource Percent (%)", "WTGENRES%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTOPER% has sixteen kinds and differs from WTOPER# only in its last character, so both keys
    ''' register without a duplicate error.
    ''' </summary>
    Public Shared WTOPER_PERCENT As New APStatistic("Wait for Operator Percent (%)", "WTOPER%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTOTHER% has sixteen kinds.
    ''' </summary>
    Public Shared WTOTHER_PERCENT As New APStatistic("Wait for Other Percent (%)", "WTOTHER%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTSTN% has thirteen kinds, like AVGWTSTN, with no STN, STNFAM or STNGRP.
    ''' </summary>
    Public Shared WTSTN_PERCENT As New APStatistic("Wait for Station Percent (%)", "WTSTN%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTTRAN% has the full sixteen kinds.
    ''' </summary>
    Public Shared WTTRAN_PERCENT As New APStatistic("Wait for Transit Percent (%)", "WTTRAN%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTPROC% has the full sixteen kinds.
    ''' </summary>
    Public Shared WTPROC_PERCENT As New APStatistic("Wait for Processing Percent (%)", "WTPROC%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' BLOCKED% has the full sixteen kinds and ends the "Percent in State Statistics" category.
    ''' </summary>
    Public Shared BLOCKED_PERCENT As New APStatistic("Blocked Percent (%)", "BLOCKED%", "Percent in State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})

    'Number of Times State statistics 
    Public Shared SETUP_NUMBER As New APStatistic("Setup Number (#)", "SETUP#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' PROC# uses "#" where PROC% uses "%". The keys differ in one character, and FindType returns
    ''' whichever one the exact string names.
    ''' </summary>
    Public Shared PROC_NUMBER As New APStatistic("Processing Number (#)", "PROC#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' UNSETUP# has the sixteen-kind list.
    ''' </summary>
    Public Shared UNSETUP_NUMBER As New APStatistic("Unsetup Number (#)", "UNSETUP#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' TRAN# has the sixteen-kind list.
    ''' </summary>
    Public Shared TRAN_NUMBER As New APStatistic("Transit Number (#)", "TRAN#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' DOWN# has the eight-kind resource list, like DOWN%.
    ''' </summary>
    Public Shared DOWN_NUMBER As New APStatistic("Down Number (#)", "DOWN#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' EXCEPT# has the eight kinds.
    ''' </summary>
    Public Shared EXCEPT_NUMBER As New APStatistic("Exception Number (#)", "EXCEPT#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' IDLE# has the eight kinds.
    ''' </summary>
    Public Shared IDLE_NUMBER As New APStatistic("Idle Number (#)", "IDLE#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' OFF# has the eight kinds.
    ''' </summary>
    Public Shared OFF_NUMBER As New APStatistic("Off Number (#)", "OFF#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' PM# has the eight kinds and is the last eight-kind number statistic, since the number group
    ''' declares no UTIL#.
    ''' </summary>
    Public Shared PM_NUMBER As New APStatistic("Preventative Maintenance Number (#)", "PM#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.FACTORY, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' WTCOMP# has the full sixteen kinds.
    ''' </summary>
    Public Shared WTCOMP_NUMBER As New APStatistic("Wait for Component Number (#)", "WTCOMP#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTGENRES# has the full sixteen kinds.
    ''' </summary>
    Public Shared WTGENRES_NUMBER As New APStatistic("Wait for Generic Resource Number (#)", "WTGENRES#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTOPER# has the full sixteen kinds.
    ''' </summary>
    Public Shared WTOPER_NUMBER As New APStatistic("Wait for Operator Number (#)", "WTOPER#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTOTHER# has the full sixteen kinds.
    ''' </summary>
    Public Shared WTOTHER_NUMBER As New APStatistic("Wait for Other Number (#)", "WTOTHER#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTSTN# has thirteen kinds, without the three station kinds, as in AVGWTSTN and WTSTN%.
    ''' </summary>
    Public Shared WTSTN_NUMBER As New APStatistic("Wait for Station Number (#)", "WTSTN#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTTRAN# has the full sixteen kinds.
    ''' </summary>
    Public Shared WTTRAN_NUMBER As New APStatistic("Wait for Transit Number (#)", "WTTRAN#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' WTPROC# has the full sixteen kinds.
    ''' </summary>
    Public Shared WTPROC_NUMBER As New APStatistic("Wait for Processing Number (#)", "WTPROC#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' BLOCKED# has sixteen kinds and closes the "Number of Times State Statistics" category.
    ''' </summary>
    Public Shared BLOCKED_NUMBER As New APStatistic("Blocked Number (#)", "BLOCKED#", "Number of Times State Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET})

    'Batching
    Public Shared BATCHSZAVG As New APStatistic("Batch Size Average", "BATCHSZAVG", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZCUR applies only to STN, STNFAM and STNGRP, so a FACTORY or LOT query never returns
    ''' any batching statistic.
    ''' </summary>
    Public Shared BATCHSZCUR As New APStatistic("Batch Size Current", "BATCHSZCUR", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZMAX has the same three station kinds.
    ''' </summary>
    Public Shared BATCHSZMAX As New APStatistic("Batch Size Maximum", "BATCHSZMAX", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZMIN has the three station kinds.
    ''' </summary>
    Public Shared BATCHSZMIN As New APStatistic("Batch Size Minimum", "BATCHSZMIN", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZSTD has the three station kinds.
    ''' </summary>
    Public Shared BATCHSZSTD As New APStatistic("Batch Size Standard Deviation", "BATCHSZSTD", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZPCSAVG opens the piece-count batching statistics, again limited to the three station
    ''' kinds.
    ''' </summary>
    Public Shared BATCHSZPCSAVG As New APStatistic("Batch Size Pieces Average", "BATCHSZPCSAVG", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZPCSCUR has the three station kinds.
    ''' </summary>
    Public Shared BATCHSZPCSCUR As New APStatistic("Batch Size Pieces Current", "BATCHSZPCSCUR", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZPCSMAX has the three station kinds.
    ''' </summary>
    Public Shared BATCHSZPCSMAX As New APStatistic("Batch Size Pieces Maximum", "BATCHSZPCSMAX", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZPCSMIN has the three station kinds.
    ''' </summary>
    Public Shared BATCHSZPCSMIN As New APStatistic("Batch Size Pieces Minimum", "BATCHSZPCSMIN", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})
    ''' <summary>
    ''' BATCHSZPCSSTD has the three station kinds and ends the "Batching Statistics" category.
    ''' </summary>
    Public Shared BATCHSZPCSSTD As New APStatistic("Batch Size Pieces Standard Deviation", "BATCHSZPCSSTD", "Batching Statistics", New APEntityType() {APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP})

    'Family Work List
    Public Shared FWLAVG As New APStatistic("Family Work List Average", "FWLAVG", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLCUR has six kinds: GENRES, GENRESFAM, OPER, OPERCLASS, STN and STNFAM. It has no STNGRP
    ''' or FACTORY, so GetAll(APEntityType.STNGRP) skips every FWL statistic.
    ''' </summary>
    Public Shared FWLCUR As New APStatistic("Family Work List Current", "FWLCUR", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLMAX has the same six kinds. The group declares no minimum for the work list itself, so
    ''' FindType("FWLMIN") returns Nothing.
    ''' </summary>
    Public Shared FWLMAX As New APStatistic("Family Work List Maximum", "FWLMAX", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLSTD has the six-kind list.
    ''' </summary>
    Public Shared FWLSTD As New APStatistic("Family Work List Standard Deviation", "FWLSTD", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLCYCLEAVG has the six kinds; its category string is "FWL Statistics", not the long form
    ''' used in the names.
    ''' </summary>
    Public Shared FWLCYCLEAVG As New APStatistic("Family Work List Cycle Average", "FWLCYCLEAVG", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLCYCLECUR has the six kinds.
    ''' </summary>
    Public Shared FWLCYCLECUR As New APStatistic("Family Work List Cycle Current", "FWLCYCLECUR", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLCYCLEMAX has the six kinds.
    ''' </summary>
    Public Shared FWLCYCLEMAX As New APStatistic("Family Work List Cycle Maximum", "FWLCYCLEMAX", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLCYCLEMIN has the six kinds.
    ''' </summary>
    Public Shared FWLCYCLEMIN As New APStatistic("Family Work List Cycle Minimum", "FWLCYCLEMIN", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLCYCLESTD has the six kinds.
    ''' </summary>
    Public Shared FWLCYCLESTD As New APStatistic("Family Work List Cycle Standard Deviation", "FWLCYCLESTD", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLPCSAVG has the six kinds.
    ''' </summary>
    Public Shared FWLPCSAVG As New APStatistic("Family Work List Pieces Average", "FWLPCSAVG", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLPCSCUR has the six kinds.
    ''' </summary>
    Public Shared FWLPCSCUR As New APStatistic("Family Work List Pieces Current", "FWLPCSCUR", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLPCSMAX has the six kinds. The pieces subgroup declares no minimum, so
    ''' FindType("FWLPCSMIN") returns Nothing.
    ''' </summary>
    Public Shared FWLPCSMAX As New APStatistic("Family Work List Pieces Maximum", "FWLPCSMAX", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})
    ''' <summary>
    ''' FWLPCSSTD has the six kinds and closes the FWL group.
    ''' </summary>
    Public Shared FWLPCSSTD As New APStatistic("Family Work List Pieces Standard Deviation", "FWLPCSSTD", "FWL Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.STN, APEntityType.STNFAM})

    'Rework / Yield Statistics 
    Public Shared RWK_PERCENT_LOTS As New APStatistic("Rework Percent (%) of Lots", "RWK%LOTS", "Rework / Yield Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' The key "RWK%PCS" has the percent sign in the middle. Its list has nine kinds including LOT,
    ''' while RWK%LOTS above has eight and no LOT.
    ''' </summary>
    Public Shared RWK_PERCENT_PCS As New APStatistic("Rework Percent (%) of Pieces", "RWK%PCS", "Rework / Yield Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' RWKLOTS has eight kinds without LOT, like the other lot-based rework and yield statistics.
    ''' </summary>
    Public Shared RWKLOTS As New APStatistic("Rework Lots", "RWKLOTS", "Rework / Yield Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' RWKPCS has nine kinds with LOT. Across this group the piece variants accept LOT and the lot
    ''' variants do not.
    ''' </summary>
    Public Shared RWKPCS As New APStatistic("Rework Pieces", "RWKPCS", "Rework / Yield Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' YIELD%LOTS has eight kinds without LOT.
    ''' </summary>
    Public Shared YIELD_PERCENT_LOTS As New APStatistic("Yield Percent (%) Lots", "YIELD%LOTS", "Rework / Yield Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' YIELD%PCS has nine kinds with LOT.
    ''' </summary>
    Public Shared YIELD_PERCENT_PCS As New APStatistic("Yield Percent (%) Pieces", "YIELD%PCS", "Rework / Yield Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' SCRAPLOTS has eight kinds without LOT.
    ''' </summary>
    Public Shared SCRAPLOTS As New APStatistic("Scrapped Lots", "SCRAPLOTS", "Rework / Yield Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})
    ''' <summary>
    ''' SCRAPPCS has nine kinds with LOT and ends the "Rework / Yield Statistics" category.
    ''' </summary>
    Public Shared SCRAPPCS As New APStatistic("Scrapped Pieces", "SCRAPPCS", "Rework / Yield Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.SUBSET, APEntityType.SUPERSET})

    'WIP Statistics 
    Public Shared WIPLOTTIMEAVG As New APStatistic("WIP Lot Time Average", "WIPLOTTIMEAVG", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPLOTAVG has all nineteen kinds, LOT included, like WIPLOTTIMEAVG.
    ''' </summary>
    Public Shared WIPLOTAVG As New APStatistic("WIP Lot Average", "WIPLOTAVG", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPLOTBEGIN has eighteen kinds with no LOT, so GetAll(APEntityType.LOT) skips it but returns
    ''' WIPLOTAVG.
    ''' </summary>
    Public Shared WIPLOTBEGIN As New APStatistic("WIP Lot Begin", "WIPLOTBEGIN", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPLOTCUR has eighteen kinds, no LOT.
    ''' </summary>
    Public Shared WIPLOTCUR As New APStatistic("WIP Lot Current", "WIPLOTCUR", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPLOTMAX has eighteen kinds, no LOT.
    ''' </summary>
    Public Shared WIPLOTMAX As New APStatistic("WIP Lot Maximum", "WIPLOTMAX", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPLOTMIN has eighteen kinds, no LOT.
    ''' </summary>
    Public Shared WIPLOTMIN As New APStatistic("WIP Lot Minimum", "WIPLOTMIN", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPLOTSTD has eighteen kinds, no LOT.
    ''' </summary>
    Public Shared WIPLOTSTD As New APStatistic("WIP Lot Standard Deviation", "WIPLOTSTD", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPPCSAVG has nineteen kinds with LOT. Among the piece-count WIP statistics only WIPPCSBEGIN
    ''' leaves LOT out.
    ''' </summary>
    Public Shared WIPPCSAVG As New APStatistic("WIP Pieces Average", "WIPPCSAVG", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPPCSBEGIN has eighteen kinds, with no LOT.
    ''' </summary>
    Public Shared WIPPCSBEGIN As New APStatistic("WIP Pieces Begin", "WIPPCSBEGIN", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPPCSCUR has nineteen kinds with LOT, unlike WIPLOTCUR.
    ''' </summary>
    Public Shared WIPPCSCUR As New APStatistic("WIP Pieces Current", "WIPPCSCUR", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPPCSMAX has nineteen kinds.
    ''' </summary>
    Public Shared WIPPCSMAX As New APStatistic("WIP Pieces Maximum", "WIPPCSMAX", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPPCSMIN has nineteen kinds.
    ''' </summary>
    Public Shared WIPPCSMIN As New APStatistic("WIP Pieces Minimum", "WIPPCSMIN", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPPCSSTD has nineteen kinds.
    ''' </summary>
    Public Shared WIPPCSSTD As New APStatistic("WIP Pieces Standard Deviation", "WIPPCSSTD", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPVALAVG has nineteen kinds; every value-based WIP statistic includes LOT.
    ''' </summary>
    Public Shared WIPVALAVG As New APStatistic("WIP Value Average", "WIPVALAVG", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPVALCUR has nineteen kinds.
    ''' </summary>
    Public Shared WIPVALCUR As New APStatistic("WIP Value Current", "WIPVALCUR", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPVALMAX has nineteen kinds.
    ''' </summary>
    Public Shared WIPVALMAX As New APStatistic("WIP Value Maximum", "WIPVALMAX", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPVALMIN has nineteen kinds.
    ''' </summary>
    Public Shared WIPVALMIN As New APStatistic("WIP Value Minimum", "WIPVALMIN", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})
    ''' <summary>
    ''' WIPVALSTD has nineteen kinds and is the last WIP value statistic.
    ''' </summary>
    Public Shared WIPVALSTD As New APStatistic("WIP Value Standard Deviation", "WIPVALSTD", "WIP Statistics", New APEntityType() {APEntityType.GENRES, APEntityType.GENRESFAM, APEntityType.LOT, APEntityType.ORDER, APEntityType.OPER, APEntityType.OPERCLASS, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY, APEntityType.SET, APEntityType.STN, APEntityType.STNFAM, APEntityType.STNGRP, APEntityType.SUBSET, APEntityType.SUPERSET, APEntityType.STOR, APEntityType.STORGRP, APEntityType.SYSTEM})

    'Other special statistics
    Public Shared XTHEORAVG As New APStatistic("Times Theoretical Average", "XTHEORAVG", "WIP Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' The XTHEOR statistics pass "WIP Statistics" as their category, so grouping by Category puts
    ''' them with the WIP entries. XTHEORCUR has five kinds: ORDER, PART, PARTFAM, PARTGRP and
    ''' FACTORY.
    ''' </summary>
    Public Shared XTHEORCUR As New APStatistic("Times Theoretical Current", "XTHEORCUR", "WIP Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' XTHEORMAX is the only XTHEOR statistic with LOT, giving six kinds.
    ''' </summary>
    Public Shared XTHEORMAX As New APStatistic("Times Theoretical Maximum", "XTHEORMAX", "WIP Statistics", New APEntityType() {APEntityType.LOT, APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' XTHEORMIN has the five kinds and no LOT.
    ''' </summary>
    Public Shared XTHEORMIN As New APStatistic("Times Theoretical Minimum", "XTHEORMIN", "WIP Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})
    ''' <summary>
    ''' XTHEORSTD has the five kinds.
    ''' </summary>
    Public Shared XTHEORSTD As New APStatistic("Times Theoretical Standard Deviation", "XTHEORSTD", "WIP Statistics", New APEntityType() {APEntityType.ORDER, APEntityType.PART, APEntityType.PARTFAM, APEntityType.PARTGRP, APEntityType.FACTORY})

    'Resource Quantity Statistics
    Public Shared STNQTYAVG As New APStatistic("Station Quantity Average", "STNQTYAVG", "Resource Quantity Statistics", New APEntityType() {APEntityType.STNFAM})
    ''' <summary>
    ''' STNQTYCUR applies only to STNFAM, so GetAll(APEntityType.STN) does not return it.
    ''' </summary>
    Public Shared STNQTYCUR As New APStatistic("Station Quantity Current", "STNQTYCUR", "Resource Quantity Statistics", New APEntityType() {APEntityType.STNFAM})
    ''' <summary>
    ''' STNQTYMAX is STNFAM only.
    ''' </summary>
    Public Shared STNQTYMAX As New APStatistic("Station Quantity Maximum", "STNQTYMAX", "Resource Quantity Statistics", New APEntityType() {APEntityType.STNFAM})
    ''' <summary>
    ''' STNQTYMIN is STNFAM only.
    ''' </summary>
    Public Shared STNQTYMIN As New APStatistic("Station Quantity Minimum", "STNQTYMIN", "Resource Quantity Statistics", New APEntityType() {APEntityType.STNFAM})
    ''' <summary>
    ''' STNQTYSTD is STNFAM only.
    ''' </summary>
    Public Shared STNQTYSTD As New APStatistic("Station Quantity Standard Deviation", "STNQTYSTD", "Resource Quantity Statistics", New APEntityType() {APEntityType.STNFAM})
    ''' <summary>
    ''' OPERQTYAVG applies only to OPERCLASS; an OPER query does not return it.
    ''' </summary>
    Public Shared OPERQTYAVG As New APStatistic("Operator Quantity Average", "OPERQTYAVG", "Resource Quantity Statistics", New APEntityType() {APEntityType.OPERCLASS})
    ''' <summary>
    ''' The key "OPERQTYCUR" is what FindType matches. The long name is passed to the base class and
    ''' plays no part in lookup.
    ''' </summary>
    Public Shared OPERQTYCUR As New APStatistic("Operato Quantity Current", "OPERQTYCUR", "Resource Quantity Statistics", New APEntityType() {APEntityType.OPERCLASS})
    ''' <summary>
    ''' OPERQTYMAX is OPERCLASS only.
    ''' </summary>
    Public Shared OPERQTYMAX As New APStatistic("Operato Quantity Maximum", "OPERQTYMAX", "Resource Quantity Statistics", New APEntityType() {APEntityType.OPERCLASS})
    ''' <summary>
    ''' OPERQTYMIN is OPERCLASS only.
    ''' </summary>
    Public Shared OPERQTYMIN As New APStatistic("Operato Quantity Minimum", "OPERQTYMIN", "Resource Quantity Statistics", New APEntityType() {APEntityType.OPERCLASS})
    ''' <summary>
    ''' OPERQTYSTD is OPERCLASS only.
    ''' </summary>
    Public Shared OPERQTYSTD As New APStatistic("Operato Quantity Standard Deviation", "OPERQTYSTD", "Resource Quantity Statistics", New APEntityType() {APEntityType.OPERCLASS})
    ''' <summary>
    ''' GENRESQTYAVG applies only to GENRESFAM, so GetAll(APEntityType.GENRES) leaves it out.
    ''' </summary>
    Public Shared GENRESQTYAVG As New APStatistic("Generic Resource Quantity Average", "GENRESQTYAVG", "Resource Quantity Statistics", New APEntityType() {APEntityType.GENRESFAM})
    ''' <summary>
    ''' GENRESQTYCUR is GENRESFAM only.
    ''' </summary>
    Public Shared GENRESQTYCUR As New APStatistic("Generic Resource Quantity Current", "GENRESQTYCUR", "Resource Quantity Statistics", New APEntityType() {APEntityType.GENRESFAM})
    ''' <summary>
    ''' GENRESQTYMAX is GENRESFAM only.
    ''' </summary>
    Public Shared GENRESQTYMAX As New APStatistic("Generic Resource Quantity Maximum", "GENRESQTYMAX", "Resource Quantity Statistics", New APEntityType() {APEntityType.GENRESFAM})
    ''' <summary>
    ''' GENRESQTYMIN is GENRESFAM only.
    ''' </summary>
    Public Shared GENRESQTYMIN As New APStatistic("Generic Resource Quantity Minimum", "GENRESQTYMIN", "Resource Quantity Statistics", New APEntityType() {APEntityType.GENRESFAM})
    ''' <summary>
    ''' GENRESQTYSTD is GENRESFAM only. It is the last field, so its constructor call completes the
    ''' registry.
    ''' </summary>
    Public Shared GENRESQTYSTD As New APStatistic("Generic Resource Quantity Standard Deviation", "GENRESQTYSTD", "Resource Quantity Statistics", New APEntityType() {APEntityType.GENRESFAM})

    ''' <summary>
    ''' Private, so the only instances are the shared fields above, and each one registers itself.
    ''' The registry therefore holds exactly those fields, and its contents do not change once the
    ''' class is initialized.
    ''' </summary>
    Private Sub New(ByVal theLongName As String, ByVal theShortName As String, Optional ByVal theCategory As String = "Miscellaneous", Optional ByVal theEntityTypes() As APEntityType = Nothing)
        ' The long name goes first and the short name second; the registry key below is read back
        ' through the inherited ShortName. Swapping the two arguments in a new declaration would
        ' make FindType match the long text instead.
        MyBase.New(theLongName, theShortName)
        ' The "Miscellaneous" default applies only when the argument is left out. Passing Nothing
        ' explicitly stores Nothing, and Category then returns Nothing.
        itsCategory = theCategory
        ' The caller's array reference is stored as it is. Every declaration here builds its array
        ' inline, so EntityTypes is the only other route to it.
        itsApplicableEntityTypes = theEntityTypes
        ' A missing list becomes a one-element array whose single entry is Nothing. This keeps the
        ' For Each in IsApplicableTo from meeting a Nothing array. Such a statistic matches no
        ' real entity type, only a Nothing argument.
        If itsApplicableEntityTypes Is Nothing Then ReDim itsApplicableEntityTypes(0)
        ' SortedList.Add throws ArgumentException on a key already present, compared without
        ' regard to case, and ArgumentNullException on a Nothing key. Because this runs while the
        ' shared fields initialize, either error surfaces as a TypeInitializationException on the
        ' first use of any APStatistic member, and the class cannot be used afterwards.
        itsAllStatistics.Add(ShortName, Me)
    End Sub

    ''' <summary>
    ''' Grouping label passed to the constructor, such as "Batching Statistics". Many statistics
    ''' share each value, so it is not a key and cannot be used with FindType.
    ''' </summary>
    Public ReadOnly Property Category() As String
        Get
            ' Returns the string stored by the constructor, which is never reassigned afterwards.
            Return itsCategory
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored array itself, not a copy. Writing to an element of the result changes
    ''' what IsApplicableTo answers for this statistic from then on.
    ''' </summary>
    Public ReadOnly Property EntityTypes() As APEntityType()
        Get
            ' Never returns Nothing, because the constructor replaces a missing array, but the
            ' array can hold a Nothing element.
            Return itsApplicableEntityTypes
        End Get
    End Property

    ''' <summary>
    ''' Number of registered statistics, fixed once the class is initialized because only the shared
    ''' fields above create instances. With the fields declared here this is 156.
    ''' </summary>
    Public Shared ReadOnly Property Count() As Integer
        Get
            ' Reads the SortedList count directly, so it agrees with the length GetAll returns and
            ' with the minimum array size GetAll(array) needs.
            Return itsAllStatistics.Count
        End Get
    End Property

    ''' <summary>
    ''' Looks up by short name, ignoring case. FindType("util%") returns UTIL_PERCENT, while
    ''' FindType("Utilization Percent (%)") returns Nothing because long names are not keys.
    ''' </summary>
    Public Shared Function FindType(ByVal name As String) As APStatistic
        ' The non-generic SortedList.Item returns Nothing for an absent key, and CType passes that
        ' Nothing through, so FindType("NOPE") yields Nothing. A Nothing name makes Item throw
        ' ArgumentNullException.
        FindType = CType(itsAllStatistics.Item(name), APStatistic)
    End Function

    ''' <summary>
    ''' Returns a read-only view over the registry, ordered by short name without regard to case.
    ''' Adding, removing or setting items through it throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetAll() As IList
        ' Order comes from the CaseInsensitiveComparer, which takes the current culture when the
        ' shared list is created. Where punctuation such as "%" and "#" sorts relative to letters
        ' follows that culture's rules.
        Return itsAllStatistics.GetValueList
    End Function

    ''' <summary>
    ''' Fills an array the caller allocates, ordered by short name, for example one declared as Dim
    ''' a(APStatistic.Count - 1) As APStatistic. An array shorter than Count throws
    ''' ArgumentException, and a Nothing array throws ArgumentNullException.
    ''' </summary>
    Public Shared Sub GetAll(ByVal array() As APStatistic)
        ' CopyTo writes Count entries starting at index 0. In an array longer than Count, the
        ' slots past Count - 1 keep whatever they held before.
        itsAllStatistics.Values.CopyTo(array, 0)
    End Sub

    ''' <summary>
    ''' Returns a new array of the statistics whose list holds theEntityType, ordered by short name.
    ''' It is empty, not Nothing, when none apply. For example, GetAll(APEntityType.STNFAM) includes
    ''' STNQTYAVG but not OPERQTYAVG or GENRESQTYAVG.
    ''' </summary>
    Public Shared Function GetAll(ByVal theEntityType As APEntityType) As APStatistic()
        ' The value list is in short-name order, so the filtered result below keeps that order.
        Dim AllStatistics As IList = itsAllStatistics.GetValueList
        ' Each element is cast from Object by the For Each. Every value is an APStatistic, because
        ' only the constructor adds to the registry.
        Dim aStatistic As APStatistic
        ' The ArrayList collects matches of unknown number before they are copied into a typed
        ' array.
        Dim aList As New ArrayList
        ' The loop visits all Count statistics once, calling IsApplicableTo on each, so the cost
        ' is the registry size times the list lengths.
        For Each aStatistic In AllStatistics
            ' The match is by reference, so theEntityType must be the very APEntityType instance
            ' used in these lists. An equal but separate object finds nothing and gives an empty
            ' result.
            If aStatistic.IsApplicableTo(theEntityType) = True Then
                ' Matches are appended in visiting order. For STNFAM, for example, STNQTYAVG comes
                ' out after the S statistics that sort before it.
                aList.Add(aStatistic)
            End If
        Next
        ' The typed ToArray builds an APStatistic array so the CType below succeeds. The untyped
        ' ToArray returns an Object array, and casting that to APStatistic() throws
        ' InvalidCastException.
        Dim array As Array = aList.ToArray(GetType(APStatistic))
        ' With no matches the typed ToArray gives a zero-length APStatistic array, and the cast
        ' still succeeds, so callers can loop over the result without a Nothing check.
        Return CType(array, APStatistic())
    End Function

    ''' <summary>
    ''' True when theEntityType is one of the instances in this statistic's list, compared by
    ''' reference. An empty list gives False. Duplicate entries change nothing.
    ''' </summary>
    Public Function IsApplicableTo(ByVal theEntityType As APEntityType) As Boolean
        ' Holds each list entry in turn; no entry is changed by the loop.
        Dim entityType As APEntityType
        ' Starting at False makes a list with no entries answer False without entering the loop.
        Dim retValue As Boolean = False
        ' The list is never Nothing here, because the constructor replaces a missing array.
        ' Iteration runs in declaration order, so a kind placed earlier in the list is found
        ' sooner.
        For Each entityType In itsApplicableEntityTypes
            ' Is compares references, so only the same APEntityType instance matches. An equal but
            ' separate instance does not. A Nothing argument matches only a statistic built
            ' without a list, whose array holds a single Nothing.
            retValue = entityType Is theEntityType
            ' retValue is overwritten on every pass. Leaving at the first match keeps a later
            ' non-matching entry from resetting it to False.
            If retValue = True Then Exit For
        Next
        ' For AVGDOWN with APEntityType.FACTORY, the fifth entry matches and the loop exits with
        ' True. With APEntityType.LOT, all eight entries fail, and False from the last pass is
        ' returned.
        Return retValue
    End Function

End Class
End Namespace
