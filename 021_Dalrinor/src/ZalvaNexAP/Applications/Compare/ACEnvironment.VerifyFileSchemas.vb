' Adds a default file schema for any key that the shared schema collection lacks, so a collection
' built before a key was introduced still ends up with an entry for every key listed here. For
' each key in a fixed list, VerifyAllStandardFileSchemasExist asks GetAPFileSchema for it. Only
' when that returns Nothing does it build a default through CreateDefaultFileSchema and store it
' in MyAPFileSchemas under the same key. Existing entries are looked up but never replaced,
' altered or compared with the defaults. The sub works on shared state rather than on an
' ACEnvironment instance, and its checks only hold if GetAPFileSchema finds what MyAPFileSchemas
' holds under the same strings.
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.VisualBasic


Namespace ZalvaNexAP.Applications.Compare

Partial Public Class ACEnvironment

#Region " Declarations "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Verifies that all of the ZalvaNexAP file schema specifications exist.  
    ''' This main purpose of this function is to ensure that new file 
    ''' schema specifications that have been created since the last new version 
    ''' of the software are added if they do not exist.
    ''' </summary>
    Public Shared Sub VerifyAllStandardFileSchemasExist()

        ' APS only holds the latest lookup. Each block overwrites it before testing, so no block's
        ' result carries into the next, and the first lookup replaces the initial Nothing at once.
        Dim APS As APFileSchema = Nothing
        ' The sequence below checks 120 keys one after another, each in the same three-line shape:
        ' look up, test for Nothing, then add a default under the identical string. No block
        ' depends on another, so the order only decides the order in which missing defaults are
        ' added.
        APS = GetAPFileSchema("ACTIONLIST_FILES")
        ' A Nothing result is the only sign of a missing schema. Any non-Nothing object counts as
        ' present whatever it contains, so an existing schema that lacks newer settings is kept as
        ' it is.
        If IsNothing(APS) Then
            ' CreateDefaultFileSchema runs only inside this branch, so defaults are built just for
            ' missing keys. The strings passed to Add and to CreateDefaultFileSchema must match
            ' the lookup key exactly; a typo in any of the three stores or builds a schema under
            ' another name, while the looked-up key stays missing and is retried on every call.
            MyAPFileSchemas.Add("ACTIONLIST_FILES", CreateDefaultFileSchema("ACTIONLIST_FILES"))
        End If

        ' Repeated calls add nothing as long as GetAPFileSchema finds what the previous call
        ' stored. On the second run every lookup returns an object and no Add is reached.
        APS = GetAPFileSchema("AP_RULE_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("AP_RULE_FILES", CreateDefaultFileSchema("AP_RULE_FILES"))
        End If

        ' Worked example: if the collection already holds every key except ATTACH_FILES and
        ' DST_FILE, only this block and the DST_FILE block call Add. The collection grows by
        ' exactly two entries and all other schemas keep their current objects.
        APS = GetAPFileSchema("ATTACH_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("ATTACH_FILES", CreateDefaultFileSchema("ATTACH_FILES"))
        End If

        APS = GetAPFileSchema("BOM_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("BOM_FILES", CreateDefaultFileSchema("BOM_FILES"))
        End If

        ' If MyAPFileSchemas is empty when this sub runs, every lookup returns Nothing and all 120
        ' defaults are added. Any code meant to put non-default schemas into the collection has to
        ' run before this sub, or its keys will already be taken by defaults.
        APS = GetAPFileSchema("CALENDAR_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CALENDAR_FILES", CreateDefaultFileSchema("CALENDAR_FILES"))
        End If

        APS = GetAPFileSchema("CLASSDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CLASSDEF_FILES", CreateDefaultFileSchema("CLASSDEF_FILES"))
        End If

        APS = GetAPFileSchema("CONTREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONTREP_FILES", CreateDefaultFileSchema("CONTREP_FILES"))
        End If

        ' No Try block surrounds these calls, so an exception from GetAPFileSchema,
        ' CreateDefaultFileSchema or Add ends the sub at once. Defaults added by earlier blocks
        ' remain in the collection, and keys after the failing block are not checked in that call.
        APS = GetAPFileSchema("EXTERNALDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("EXTERNALDEF_FILES", CreateDefaultFileSchema("EXTERNALDEF_FILES"))
        End If

        APS = GetAPFileSchema("FROMTO_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("FROMTO_FILES", CreateDefaultFileSchema("FROMTO_FILES"))
        End If

        APS = GetAPFileSchema("OPERATOR_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("OPERATOR_FILES", CreateDefaultFileSchema("OPERATOR_FILES"))
        End If

        APS = GetAPFileSchema("ORDER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("ORDER_FILES", CreateDefaultFileSchema("ORDER_FILES"))
        End If

        ' PERIOD_FILE ends in FILE rather than FILES. Keys are passed through unchanged, so a new
        ' block must copy the exact string under which its schema is meant to be found, not a
        ' pattern taken from neighbouring keys.
        APS = GetAPFileSchema("PERIOD_FILE")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PERIOD_FILE", CreateDefaultFileSchema("PERIOD_FILE"))
        End If

        APS = GetAPFileSchema("PMORDER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PMORDER_FILES", CreateDefaultFileSchema("PMORDER_FILES"))
        End If

        APS = GetAPFileSchema("PREEMPTACTIONLIST_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PREEMPTACTIONLIST_FILES", CreateDefaultFileSchema("PREEMPTACTIONLIST_FILES"))
        End If

        APS = GetAPFileSchema("PRODUCT_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PRODUCT_FILES", CreateDefaultFileSchema("PRODUCT_FILES"))
        End If

        APS = GetAPFileSchema("ROUTE_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("ROUTE_FILES", CreateDefaultFileSchema("ROUTE_FILES"))
        End If

        APS = GetAPFileSchema("SETUP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SETUP_FILES", CreateDefaultFileSchema("SETUP_FILES"))
        End If

        APS = GetAPFileSchema("START_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("START_FILES", CreateDefaultFileSchema("START_FILES"))
        End If

        APS = GetAPFileSchema("START2D_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("START2D_FILES", CreateDefaultFileSchema("START2D_FILES"))
        End If

        ' PART_STATIC_FILES sits among the START and STATION keys, so the list is not sorted. A
        ' new key can go anywhere; appending it at the end leaves the order of existing additions
        ' unchanged.
        APS = GetAPFileSchema("PART_STATIC_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PART_STATIC_FILES", CreateDefaultFileSchema("PART_STATIC_FILES"))
        End If

        APS = GetAPFileSchema("STATION_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STATION_FILES", CreateDefaultFileSchema("STATION_FILES"))
        End If

        APS = GetAPFileSchema("GENRES_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("GENRES_FILES", CreateDefaultFileSchema("GENRES_FILES"))
        End If

        ' Add is the only direct use of MyAPFileSchemas in this sub. If it evaluated to Nothing,
        ' the NullReferenceException would occur at the first missing key rather than at the
        ' start, and a fully populated collection would never reach it.
        APS = GetAPFileSchema("USERFIELDDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("USERFIELDDEF_FILES", CreateDefaultFileSchema("USERFIELDDEF_FILES"))
        End If

        APS = GetAPFileSchema("USERATTDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("USERATTDEF_FILES", CreateDefaultFileSchema("USERATTDEF_FILES"))
        End If

        APS = GetAPFileSchema("LOTREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("LOTREP_FILES", CreateDefaultFileSchema("LOTREP_FILES"))
        End If

        ' APS is not returned or stored anywhere, so callers cannot learn from this sub which keys
        ' were added; they can only inspect the collection afterwards.
        APS = GetAPFileSchema("OPERCLASSREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("OPERCLASSREP_FILES", CreateDefaultFileSchema("OPERCLASSREP_FILES"))
        End If

        APS = GetAPFileSchema("OPERREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("OPERREP_FILES", CreateDefaultFileSchema("OPERREP_FILES"))
        End If

        APS = GetAPFileSchema("ORDERREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("ORDERREP_FILES", CreateDefaultFileSchema("ORDERREP_FILES"))
        End If

        APS = GetAPFileSchema("PARTREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PARTREP_FILES", CreateDefaultFileSchema("PARTREP_FILES"))
        End If

        APS = GetAPFileSchema("PARTFAMREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PARTFAMREP_FILES", CreateDefaultFileSchema("PARTFAMREP_FILES"))
        End If

        APS = GetAPFileSchema("PARTGRPREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PARTGRPREP_FILES", CreateDefaultFileSchema("PARTGRPREP_FILES"))
        End If

        ' Each block makes one lookup even when the schema exists. The cost of the sub therefore
        ' grows with the number of keys listed, not with how many are missing.
        APS = GetAPFileSchema("PERFREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PERFREP_FILES", CreateDefaultFileSchema("PERFREP_FILES"))
        End If

        APS = GetAPFileSchema("SETREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SETREP_FILES", CreateDefaultFileSchema("SETREP_FILES"))
        End If

        APS = GetAPFileSchema("SUBSETREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SUBSETREP_FILES", CreateDefaultFileSchema("SUBSETREP_FILES"))
        End If

        APS = GetAPFileSchema("SUPERSETREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SUPERSETREP_FILES", CreateDefaultFileSchema("SUPERSETREP_FILES"))
        End If

        APS = GetAPFileSchema("STNREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNREP_FILES", CreateDefaultFileSchema("STNREP_FILES"))
        End If

        APS = GetAPFileSchema("FAMREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("FAMREP_FILES", CreateDefaultFileSchema("FAMREP_FILES"))
        End If

        APS = GetAPFileSchema("STNGRPREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNGRPREP_FILES", CreateDefaultFileSchema("STNGRPREP_FILES"))
        End If

        APS = GetAPFileSchema("GENRESREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("GENRESREP_FILES", CreateDefaultFileSchema("GENRESREP_FILES"))
        End If

        APS = GetAPFileSchema("GENRESFAMREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("GENRESFAMREP_FILES", CreateDefaultFileSchema("GENRESFAMREP_FILES"))
        End If

        APS = GetAPFileSchema("STN_STATICREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STN_STATICREP_FILES", CreateDefaultFileSchema("STN_STATICREP_FILES"))
        End If

        ' Removing a block does not delete an existing entry for that key. It only stops a default
        ' from being added when the key is missing.
        APS = GetAPFileSchema("STATE_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STATE_FILES", CreateDefaultFileSchema("STATE_FILES"))
        End If

        ' The keys ending in CAL_FILES are separate entries, each with its own lookup and default.
        ' A missing one does not cause its neighbours to be re-created.
        APS = GetAPFileSchema("DOWNCAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("DOWNCAL_FILES", CreateDefaultFileSchema("DOWNCAL_FILES"))
        End If

        APS = GetAPFileSchema("EXCEPTCAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("EXCEPTCAL_FILES", CreateDefaultFileSchema("EXCEPTCAL_FILES"))
        End If

        APS = GetAPFileSchema("PMCAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PMCAL_FILES", CreateDefaultFileSchema("PMCAL_FILES"))
        End If

        APS = GetAPFileSchema("RESERVCAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("RESERVCAL_FILES", CreateDefaultFileSchema("RESERVCAL_FILES"))
        End If

        APS = GetAPFileSchema("SHIFTCAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SHIFTCAL_FILES", CreateDefaultFileSchema("SHIFTCAL_FILES"))
        End If

        APS = GetAPFileSchema("OVERTIMECAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("OVERTIMECAL_FILES", CreateDefaultFileSchema("OVERTIMECAL_FILES"))
        End If

        APS = GetAPFileSchema("OTCYCLECAL_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("OTCYCLECAL_FILES", CreateDefaultFileSchema("OTCYCLECAL_FILES"))
        End If

        APS = GetAPFileSchema("BINSPEC_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("BINSPEC_FILES", CreateDefaultFileSchema("BINSPEC_FILES"))
        End If

        APS = GetAPFileSchema("USERREPFIELDDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("USERREPFIELDDEF_FILES", CreateDefaultFileSchema("USERREPFIELDDEF_FILES"))
        End If

        ' CUSTOM_ENTITY_FILES is checked like every other fixed string. The sub adds no keys at
        ' run time, so the strings written here are the whole set it guarantees.
        APS = GetAPFileSchema("CUSTOM_ENTITY_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CUSTOM_ENTITY_FILES", CreateDefaultFileSchema("CUSTOM_ENTITY_FILES"))
        End If

        APS = GetAPFileSchema("SETUPGROUP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SETUPGROUP_FILES", CreateDefaultFileSchema("SETUPGROUP_FILES"))
        End If

        APS = GetAPFileSchema("STORAGE_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STORAGE_FILES", CreateDefaultFileSchema("STORAGE_FILES"))
        End If

        APS = GetAPFileSchema("STORAGEREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STORAGEREP_FILES", CreateDefaultFileSchema("STORAGEREP_FILES"))
        End If

        APS = GetAPFileSchema("STORGRPREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STORGRPREP_FILES", CreateDefaultFileSchema("STORGRPREP_FILES"))
        End If

        APS = GetAPFileSchema("SYSTEMREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SYSTEMREP_FILES", CreateDefaultFileSchema("SYSTEMREP_FILES"))
        End If

        APS = GetAPFileSchema("SUBCONSREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("SUBCONSREP_FILES", CreateDefaultFileSchema("SUBCONSREP_FILES"))
        End If

        APS = GetAPFileSchema("PROCESS_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PROCESS_FILES", CreateDefaultFileSchema("PROCESS_FILES"))
        End If

        APS = GetAPFileSchema("REMLOTREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("REMLOTREP_FILES", CreateDefaultFileSchema("REMLOTREP_FILES"))
        End If

        ' The long TIME_PHASED keys are still single literal strings. When one is renamed, all
        ' three copies in the block must change together; otherwise the new name gets a fresh
        ' default while the old entry stays in place unchecked.
        APS = GetAPFileSchema("TIME_PHASED_STN_PARAMETER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("TIME_PHASED_STN_PARAMETER_FILES", CreateDefaultFileSchema("TIME_PHASED_STN_PARAMETER_FILES"))
        End If

        APS = GetAPFileSchema("TIME_PHASED_OPER_PARAMETER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("TIME_PHASED_OPER_PARAMETER_FILES", CreateDefaultFileSchema("TIME_PHASED_OPER_PARAMETER_FILES"))
        End If

        APS = GetAPFileSchema("TIME_PHASED_GENRES_PARAMETER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("TIME_PHASED_GENRES_PARAMETER_FILES", CreateDefaultFileSchema("TIME_PHASED_GENRES_PARAMETER_FILES"))
        End If

        APS = GetAPFileSchema("TIME_PHASED_STEP_PARAMETER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("TIME_PHASED_STEP_PARAMETER_FILES", CreateDefaultFileSchema("TIME_PHASED_STEP_PARAMETER_FILES"))
        End If

        APS = GetAPFileSchema("TIME_PHASED_BIN_PARAMETER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("TIME_PHASED_BIN_PARAMETER_FILES", CreateDefaultFileSchema("TIME_PHASED_BIN_PARAMETER_FILES"))
        End If

        APS = GetAPFileSchema("STNTYPE_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNTYPE_FILES", CreateDefaultFileSchema("STNTYPE_FILES"))
        End If

        APS = GetAPFileSchema("STNTYPE_SUBRES_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNTYPE_SUBRES_FILES", CreateDefaultFileSchema("STNTYPE_SUBRES_FILES"))
        End If

        APS = GetAPFileSchema("STNTYPE_ROUTE_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNTYPE_ROUTE_FILES", CreateDefaultFileSchema("STNTYPE_ROUTE_FILES"))
        End If

        ' Worked example: if STNTYPE_ROUTE_FILES and STNTYPE_WIP_FILES are missing but this key is
        ' present, the previous block adds one default, this block only does its lookup, and the
        ' block after next adds the other. That gives two Add calls, in that order.
        APS = GetAPFileSchema("STNTYPE_SETUP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNTYPE_SETUP_FILES", CreateDefaultFileSchema("STNTYPE_SETUP_FILES"))
        End If

        APS = GetAPFileSchema("STNTYPE_WIP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNTYPE_WIP_FILES", CreateDefaultFileSchema("STNTYPE_WIP_FILES"))
        End If

        APS = GetAPFileSchema("STNTYPE_SUBRESREP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("STNTYPE_SUBRESREP_FILES", CreateDefaultFileSchema("STNTYPE_SUBRESREP_FILES"))
        End If

        APS = GetAPFileSchema("RANKDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("RANKDEF_FILES", CreateDefaultFileSchema("RANKDEF_FILES"))
        End If

        APS = GetAPFileSchema("WORKLISTDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("WORKLISTDEF_FILES", CreateDefaultFileSchema("WORKLISTDEF_FILES"))
        End If

        APS = GetAPFileSchema("YIELDSPEC_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("YIELDSPEC_FILES", CreateDefaultFileSchema("YIELDSPEC_FILES"))
        End If

        APS = GetAPFileSchema("REWORKSPEC_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("REWORKSPEC_FILES", CreateDefaultFileSchema("REWORKSPEC_FILES"))
        End If

        APS = GetAPFileSchema("FIELD_TRANSLATION_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("FIELD_TRANSLATION_FILES", CreateDefaultFileSchema("FIELD_TRANSLATION_FILES"))
        End If

        APS = GetAPFileSchema("CONSUMABLES_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONSUMABLES_FILES", CreateDefaultFileSchema("CONSUMABLES_FILES"))
        End If

        APS = GetAPFileSchema("CONSUMABLE_ATTACHMENT_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONSUMABLE_ATTACHMENT_FILES", CreateDefaultFileSchema("CONSUMABLE_ATTACHMENT_FILES"))
        End If

        ' DST_FILE is another singular key. Its default is created and stored like the rest, with
        ' no special handling.
        APS = GetAPFileSchema("DST_FILE")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("DST_FILE", CreateDefaultFileSchema("DST_FILE"))
        End If

        APS = GetAPFileSchema("CALBYCUSTOMDEF_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CALBYCUSTOMDEF_FILES", CreateDefaultFileSchema("CALBYCUSTOMDEF_FILES"))
        End If

        APS = GetAPFileSchema("REPORTGROUP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("REPORTGROUP_FILES", CreateDefaultFileSchema("REPORTGROUP_FILES"))
        End If

        APS = GetAPFileSchema("REPORTGROUP_REP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("REPORTGROUP_REP_FILES", CreateDefaultFileSchema("REPORTGROUP_REP_FILES"))
        End If

        ' If building the default for TRAINSTAT_REP_FILES throws, the sub stops here.
        ' RANKMODIFIER_FILES and every later key stay unchecked until a later call gets past this
        ' block.
        APS = GetAPFileSchema("TRAINSTAT_REP_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("TRAINSTAT_REP_FILES", CreateDefaultFileSchema("TRAINSTAT_REP_FILES"))
        End If

        APS = GetAPFileSchema("RANKMODIFIER_FILES")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("RANKMODIFIER_FILES", CreateDefaultFileSchema("RANKMODIFIER_FILES"))
        End If

        ' From MODEL_PROCESS_REP on, keys end in REP with no FILES part. Nothing in this sub
        ' relies on a suffix, so these go through the same lookup and add steps.
        APS = GetAPFileSchema("MODEL_PROCESS_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_PROCESS_REP", CreateDefaultFileSchema("MODEL_PROCESS_REP"))
        End If

        APS = GetAPFileSchema("MODEL_RESOURCE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_RESOURCE_REP", CreateDefaultFileSchema("MODEL_RESOURCE_REP"))
        End If

        APS = GetAPFileSchema("MODEL_QUEUE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_QUEUE_REP", CreateDefaultFileSchema("MODEL_QUEUE_REP"))
        End If

        APS = GetAPFileSchema("MODEL_COUNTER_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_COUNTER_REP", CreateDefaultFileSchema("MODEL_COUNTER_REP"))
        End If

        APS = GetAPFileSchema("MODEL_STREAM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_STREAM_REP", CreateDefaultFileSchema("MODEL_STREAM_REP"))
        End If

        APS = GetAPFileSchema("MODEL_BLOCK_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_BLOCK_REP", CreateDefaultFileSchema("MODEL_BLOCK_REP"))
        End If

        APS = GetAPFileSchema("MODEL_ORDERLIST_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_ORDERLIST_REP", CreateDefaultFileSchema("MODEL_ORDERLIST_REP"))
        End If

        APS = GetAPFileSchema("MODEL_FUNCTION_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_FUNCTION_REP", CreateDefaultFileSchema("MODEL_FUNCTION_REP"))
        End If

        APS = GetAPFileSchema("MODEL_SUBROUTINE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_SUBROUTINE_REP", CreateDefaultFileSchema("MODEL_SUBROUTINE_REP"))
        End If

        APS = GetAPFileSchema("MODEL_TABLE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_TABLE_REP", CreateDefaultFileSchema("MODEL_TABLE_REP"))
        End If

        APS = GetAPFileSchema("MODEL_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_SYSTEM_REP", CreateDefaultFileSchema("MODEL_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("MODEL_PROCTRAFFIC_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_PROCTRAFFIC_REP", CreateDefaultFileSchema("MODEL_PROCTRAFFIC_REP"))
        End If

        APS = GetAPFileSchema("MODEL_RSRCSTATES_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_RSRCSTATES_REP", CreateDefaultFileSchema("MODEL_RSRCSTATES_REP"))
        End If

        APS = GetAPFileSchema("MODEL_STATES_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("MODEL_STATES_REP", CreateDefaultFileSchema("MODEL_STATES_REP"))
        End If

        ' Adding a block here is enough for the key to appear after the next call in a collection
        ' that predates it. The value CreateDefaultFileSchema returns goes straight to Add with no
        ' test, so whatever it returns for the string is what gets stored.
        APS = GetAPFileSchema("PATHMOVER_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PATHMOVER_SYSTEM_REP", CreateDefaultFileSchema("PATHMOVER_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("PATHMOVER_CP_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PATHMOVER_CP_REP", CreateDefaultFileSchema("PATHMOVER_CP_REP"))
        End If

        APS = GetAPFileSchema("PATHMOVER_VEHICLE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PATHMOVER_VEHICLE_REP", CreateDefaultFileSchema("PATHMOVER_VEHICLE_REP"))
        End If

        APS = GetAPFileSchema("PATHMOVER_PATH_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("PATHMOVER_PATH_REP", CreateDefaultFileSchema("PATHMOVER_PATH_REP"))
        End If

        APS = GetAPFileSchema("CONVEYOR_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONVEYOR_SYSTEM_REP", CreateDefaultFileSchema("CONVEYOR_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("CONVEYOR_SECTION_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONVEYOR_SECTION_REP", CreateDefaultFileSchema("CONVEYOR_SECTION_REP"))
        End If

        APS = GetAPFileSchema("CONVEYOR_STATION_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONVEYOR_STATION_REP", CreateDefaultFileSchema("CONVEYOR_STATION_REP"))
        End If

        APS = GetAPFileSchema("CONVEYOR_PHOTOEYE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONVEYOR_PHOTOEYE_REP", CreateDefaultFileSchema("CONVEYOR_PHOTOEYE_REP"))
        End If

        APS = GetAPFileSchema("CONVEYOR_MOTOR_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("CONVEYOR_MOTOR_REP", CreateDefaultFileSchema("CONVEYOR_MOTOR_REP"))
        End If

        ' The POWER keys mirror the CONVEYOR key names but are distinct strings. Each needs its
        ' own block, and editing one group leaves the other untouched.
        APS = GetAPFileSchema("POWER_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("POWER_SYSTEM_REP", CreateDefaultFileSchema("POWER_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("POWER_SECTION_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("POWER_SECTION_REP", CreateDefaultFileSchema("POWER_SECTION_REP"))
        End If

        APS = GetAPFileSchema("POWER_STATION_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("POWER_STATION_REP", CreateDefaultFileSchema("POWER_STATION_REP"))
        End If

        APS = GetAPFileSchema("POWER_PHOTOEYE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("POWER_PHOTOEYE_REP", CreateDefaultFileSchema("POWER_PHOTOEYE_REP"))
        End If

        APS = GetAPFileSchema("POWER_MOTOR_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("POWER_MOTOR_REP", CreateDefaultFileSchema("POWER_MOTOR_REP"))
        End If

        APS = GetAPFileSchema("POWER_CARRIER_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("POWER_CARRIER_REP", CreateDefaultFileSchema("POWER_CARRIER_REP"))
        End If

        APS = GetAPFileSchema("ASRS_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("ASRS_SYSTEM_REP", CreateDefaultFileSchema("ASRS_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("ASRS_SRM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("ASRS_SRM_REP", CreateDefaultFileSchema("ASRS_SRM_REP"))
        End If

        APS = GetAPFileSchema("BRIDGE_CRANE_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("BRIDGE_CRANE_REP", CreateDefaultFileSchema("BRIDGE_CRANE_REP"))
        End If

        APS = GetAPFileSchema("BRIDGE_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("BRIDGE_SYSTEM_REP", CreateDefaultFileSchema("BRIDGE_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("KINEMATIC_SYSTEM_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("KINEMATIC_SYSTEM_REP", CreateDefaultFileSchema("KINEMATIC_SYSTEM_REP"))
        End If

        APS = GetAPFileSchema("KINEMATIC_ROBOT_REP")
        If IsNothing(APS) Then
            MyAPFileSchemas.Add("KINEMATIC_ROBOT_REP", CreateDefaultFileSchema("KINEMATIC_ROBOT_REP"))
        End If

        ' STATIC_SYSTEM_REP is the last key. Once this block finishes without an exception, every
        ' listed key was either found or has a newly built default.
        APS = GetAPFileSchema("STATIC_SYSTEM_REP")
        If IsNothing(APS) Then
            ' This is the last possible write to the collection. Any code that saves or shows the
            ' schema list should read it after the sub returns, so that the added defaults are
            ' included.
            MyAPFileSchemas.Add("STATIC_SYSTEM_REP", CreateDefaultFileSchema("STATIC_SYSTEM_REP"))
        End If
    End Sub

#End Region

#Region " Properties "


#End Region

#Region " From INI "

#End Region

#Region " Miscellaneous Public Methods "

#End Region

#Region " Miscellaneous Private Methods "


#End Region

End Class

End Namespace
