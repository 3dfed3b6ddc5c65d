Option Strict Off
Option Explicit On 

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.IO

Namespace ZalvaNexAP.Applications.Compare
Partial Public Class ACEnvironment

#Region "File Schema functions"
    ''' <summary>
    ''' Builds a new default schema for one file type on every call; nothing is cached, so callers
    ''' may change the result freely. It sets the key columns, the normalisation key and the full
    ''' field list for that type. For example, "ORDER_FILES" gives keys ORDER then LOT, LOT as the
    ''' normalisation key, and 62 fields. A type string matching no Case gives Nothing.
    ''' </summary>
    Public Shared Function CreateDefaultFileSchema(ByVal theFileType As String) As APFileSchema
        ' Starts as Nothing because the Select Case has no Case Else. An unrecognised type falls
        ' through every Case and is returned as Nothing, so callers must check for it before use.
        Dim fileSchema As APFileSchema = Nothing

        ' Each label is matched as a whole string, so "ORDER_FILES" and "ORDERREP_FILES" are
        ' separate types. This file sets no Option Compare, so letter case is matched under the
        ' project default. Some labels end in the singular "_FILE" (PERIOD_FILE, DST_FILE) or
        ' "_FILETYPE", and callers must pass exactly that spelling.
        Select Case theFileType
            ' Tracing a call with "ACTIONLIST_FILES": Select Case runs this branch only. It adds
            ' ACTIONLIST (True, True) and then ACTION (False, False) as keys, sets ACTION as the
            ' normalisation key, and adds 23 fields. Control then jumps past End Select to the
            ' Return. Visual Basic never falls from one Case into the next, so each branch must
            ' build its schema completely by itself. Nothing set here carries over to
            ' AP_RULE_FILES or to any later type, and no later branch can add to this one.
            Case "ACTIONLIST_FILES"
                ' The name given to the constructor repeats the Case label in every branch. Keep
                ' the two identical when renaming a type.
                fileSchema = New APFileSchema("ACTIONLIST_FILES")
                ' Every branch follows the same order: keys first, then any final-compare fields,
                ' then the three settings, then the field list. Keep new types to that order so
                ' all schemas are built alike. The two flags on AddKey are written out per key
                ' rather than derived, and they vary between keys in one type and between types.
                ' Set them on purpose when adding a key.
                fileSchema.AddKey("ACTIONLIST", True, True)
                ' ACTION is added after ACTIONLIST, so this schema receives its two keys in that
                ' order. PREEMPTACTIONLIST_FILES makes the same two AddKey calls with the same
                ' flags. The two branches are written out separately, so a change to the key pair
                ' in one is not carried into the other. Edit both if the two types are meant to
                ' keep identical keys.
                fileSchema.AddKey("ACTION", False, False)

                ' FinalAutoAlign is set to False in every branch that sets it. Changing it in one
                ' branch affects only that file type.
                fileSchema.FinalAutoAlign = False
                ' In every branch with a non-empty value, NonNormalizedKeyField names one of the
                ' columns just passed to AddKey. Here that is the second key, ACTION. Keep that
                ' link when renaming or removing a key.
                fileSchema.NonNormalizedKeyField = "ACTION"
                ' StandardAPFileType is True for every type except OPTIONSDEF_FILETYPE. That
                ' branch never sets it and keeps whatever the constructor leaves.
                fileSchema.StandardAPFileType = True

                ' Field lists are kept in alphabetical order. Each list also repeats the key
                ' columns as ordinary fields. Both habits hold across the branches and make it
                ' easy to check a list against a file header.
                fileSchema.AddField("ACTION")
                ' ACTION comes before ACTIONLIST because a name that is a prefix of a longer name
                ' sorts first. The same rule places CALBYCUSTOM before CALBYCUSTOMTYPE and DATA
                ' before DATATYPE further down. Use it when inserting a new column so the list
                ' stays in the alphabetical order the other branches keep.
                fileSchema.AddField("ACTIONLIST")
                ' ARG1, ARG2 and ARG3 are three independent columns, each added by its own call.
                ' CALENDAR_FILES adds the same three names in its own list. Renaming or removing
                ' one of the trio here leaves the calendar schema unchanged, and the reverse also
                ' holds.
                fileSchema.AddField("ARG1")
                fileSchema.AddField("ARG2")
                fileSchema.AddField("ARG3")
                fileSchema.AddField("BATCHES")
                fileSchema.AddField("CALBYCUSTOM")
                fileSchema.AddField("CALBYCUSTOMTYPE")
                fileSchema.AddField("DATA")
                fileSchema.AddField("DATATYPE")
                fileSchema.AddField("DIST")
                fileSchema.AddField("ENTKEYWORD")
                fileSchema.AddField("LOTS")
                fileSchema.AddField("OFFSET")
                fileSchema.AddField("PIECES")
                ' PREEMPTACTIONLIST is an ordinary compared column in this type. In
                ' PREEMPTACTIONLIST_FILES the same name is also just a field, placed beside the
                ' ACTIONLIST and ACTION keys. Neither branch passes it to AddKey, so it never
                ' takes part in row keys.
                fileSchema.AddField("PREEMPTACTIONLIST")
                ' REFID is added in exactly three branches: this one, AP_RULE_FILES and
                ' PREEMPTACTIONLIST_FILES. No branch uses it as a key or as a normalisation key.
                fileSchema.AddField("REFID")
                fileSchema.AddField("RESCERT")
                fileSchema.AddField("STATE")
                fileSchema.AddField("STREAM")
                ' SUB_ACTLIST is one of many columns ending in _ACTLIST. Others are
                ' UNAVAIL_ACTLIST in CALENDAR_FILES, WIP_ACTLIST in ORDER_FILES, STEP_ACTLIST in
                ' ROUTE_FILES and PM_ACTLIST in PMORDER_FILES. Each is a separate literal in its
                ' own branch, and no name is built from another, so each spelling must be
                ' maintained where it stands.
                fileSchema.AddField("SUB_ACTLIST")
                fileSchema.AddField("UNITS")
                fileSchema.AddField("USERATTRIBUTE")

            ' A call with "AP_RULE_FILES" yields one key, RULE (True, True), no final-compare
            ' fields, RULE as the normalisation key and nine fields, RULE among them. It is the
            ' shortest shape a keyed branch takes here: one AddKey call, the three settings, then
            ' the alphabetical field list.
            Case "AP_RULE_FILES"
                fileSchema = New APFileSchema("AP_RULE_FILES")
                fileSchema.AddKey("RULE", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "RULE"
                fileSchema.StandardAPFileType = True

                ' F_ACTION and T_ACTION are separate columns and appear in no other branch. RULE
                ' is also added as a plain field in OPERATOR_FILES, STATION_FILES and
                ' GENRES_FILES, where it is not a key. Changing the spelling of RULE here does not
                ' touch those three types.
                fileSchema.AddField("F_ACTION")
                fileSchema.AddField("FILTER")
                fileSchema.AddField("INCLUDE")
                fileSchema.AddField("RANKBY")
                fileSchema.AddField("REFID")
                fileSchema.AddField("RULE")
                fileSchema.AddField("SOURCE")
                fileSchema.AddField("T_ACTION")
                ' TRACE is added in nine branches: AP_RULE_FILES, OPERATOR_FILES, ORDER_FILES,
                ' PMORDER_FILES, START_FILES, STATION_FILES, GENRES_FILES, PMCAL_FILES and
                ' STORAGE_FILES. A change to how TRACE should be compared has to be repeated in
                ' each of those lists.
                fileSchema.AddField("TRACE")

            ' A call with "ATTACH_FILES" yields one key, RESNAME (False, True), RESNAME as the
            ' normalisation key and 17 fields. The fields fall into prefix groups: four CAL...
            ' columns, eight FOA... columns and three PMELIM... columns, plus RESNAME and RESTYPE.
            ' That makes group-wise edits easy to check against a file header.
            Case "ATTACH_FILES"
                fileSchema = New APFileSchema("ATTACH_FILES")
                ' RESNAME is the only key, and its first flag is False.
                ' CONSUMABLE_ATTACHMENT_FILES sets its RESNAME key the same way.
                fileSchema.AddKey("RESNAME", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "RESNAME"
                fileSchema.StandardAPFileType = True

                ' CALEND, CALNAME, CALSTART and CALTYPE are plain fields here. CALNAME is the sole
                ' key of CALENDAR_FILES, and CALTYPE is also a field there. Their roles differ
                ' between the two schemas even though the spelling is shared.
                fileSchema.AddField("CALEND")
                fileSchema.AddField("CALNAME")
                fileSchema.AddField("CALSTART")
                fileSchema.AddField("CALTYPE")
                ' The FOA group has eight members: FOA, FOA2, FOA3, FOADATE, FOADIST, FOAOFFSET,
                ' FOASTREAM and FOAUNITS. CONTREP_FILES repeats only FOA and FOAUNITS from this
                ' set, so adding another FOA... column here does not extend that report.
                fileSchema.AddField("FOA")
                fileSchema.AddField("FOA2")
                fileSchema.AddField("FOA3")
                fileSchema.AddField("FOADATE")
                fileSchema.AddField("FOADIST")
                fileSchema.AddField("FOAOFFSET")
                fileSchema.AddField("FOASTREAM")
                fileSchema.AddField("FOAUNITS")
                ' PMELIMRANK, PMELIMWIN and PMELIMWINUNITS line up with ELIMRANK, ELIMWIN and
                ' ELIMWINUNITS in PMORDER_FILES, differing only by the PM prefix. The two trios
                ' are written out independently, so a rename in one branch does not reach the
                ' other.
                fileSchema.AddField("PMELIMRANK")
                fileSchema.AddField("PMELIMWIN")
                fileSchema.AddField("PMELIMWINUNITS")
                ' RESNAME and RESTYPE are also the last two columns of
                ' CONSUMABLE_ATTACHMENT_FILES, where RESNAME is the only key with the same False,
                ' True flags. Those two types share both their key column and this pair of fields.
                fileSchema.AddField("RESNAME")
                fileSchema.AddField("RESTYPE")

            ' A call with "BOM_FILES" yields one key, PART (False, True), an empty normalisation
            ' key and eight fields. ALT and STEP are in the field list but are not keys, so rows
            ' are keyed by PART alone. Two rows that share PART but differ in STEP or ALT are
            ' still distinguished by the key PART only.
            Case "BOM_FILES"
                fileSchema = New APFileSchema("BOM_FILES")
                fileSchema.AddKey("PART", False, True)

                fileSchema.FinalAutoAlign = False
                ' BOM_FILES is one of seven types that set the normalisation key to an empty
                ' string. The others are CALENDAR_FILES, CLASSDEF_FILES, CONTREP_FILES,
                ' EXTERNALDEF_FILES, FROMTO_FILES and PREEMPTACTIONLIST_FILES. All other types
                ' name a key column here.
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True

                ' ALT, PART and STEP, together with SUBBINCLASS, SUBCRITF, SUBPART, SUBPER and
                ' SUBQTY, are all among the 128 fields of ROUTE_FILES as well. The same column
                ' names are therefore compared in two schemas whose keys differ: PART here, ROUTE
                ' then STEP there.
                fileSchema.AddField("ALT")
                fileSchema.AddField("PART")
                fileSchema.AddField("STEP")
                fileSchema.AddField("SUBBINCLASS")
                fileSchema.AddField("SUBCRITF")
                fileSchema.AddField("SUBPART")
                fileSchema.AddField("SUBPER")
                fileSchema.AddField("SUBQTY")

            ' A call with "CALENDAR_FILES" yields one key, CALNAME (True, True), an empty
            ' normalisation key and ten fields: ARG1 to ARG3, CALNAME, CALTYPE, PERIOD, REF,
            ' STATE, UNAVAIL_ACTLIST and UNITS. The single key is repeated as a plain field, as in
            ' the other branches.
            Case "CALENDAR_FILES"
                fileSchema = New APFileSchema("CALENDAR_FILES")
                fileSchema.AddKey("CALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True

                ' ARG1 to ARG3, STATE and UNITS repeat names used in ACTIONLIST_FILES. PERIOD and
                ' REF are plain fields here. PERIOD is a key in PERIOD_FILE, START_FILES and most
                ' report types, but not in this calendar schema.
                fileSchema.AddField("ARG1")
                fileSchema.AddField("ARG2")
                fileSchema.AddField("ARG3")
                fileSchema.AddField("CALNAME")
                fileSchema.AddField("CALTYPE")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("REF")
                fileSchema.AddField("STATE")
                fileSchema.AddField("UNAVAIL_ACTLIST")
                fileSchema.AddField("UNITS")

            ' A call with "CLASSDEF_FILES" yields one key, ENTITYTYPE (True, True), an empty
            ' normalisation key and two fields, CREATEFUNC and ENTITYTYPE. The body has no blank
            ' lines, but the calls keep the same keys-settings-fields order as the longer
            ' branches.
            Case "CLASSDEF_FILES"
                fileSchema = New APFileSchema("CLASSDEF_FILES")
                fileSchema.AddKey("ENTITYTYPE", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True
                ' CREATEFUNC is added in nine branches: CLASSDEF_FILES, OPERATOR_FILES,
                ' ORDER_FILES, PRODUCT_FILES, ROUTE_FILES, START_FILES, STATION_FILES,
                ' GENRES_FILES and CUSTOM_ENTITY_FILES. It is never a key in any of them.
                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("ENTITYTYPE")

            ' A call with "CONTREP_FILES" yields keys ENTTYPE then ENTNAME, an empty normalisation
            ' key and 11 fields. The keys run type before name because that is the AddKey call
            ' order. In the alphabetical field list ENTNAME precedes ENTTYPE, which shows that key
            ' order comes from the AddKey calls and not from the field list.
            Case "CONTREP_FILES"
                fileSchema = New APFileSchema("CONTREP_FILES")
                ' Both keys take False then True. That pairing is shared only with the second key
                ' of the TIME_PHASED types and with SUBCONSREP's CONSUMEDLOT.
                fileSchema.AddKey("ENTTYPE", False, True)
                ' ENTNAME is also the only key of RANKMODIFIER_FILES, with the same False, True
                ' flags. ENTTYPE appears there only as a field, so the two schemas share the name
                ' key but not the type key.
                fileSchema.AddKey("ENTNAME", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ENTNAME")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("EVENT")
                fileSchema.AddField("FOA")
                fileSchema.AddField("FOAUNITS")
                ' EVENT, ITIME, ITUNITS, REPTYPE, REPUNITS and STATISTIC appear in no other
                ' branch. RELATIVE, by contrast, recurs in many of the PERIOD-keyed report lists
                ' further down. FOA and FOAUNITS recur in ATTACH_FILES.
                fileSchema.AddField("ITIME")
                fileSchema.AddField("ITUNITS")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("REPTYPE")
                fileSchema.AddField("REPUNITS")
                fileSchema.AddField("STATISTIC")

            ' A call with "EXTERNALDEF_FILES" yields one key, FUNCNAME (True, True), an empty
            ' normalisation key and three fields: FUNCNAME, FUNCTYPE and LIB. FUNCTYPE and LIB
            ' occur in no other branch.
            Case "EXTERNALDEF_FILES"
                fileSchema = New APFileSchema("EXTERNALDEF_FILES")

                fileSchema.AddKey("FUNCNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("FUNCNAME")
                fileSchema.AddField("FUNCTYPE")
                fileSchema.AddField("LIB")

            ' A call with "FROMTO_FILES" yields keys FROMLOC (True, True) then TOLOC (False,
            ' False), an empty normalisation key and 17 fields. It and PREEMPTACTIONLIST_FILES are
            ' the two two-key types whose inner key takes False, False while the normalisation key
            ' is left empty.
            Case "FROMTO_FILES"
                fileSchema = New APFileSchema("FROMTO_FILES")

                ' FROMLOC is the outer key, and TOLOC takes False on both flags, the same pattern
                ' as ACTION and STEP under their list keys.
                fileSchema.AddKey("FROMLOC", True, True)
                fileSchema.AddKey("TOLOC", False, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True

                ' The D... and R... columns form two parallel groups of seven. DDIST, DOFFSET,
                ' DSTREAM, DTIME, DTIME2, DTIME3 and DUNITS match RDIST, ROFFSET, RSTREAM, RTIME,
                ' RTIME2, RTIME3 and RUNITS. With FROMLOC, SYSTEM and TOLOC that gives the 17
                ' fields. Edit the groups in pairs if they are meant to stay matched.
                fileSchema.AddField("DDIST")
                fileSchema.AddField("DOFFSET")
                fileSchema.AddField("DSTREAM")
                fileSchema.AddField("DTIME")
                fileSchema.AddField("DTIME2")
                fileSchema.AddField("DTIME3")
                fileSchema.AddField("DUNITS")
                fileSchema.AddField("FROMLOC")
                fileSchema.AddField("RDIST")
                fileSchema.AddField("ROFFSET")
                fileSchema.AddField("RSTREAM")
                fileSchema.AddField("RTIME")
                fileSchema.AddField("RTIME2")
                fileSchema.AddField("RTIME3")
                fileSchema.AddField("RUNITS")
                ' SYSTEM is a plain field here and in STATION_FILES. It is the outer key of
                ' STORAGE_FILES and the entity key of SYSTEMREP_FILES, so the same column name
                ' plays four different roles across the schemas.
                fileSchema.AddField("SYSTEM")
                fileSchema.AddField("TOLOC")

            ' A call with "OPERATOR_FILES" yields keys OPERCLASS (True, True) then OPER (True,
            ' False), final-compare fields OPERCERT then PERIOD, OPER as the normalisation key,
            ' and 35 fields.
            Case "OPERATOR_FILES"
                fileSchema = New APFileSchema("OPERATOR_FILES")

                fileSchema.AddKey("OPERCLASS", True, True)
                ' The inner key of each of the three resource types takes True, False and is also
                ' its normalisation key: OPER here, STN in STATION_FILES and GENRES in
                ' GENRES_FILES. The outer keys OPERCLASS, STNFAM and GENRESFAM all take True,
                ' True, so the three branches line up key for key.
                fileSchema.AddKey("OPER", True, False)
                ' Only OPERATOR_FILES, STATION_FILES and GENRES_FILES call AddFinalCompareField.
                ' Each passes its own certification column first and then PERIOD. Both of those
                ' columns are also added as ordinary fields below, so removing one from the field
                ' list leaves a final-compare name with no matching field.
                fileSchema.AddFinalCompareField("OPERCERT")
                ' PERIOD is the second final-compare field in all three branches that call
                ' AddFinalCompareField, each time after that type's certification column. Keep
                ' that position if a final-compare field is added, so the three lists stay
                ' parallel.
                fileSchema.AddFinalCompareField("PERIOD")
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "OPER"
                fileSchema.StandardAPFileType = True

                ' ASTEPTYPE, ASTEPUNITS, ASTEPVAL and ASTEPVAL2 also appear in STATION_FILES and
                ' GENRES_FILES. ROUTE_FILES has the same four plus ASTEPGRP, which no other branch
                ' lists.
                fileSchema.AddField("ASTEPTYPE")
                fileSchema.AddField("ASTEPUNITS")
                fileSchema.AddField("ASTEPVAL")
                fileSchema.AddField("ASTEPVAL2")
                fileSchema.AddField("CLAIMED_ACTLIST")
                fileSchema.AddField("CREATEFUNC")
                ' DOWN, DWNUNT and DWNUNU appear with the same spelling in STATION_FILES and
                ' GENRES_FILES. ORDER_FILES uses the similar HOLD, HLDUNT and HLDUNU triple
                ' instead.
                fileSchema.AddField("DOWN")
                fileSchema.AddField("DWNUNT")
                fileSchema.AddField("DWNUNU")
                ' These six FWL... columns (FWLDEF, FWLRANK, FWLRERANK, FWLRERANKALL,
                ' FWLRERANKTIME and FWLRERANKUNITS) recur unchanged in STATION_FILES and
                ' GENRES_FILES. They are different names from the FWLAVG to FWLSTD statistics
                ' added in several report types.
                fileSchema.AddField("FWLDEF")
                fileSchema.AddField("FWLRANK")
                fileSchema.AddField("FWLRERANK")
                fileSchema.AddField("FWLRERANKALL")
                fileSchema.AddField("FWLRERANKTIME")
                fileSchema.AddField("FWLRERANKUNITS")
                fileSchema.AddField("LINKED")
                fileSchema.AddField("OPER")
                ' OPERCERT is both a plain field here and the first final-compare field. OPERCERT,
                ' OPERCLASS and OPERQTY are also added together in PMORDER_FILES, ROUTE_FILES and
                ' PMCAL_FILES, where none of them is a key.
                fileSchema.AddField("OPERCAP")
                fileSchema.AddField("OPERCAPTYPE")
                fileSchema.AddField("OPERCERT")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("OPERQTY")
                ' PERIOD is a plain field here and the second final-compare field, but not a key.
                ' The report types further down pass PERIOD to AddKey first instead.
                fileSchema.AddField("PERIOD")
                ' PRERULERWL, PROCEFF, RELEASE_RES_ACTLIST, RULE, RWLDEF, RWLRANK, SETUPEFF and
                ' TASKOK also appear, in this order, in STATION_FILES and GENRES_FILES. This block
                ' is shared by all three resource schemas, though each branch writes it out
                ' separately.
                fileSchema.AddField("PRERULERWL")
                fileSchema.AddField("PROCEFF")
                fileSchema.AddField("RELEASE_RES_ACTLIST")
                fileSchema.AddField("RULE")
                fileSchema.AddField("RWLDEF")
                fileSchema.AddField("RWLRANK")
                fileSchema.AddField("SETUPEFF")
                fileSchema.AddField("TASKOK")
                fileSchema.AddField("TRACE")
                fileSchema.AddField("WAKERESRANK")
                ' The WTFOR... pair is renamed for each resource: WTFOROPERLIMIT and
                ' WTFOROPERUNITS here, WTFORSTNLIMIT and WTFORSTNUNITS in STATION_FILES, and
                ' WTFORGENRESLIMIT and WTFORGENRESUNITS in GENRES_FILES. Each pair closes its
                ' list.
                fileSchema.AddField("WTFOROPERLIMIT")
                fileSchema.AddField("WTFOROPERUNITS")

            ' ORDER is the outer key and LOT the inner one. The inner key's second flag is False
            ' here, whereas LOTREP_FILES and REMLOTREP_FILES pass True for LOT.
            Case "ORDER_FILES"
                fileSchema = New APFileSchema("ORDER_FILES")

                fileSchema.AddKey("ORDER", True, True)
                fileSchema.AddKey("LOT", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "LOT"
                fileSchema.StandardAPFileType = True

                ' ACTION and ACTST open a list whose members cluster by prefix: twelve CUR...
                ' columns, HLD... and HOLD... columns, REM... columns, the REPEAT trio, three
                ' SPLIT... columns and several ST... columns. ACTION here is a plain field. In
                ' ACTIONLIST_FILES and PREEMPTACTIONLIST_FILES it is a key.
                fileSchema.AddField("ACTION")
                fileSchema.AddField("ACTST")
                fileSchema.AddField("ALT")
                fileSchema.AddField("BINCLASS")
                fileSchema.AddField("BINPIECES")
                fileSchema.AddField("CREATEFUNC")
                ' The twelve CUR... columns from CURBATCH to CURSUPERSET are ordinary compared
                ' fields, and none of them is a key. CURGENRES, CUROPER, CURSTEP, CURSTN and
                ' CURSTOR also appear in LOTREP_FILES and REMLOTREP_FILES.
                fileSchema.AddField("CURBATCH")
                fileSchema.AddField("CURGENRES")
                fileSchema.AddField("CURMULTISTEPGENRES")
                fileSchema.AddField("CUROPER")
                fileSchema.AddField("CURSET")
                fileSchema.AddField("CURSTEP")
                fileSchema.AddField("CURSTN")
                fileSchema.AddField("CURSTOR")
                fileSchema.AddField("CURSTOREDMULTISTEPRES")
                fileSchema.AddField("CURSTOREDRESRQMT")
                fileSchema.AddField("CURSUBSET")
                fileSchema.AddField("CURSUPERSET")
                fileSchema.AddField("DUE")
                fileSchema.AddField("ENTIRESTEP")
                fileSchema.AddField("FORSTEP")
                ' HLDUNT and HLDUNU follow the same naming as DWNUNT and DWNUNU in the resource
                ' types. HOLD, HOLDALTS and HOLDSTEP sit beside them. ROUTE_FILES has its own
                ' HOLD... set with HOLD%, HOLD2, HOLD3, HOLDDIST, HOLDOFFSET, HOLDSTREAM and
                ' HOLDUNITS.
                fileSchema.AddField("HLDUNT")
                fileSchema.AddField("HLDUNU")
                fileSchema.AddField("HOLD")
                fileSchema.AddField("HOLDALTS")
                fileSchema.AddField("HOLDSTEP")
                ' INIT_LOT_ACTLIST, KEEPSTATS and LOTROUTE appear only in this branch. LOTSTEP and
                ' FORSTEP recur in START_FILES and ROUTE_FILES.
                fileSchema.AddField("INIT_LOT_ACTLIST")
                fileSchema.AddField("KEEPSTATS")
                fileSchema.AddField("LOT")
                fileSchema.AddField("LOTROUTE")
                fileSchema.AddField("LOTSPERRPT")
                fileSchema.AddField("LOTSTEP")
                fileSchema.AddField("NONSTD")
                fileSchema.AddField("NSRTEPART")
                fileSchema.AddField("ORDER")
                fileSchema.AddField("PART")
                fileSchema.AddField("PIECES")
                fileSchema.AddField("PRIOR")
                ' RDIST, REPEAT, REPEAT2, REPEAT3, ROFFSET, RPT#, RSTREAM and RUNITS also appear,
                ' in the same relative order, in PMORDER_FILES. Here they are interleaved with
                ' REM, REMACTIONTIME, REMACTIONTUNITS, REMST and RENTRY, which no other branch
                ' lists.
                fileSchema.AddField("RDIST")
                fileSchema.AddField("REM")
                fileSchema.AddField("REMACTIONTIME")
                fileSchema.AddField("REMACTIONTUNITS")
                fileSchema.AddField("REMST")
                fileSchema.AddField("RENTRY")
                fileSchema.AddField("REPEAT")
                fileSchema.AddField("REPEAT2")
                fileSchema.AddField("REPEAT3")
                fileSchema.AddField("ROFFSET")
                ' The "#" and "%" characters are part of the column names, as in "RPT#", "HOLD%"
                ' and the report columns "PROC#"/"PROC%". Keep them verbatim.
                fileSchema.AddField("RPT#")
                fileSchema.AddField("RSTREAM")
                fileSchema.AddField("RUNITS")
                ' RWKQTIME and RWKQTUNITS also appear in ROUTE_FILES, next to the other RWK...
                ' columns there.
                fileSchema.AddField("RWKQTIME")
                fileSchema.AddField("RWKQTUNITS")
                ' SPLITFROM and SPLITLEVEL appear only in this branch. SPLITNAME also appears in
                ' ROUTE_FILES, beside SPLITQTY, SPLITSTREAM and SPLITTYPE.
                fileSchema.AddField("SPLITFROM")
                fileSchema.AddField("SPLITLEVEL")
                fileSchema.AddField("SPLITNAME")
                ' START, STVAL and SVESTN are also fields of START_FILES. START alone appears in
                ' PMORDER_FILES, and SVESTN also appears in ROUTE_FILES.
                fileSchema.AddField("START")
                fileSchema.AddField("STPST")
                fileSchema.AddField("STVAL")
                fileSchema.AddField("SVESTN")
                fileSchema.AddField("TRACE")
                fileSchema.AddField("WIP_ACTLIST")

            ' The label is singular "PERIOD_FILE", not "_FILES". A caller passing the plural form
            ' gets Nothing.
            Case "PERIOD_FILE"
                ' A call with "PERIOD_FILE" yields one key, PERIOD (True, True), PERIOD as the
                ' normalisation key, and four fields: PERIOD, PERIODSTART, REPORT and RESET. The
                ' constructor receives the same singular string as the Case label.
                fileSchema = New APFileSchema("PERIOD_FILE")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PERIOD"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PERIODSTART")
                fileSchema.AddField("REPORT")
                fileSchema.AddField("RESET")

            ' A call with "PMORDER_FILES" yields keys PMORDER (True, True) then STN (True, False),
            ' PMORDER as the normalisation key and 28 fields. STN is a key here but a plain field
            ' in SETUP_FILES and PROCESS_FILES.
            Case "PMORDER_FILES"
                fileSchema = New APFileSchema("PMORDER_FILES")

                ' Unlike most two-key input types, the normalisation key below is the first key
                ' (PMORDER) rather than the second (STN).
                fileSchema.AddKey("PMORDER", True, True)
                fileSchema.AddKey("STN", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PMORDER"
                fileSchema.StandardAPFileType = True

                ' DUEDATE is also a field of LOTREP_FILES and REMLOTREP_FILES. ORDER_FILES uses
                ' the shorter DUE, and PMCAL_FILES pairs DUE with DUEUNITS, so the three spellings
                ' are not interchangeable.
                fileSchema.AddField("DUEDATE")
                fileSchema.AddField("ELIMRANK")
                fileSchema.AddField("ELIMWIN")
                fileSchema.AddField("ELIMWINUNITS")
                fileSchema.AddField("OPERCERT")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("OPERQTY")
                ' PDIST, POFFSET, PSTREAM, PTIME, PTIME2, PTIME3 and PTUNITS also appear in
                ' ROUTE_FILES and PROCESS_FILES. Those two also add PTPER, which this list leaves
                ' out.
                fileSchema.AddField("PDIST")
                ' PM_ACTLIST is also a field of STATION_FILES and PMCAL_FILES. STARTATPMSELECT,
                ' further down, recurs only in PMCAL_FILES.
                fileSchema.AddField("PM_ACTLIST")
                fileSchema.AddField("PMORDER")
                fileSchema.AddField("POFFSET")
                fileSchema.AddField("PSTREAM")
                fileSchema.AddField("PTIME")
                fileSchema.AddField("PTIME2")
                fileSchema.AddField("PTIME3")
                fileSchema.AddField("PTUNITS")
                fileSchema.AddField("RDIST")
                fileSchema.AddField("REPEAT")
                fileSchema.AddField("REPEAT2")
                fileSchema.AddField("REPEAT3")
                fileSchema.AddField("ROFFSET")
                fileSchema.AddField("RPT#")
                fileSchema.AddField("RSTREAM")
                fileSchema.AddField("RUNITS")
                fileSchema.AddField("START")
                fileSchema.AddField("STARTATPMSELECT")
                fileSchema.AddField("STN")
                fileSchema.AddField("TRACE")

            ' The keys are the same as ACTIONLIST_FILES, but the normalisation key is empty and
            ' only four fields are compared.
            Case "PREEMPTACTIONLIST_FILES"
                ' A call with "PREEMPTACTIONLIST_FILES" yields keys ACTIONLIST then ACTION, an
                ' empty normalisation key and four fields. All four fields (ACTION, ACTIONLIST,
                ' PREEMPTACTIONLIST and REFID) are also among the 23 fields of ACTIONLIST_FILES.
                fileSchema = New APFileSchema("PREEMPTACTIONLIST_FILES")

                fileSchema.AddKey("ACTIONLIST", True, True)
                fileSchema.AddKey("ACTION", False, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = ""
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ACTION")
                fileSchema.AddField("ACTIONLIST")
                fileSchema.AddField("PREEMPTACTIONLIST")
                fileSchema.AddField("REFID")

            ' A call with "PRODUCT_FILES" yields keys PARTFAM (True, True) then PART (True,
            ' False), PART as the normalisation key, and 11 fields. ROUTE and ROUTEFILE are plain
            ' fields here, while ROUTE is the outer key of ROUTE_FILES.
            Case "PRODUCT_FILES"
                fileSchema = New APFileSchema("PRODUCT_FILES")

                fileSchema.AddKey("PARTFAM", True, True)
                fileSchema.AddKey("PART", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PART"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("DEST")
                ' DEST, DFLTLD, DFLTLDU and STDLTSZ occur in no other branch. PREROUTE_ACTLIST is
                ' likewise unique to this type.
                fileSchema.AddField("DFLTLD")
                fileSchema.AddField("DFLTLDU")
                fileSchema.AddField("PART")
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PARTGRP")
                fileSchema.AddField("PREROUTE_ACTLIST")
                fileSchema.AddField("ROUTE")
                fileSchema.AddField("ROUTEFILE")
                fileSchema.AddField("STDLTSZ")

            ' ROUTE_FILES has the longest input field list. STEP, the inner key, is the
            ' normalisation key, and it takes False on both flags, as in STNTYPE_ROUTE_FILES.
            Case "ROUTE_FILES"
                ' A call with "ROUTE_FILES" yields keys ROUTE (True, True) then STEP (False,
                ' False), STEP as the normalisation key, and 128 fields. That is more than any
                ' other branch, report types included: PERFREP_FILES, the largest report list, has
                ' 117. STATION_FILES is next among input types with 101.
                fileSchema = New APFileSchema("ROUTE_FILES")

                fileSchema.AddKey("ROUTE", True, True)
                fileSchema.AddKey("STEP", False, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STEP"
                fileSchema.StandardAPFileType = True

                ' ALT is also a field in BOM_FILES and STNTYPE_ROUTE_FILES. ASTEPGRP appears in no
                ' other branch, while the other four ASTEP... columns match those in the three
                ' resource types.
                fileSchema.AddField("ALT")
                fileSchema.AddField("ASTEPGRP")
                fileSchema.AddField("ASTEPTYPE")
                fileSchema.AddField("ASTEPUNITS")
                fileSchema.AddField("ASTEPVAL")
                fileSchema.AddField("ASTEPVAL2")
                ' BATCHMN, BATCHMX, BATCHOK, BATCHPER and BATCHPSL also appear in STATION_FILES,
                ' which adds BATCHCRITF. These input columns are unrelated to the BATCHSZ...
                ' statistics in the station reports.
                fileSchema.AddField("BATCHMN")
                fileSchema.AddField("BATCHMX")
                fileSchema.AddField("BATCHOK")
                fileSchema.AddField("BATCHPER")
                fileSchema.AddField("BATCHPSL")
                fileSchema.AddField("BINSPEC")
                fileSchema.AddField("CALBYCUSTOMDEF")
                fileSchema.AddField("COMBNAME")
                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("DESC")
                fileSchema.AddField("ENTIRESTEP")
                fileSchema.AddField("FORSTEP")
                ' GENRES, GENRESCERT, GENRESFAM and GENRESQTY are plain fields here. In
                ' GENRES_FILES, GENRESFAM and GENRES are the keys and GENRESCERT is a
                ' final-compare field, so one column name can carry different roles in different
                ' schemas.
                fileSchema.AddField("GENRES")
                fileSchema.AddField("GENRESCERT")
                fileSchema.AddField("GENRESFAM")
                fileSchema.AddField("GENRESQTY")
                fileSchema.AddField("GOSTEP")
                ' HOLD% is a distinct column from HOLD. It sorts after HOLD and before HOLD2
                ' because '%' precedes digits and letters in the character order the list follows.
                fileSchema.AddField("HOLD")
                fileSchema.AddField("HOLD%")
                fileSchema.AddField("HOLD2")
                fileSchema.AddField("HOLD3")
                fileSchema.AddField("HOLDDIST")
                fileSchema.AddField("HOLDOFFSET")
                fileSchema.AddField("HOLDSTREAM")
                fileSchema.AddField("HOLDUNITS")
                ' The seven LIMIT... columns (LIMITCYCLE, LIMITCYCLETYPE, LIMITMAX, LIMITMIN,
                ' LIMITSTART, LIMITTYPE and LIMITUNITS) appear only in ROUTE_FILES.
                fileSchema.AddField("LIMITCYCLE")
                fileSchema.AddField("LIMITCYCLETYPE")
                fileSchema.AddField("LIMITMAX")
                fileSchema.AddField("LIMITMIN")
                fileSchema.AddField("LIMITSTART")
                fileSchema.AddField("LIMITTYPE")
                fileSchema.AddField("LIMITUNITS")
                fileSchema.AddField("LOTSTEP")
                ' MAXWNLTTM and MAXWNLTU, together with WNLTTM and WNLTU later in this list, also
                ' appear in STATION_FILES. MAXRWKS appears only here.
                fileSchema.AddField("MAXRWKS")
                fileSchema.AddField("MAXWNLTTM")
                fileSchema.AddField("MAXWNLTU")
                fileSchema.AddField("MULTISTEPGENRES")
                fileSchema.AddField("OPERCERT")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("OPERQTY")
                fileSchema.AddField("PART")
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PARTGRP")
                fileSchema.AddField("PDIST")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("POFFSET")
                fileSchema.AddField("PRIOR")
                fileSchema.AddField("PROCEFF")
                fileSchema.AddField("PSTREAM")
                fileSchema.AddField("PTIME")
                fileSchema.AddField("PTIME2")
                fileSchema.AddField("PTIME3")
                fileSchema.AddField("PTPER")
                fileSchema.AddField("PTUNITS")
                ' RANKMODGRP1, RANKMODGRP2 and RANKMODGRP3 are three separate columns unique to
                ' ROUTE_FILES. No branch derives them from the RANKMODIFIER column of
                ' RANKMODIFIER_FILES.
                fileSchema.AddField("RANKMODGRP1")
                fileSchema.AddField("RANKMODGRP2")
                fileSchema.AddField("RANKMODGRP3")
                ' REJOIN to RWKTYPE form the rework block. REWORK, RWKSTREAM and RWKTYPE also
                ' appear in REWORKSPEC_FILES, and REWORKSPEC here is that type's key column.
                ' RWKQTIME and RWKQTUNITS recur in ORDER_FILES.
                fileSchema.AddField("REJOIN")
                fileSchema.AddField("RELEASEGENRES")
                fileSchema.AddField("RELEASEGENRESFAM")
                fileSchema.AddField("REWORK")
                fileSchema.AddField("REWORKSPEC")
                fileSchema.AddField("ROUTE")
                fileSchema.AddField("RWK_ACTLIST")
                fileSchema.AddField("RWKQTB")
                fileSchema.AddField("RWKQTIME")
                fileSchema.AddField("RWKQTUNITS")
                fileSchema.AddField("RWKRTEPART")
                fileSchema.AddField("RWKSTEP")
                fileSchema.AddField("RWKSTREAM")
                fileSchema.AddField("RWKTYPE")
                ' SET and SETUP are plain fields here. SAST and SASTU reappear in
                ' SETUPGROUP_FILES. SDIST, SOFFSET, SSTREAM, STIME, STIME2, STIME3 and STUNITS
                ' reappear in SETUP_FILES, so a change to the setup-time columns may need to be
                ' made in both lists.
                fileSchema.AddField("SAST")
                fileSchema.AddField("SASTU")
                fileSchema.AddField("SDIST")
                fileSchema.AddField("SET")
                fileSchema.AddField("SETUP")
                fileSchema.AddField("SOFFSET")
                fileSchema.AddField("SPLITNAME")
                fileSchema.AddField("SPLITQTY")
                fileSchema.AddField("SPLITSTREAM")
                fileSchema.AddField("SPLITTYPE")
                fileSchema.AddField("SSTREAM")
                ' STAGESTOR and STAGESTORMODE also appear in STATION_FILES. STAGESTORSTREAM and
                ' USE_STAGESTOR appear only here, as do STEPSTOR, STEPSTORMODE and STEPSTORSTREAM.
                fileSchema.AddField("STAGESTOR")
                fileSchema.AddField("STAGESTORMODE")
                fileSchema.AddField("STAGESTORSTREAM")
                fileSchema.AddField("STAYSPLIT")
                fileSchema.AddField("STEP")
                fileSchema.AddField("STEP_ACTLIST")
                fileSchema.AddField("STEPSTOR")
                fileSchema.AddField("STEPSTORMODE")
                fileSchema.AddField("STEPSTORSTREAM")
                fileSchema.AddField("STIME")
                fileSchema.AddField("STIME2")
                fileSchema.AddField("STIME3")
                ' STNCERT is a plain field here but a final-compare field in STATION_FILES. STNFAM
                ' is a plain field here but the outer key there. STNEXC and STNSPEC appear only in
                ' this list.
                fileSchema.AddField("STNCERT")
                fileSchema.AddField("STNEXC")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STNSPEC")
                fileSchema.AddField("STUNITS")
                fileSchema.AddField("SUBBINCLASS")
                fileSchema.AddField("SUBCRITF")
                fileSchema.AddField("SUBPART")
                fileSchema.AddField("SUBPER")
                fileSchema.AddField("SUBQTY")
                ' SUBRESROUTE is a plain field here and the outer key of STNTYPE_ROUTE_FILES.
                ' SUBSET and SUPERSET are plain fields here and the entity keys of SUBSETREP_FILES
                ' and SUPERSETREP_FILES.
                fileSchema.AddField("SUBRESROUTE")
                fileSchema.AddField("SUBSET")
                fileSchema.AddField("SUPERSET")
                fileSchema.AddField("SVELINKED")
                fileSchema.AddField("SVESTN")
                fileSchema.AddField("USE_STAGESTOR")
                fileSchema.AddField("VALADD")
                fileSchema.AddField("VALTYP")
                ' WAKEGENRESRANK, WAKEOPERRANK and WAKESTNRANK name each resource. The three
                ' resource types use the single name WAKERESRANK instead, so the two spellings do
                ' not match across schemas.
                fileSchema.AddField("WAKEGENRESRANK")
                fileSchema.AddField("WAKEOPERRANK")
                fileSchema.AddField("WAKESTNRANK")
                fileSchema.AddField("WHEN")
                fileSchema.AddField("WNLTTM")
                fileSchema.AddField("WNLTU")
                ' XPIECE also appears in PROCESS_FILES. YIELD, YIELDSPEC and YSTREAM also appear
                ' in YIELDSPEC_FILES, where YIELDSPEC is the key.
                fileSchema.AddField("XPIECE")
                fileSchema.AddField("YIELD")
                fileSchema.AddField("YIELDSPEC")
                fileSchema.AddField("YSTREAM")
            ' This Case follows the last ROUTE_FILES field with no blank line. The next Case
            ' keyword alone ends the previous branch. A call with "SETUP_FILES" yields keys
            ' CURSETUP (True, True) then NEWSETUP (True, False), CURSETUP as the normalisation key
            ' and 15 fields.
            Case "SETUP_FILES"
                fileSchema = New APFileSchema("SETUP_FILES")

                ' SETUP_FILES names its first key, CURSETUP, as the normalisation key.
                ' STNTYPE_SETUP_FILES instead names NEWSETUP.
                fileSchema.AddKey("CURSETUP", True, True)
                fileSchema.AddKey("NEWSETUP", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "CURSETUP"
                fileSchema.StandardAPFileType = True

                ' CURSETUP and NEWSETUP are repeated as fields. CURSETUP is also a plain field in
                ' STATION_FILES and STNTYPE_WIP_FILES, and a middle key in STNTYPE_SETUP_FILES.
                fileSchema.AddField("CURSETUP")
                fileSchema.AddField("NEWSETUP")
                ' PART, PARTFAM and PARTGRP also appear together in PRODUCT_FILES, ROUTE_FILES,
                ' PROCESS_FILES, STNTYPE_ROUTE_FILES and PARTREP_FILES. STEP, STN and STNFAM are
                ' plain fields here, although STEP is a key in ROUTE_FILES and PROCESS_FILES.
                fileSchema.AddField("PART")
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PARTGRP")
                fileSchema.AddField("SDIST")
                fileSchema.AddField("SOFFSET")
                fileSchema.AddField("SSTREAM")
                fileSchema.AddField("STEP")
                fileSchema.AddField("STIME")
                fileSchema.AddField("STIME2")
                fileSchema.AddField("STIME3")
                fileSchema.AddField("STN")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STUNITS")

            ' A call with "START_FILES" yields keys PERIOD (True, True) then PART (True, False),
            ' PART as the normalisation key and 14 fields. The report types that key on PERIOD
            ' first pass True, True for their second key. This branch passes True, False.
            Case "START_FILES"
                fileSchema = New APFileSchema("START_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("PART", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PART"
                fileSchema.StandardAPFileType = True

                ' FORSTEP and LOTSTEP also appear in ORDER_FILES and ROUTE_FILES. ORDER and PRIOR
                ' are plain fields here, and ORDER is the outer key of ORDER_FILES.
                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("FORSTEP")
                fileSchema.AddField("LOTSTEP")
                fileSchema.AddField("ORDER")
                fileSchema.AddField("PART")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PRIOR")
                fileSchema.AddField("START")
                ' STARTNAME, STARTSTREAM and STARTTYPE appear in no other branch.
                fileSchema.AddField("STARTNAME")
                fileSchema.AddField("STARTSTREAM")
                fileSchema.AddField("STARTTYPE")
                fileSchema.AddField("STVAL")
                fileSchema.AddField("SVESTN")
                fileSchema.AddField("TRACE")

            ' START2D_FILES and PART_STATIC_FILES compare on PART alone. Every other column in
            ' these files falls outside the field list.
            Case "START2D_FILES"
                ' The two PART-only branches differ in two ways: the schema name, and the extra
                ' FIELD column that PART_STATIC_FILES adds. A call with "START2D_FILES" yields one
                ' key and one field, both PART.
                fileSchema = New APFileSchema("START2D_FILES")
                fileSchema.AddKey("PART", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PART"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("PART")

            Case "PART_STATIC_FILES"
                fileSchema = New APFileSchema("PART_STATIC_FILES")
                fileSchema.AddKey("PART", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PART"
                fileSchema.StandardAPFileType = True
                ' FIELD is a plain field here. It is also the second key, with False, True, in all
                ' five TIME_PHASED types.
                fileSchema.AddField("FIELD")
                fileSchema.AddField("PART")

            Case "STATION_FILES"
                ' A call with "STATION_FILES" yields keys STNFAM (True, True) then STN (True,
                ' False), final-compare fields STNCERT then PERIOD, STN as the normalisation key,
                ' and 101 fields.
                fileSchema = New APFileSchema("STATION_FILES")

                fileSchema.AddKey("STNFAM", True, True)
                fileSchema.AddKey("STN", True, False)
                ' STATION_FILES gets STNCERT and PERIOD as final-compare fields, matching the
                ' pattern used for operators and general resources.
                fileSchema.AddFinalCompareField("STNCERT")
                fileSchema.AddFinalCompareField("PERIOD")
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STN"
                fileSchema.StandardAPFileType = True

                ' ALTSTNFAMSTOR appears only here and starts the list, since ALT... sorts before
                ' the ASTEP... columns.
                fileSchema.AddField("ALTSTNFAMSTOR")
                fileSchema.AddField("ASTEPTYPE")
                fileSchema.AddField("ASTEPUNITS")
                fileSchema.AddField("ASTEPVAL")
                fileSchema.AddField("ASTEPVAL2")
                ' AVGQTIME, AVGQUNITS, AVGSETUP and AVGTRANSIT are input columns. Of these, only
                ' AVGSETUP is also a report column. The reports use AVGTRAN, not AVGTRANSIT.
                fileSchema.AddField("AVGQTIME")
                fileSchema.AddField("AVGQUNITS")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRANSIT")
                fileSchema.AddField("BATCHCRITF")
                fileSchema.AddField("BATCHMN")
                fileSchema.AddField("BATCHMX")
                fileSchema.AddField("BATCHOK")
                fileSchema.AddField("BATCHPER")
                fileSchema.AddField("BATCHPSL")
                fileSchema.AddField("CALBYCUSTOMDEF")
                fileSchema.AddField("CLAIMED_ACTLIST")
                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("CURSETUP")
                fileSchema.AddField("DOWN")
                fileSchema.AddField("DWNUNT")
                fileSchema.AddField("DWNUNU")
                fileSchema.AddField("FWLDEF")
                fileSchema.AddField("FWLRANK")
                fileSchema.AddField("FWLRERANK")
                fileSchema.AddField("FWLRERANKALL")
                fileSchema.AddField("FWLRERANKTIME")
                fileSchema.AddField("FWLRERANKUNITS")
                ' GENRESCERT is a plain field here, while GENRES_FILES names it as its first
                ' final-compare field. INTCAPOK, STNINTCAP and STNINTCAPRANK appear only in this
                ' list.
                fileSchema.AddField("GENRESCERT")
                fileSchema.AddField("INTCAPOK")
                ' The L... group (LDIST, LOFFSET, LSTREAM, LTIME, LTIME2, LTIME3, LTPER, LTUNITS
                ' and LTXPIECE) has nine members. The UL... group from ULDIST to ULTXPIECE has the
                ' same nine with a U prefix. Edit the two together if they are meant to stay
                ' matched.
                fileSchema.AddField("LDIST")
                fileSchema.AddField("LINKED")
                fileSchema.AddField("LOFFSET")
                fileSchema.AddField("LSTREAM")
                fileSchema.AddField("LTIME")
                fileSchema.AddField("LTIME2")
                fileSchema.AddField("LTIME3")
                fileSchema.AddField("LTPER")
                fileSchema.AddField("LTUNITS")
                fileSchema.AddField("LTXPIECE")
                fileSchema.AddField("MAXWNLTTM")
                fileSchema.AddField("MAXWNLTU")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM_ACTLIST")
                ' PREBATCH, PREMPT and PREMPTSU appear only in STATION_FILES.
                fileSchema.AddField("PREBATCH")
                fileSchema.AddField("PREMPT")
                fileSchema.AddField("PREMPTSU")
                fileSchema.AddField("PRERULERWL")
                fileSchema.AddField("PROCEFF")
                fileSchema.AddField("RELEASE_RES_ACTLIST")
                fileSchema.AddField("RULE")
                fileSchema.AddField("RWLDEF")
                fileSchema.AddField("RWLRANK")
                fileSchema.AddField("SETUPEFF")
                ' SETUPGRP is a plain field here and the outer key of SETUPGROUP_FILES.
                fileSchema.AddField("SETUPGRP")
                fileSchema.AddField("STAGESTOR")
                fileSchema.AddField("STAGESTORMODE")
                ' From STN to STNTYPEMAXPPH there are 18 consecutive STN... columns. STNTYPE is a
                ' plain field here and the sole key of STNTYPE_FILES. STNGRP is the entity key of
                ' STNGRPREP_FILES.
                fileSchema.AddField("STN")
                fileSchema.AddField("STNCAP")
                fileSchema.AddField("STNCAPREP")
                fileSchema.AddField("STNCAPTYPE")
                fileSchema.AddField("STNCERT")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STNFAMLOC")
                fileSchema.AddField("STNFAMSTEP_ACTLIST")
                fileSchema.AddField("STNFAMSTOR")
                fileSchema.AddField("STNGRP")
                fileSchema.AddField("STNINTCAP")
                fileSchema.AddField("STNINTCAPRANK")
                fileSchema.AddField("STNLOC")
                fileSchema.AddField("STNQTY")
                fileSchema.AddField("STNSTOR")
                fileSchema.AddField("STNSTORCAP")
                fileSchema.AddField("STNTYPE")
                fileSchema.AddField("STNTYPEMAXPPH")
                ' STORGRP, STORGRPCAP, STORLEVEL, SYSLEVEL, SYSTEM and SYSTRAVELCAP also appear in
                ' STORAGE_FILES. TRACE is in both lists too.
                fileSchema.AddField("STORGRP")
                fileSchema.AddField("STORGRPCAP")
                fileSchema.AddField("STORLEVEL")
                fileSchema.AddField("STUNITS")
                fileSchema.AddField("SUBRESCONFIG")
                fileSchema.AddField("SUBRESMODE")
                fileSchema.AddField("SYSLEVEL")
                fileSchema.AddField("SYSTEM")
                fileSchema.AddField("SYSTRAVELCAP")
                fileSchema.AddField("TASKOK")
                fileSchema.AddField("TRACE")
                ' TSUNITS appears only here. SUBRESCONFIG and SUBRESMODE, just above, recur in
                ' STNTYPE_SUBRES_FILES and STNTYPE_FILES.
                fileSchema.AddField("TSUNITS")
                fileSchema.AddField("ULDIST")
                fileSchema.AddField("ULOFFSET")
                fileSchema.AddField("ULSTREAM")
                fileSchema.AddField("ULTIME")
                fileSchema.AddField("ULTIME2")
                fileSchema.AddField("ULTIME3")
                fileSchema.AddField("ULTPER")
                fileSchema.AddField("ULTUNITS")
                fileSchema.AddField("ULTXPIECE")
                fileSchema.AddField("WAKERESRANK")
                fileSchema.AddField("WNLTTM")
                fileSchema.AddField("WNLTU")
                fileSchema.AddField("WTFORSTNLIMIT")
                fileSchema.AddField("WTFORSTNUNITS")

            Case "GENRES_FILES"
                ' A call with "GENRES_FILES" yields keys GENRESFAM (True, True) then GENRES (True,
                ' False), final-compare fields GENRESCERT then PERIOD, GENRES as the normalisation
                ' key, and 36 fields.
                fileSchema = New APFileSchema("GENRES_FILES")

                fileSchema.AddKey("GENRESFAM", True, True)
                fileSchema.AddKey("GENRES", True, False)
                ' GENRES_FILES gets GENRESCERT and PERIOD as final-compare fields, the third and
                ' last type to call AddFinalCompareField.
                fileSchema.AddFinalCompareField("GENRESCERT")
                fileSchema.AddFinalCompareField("PERIOD")
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "GENRES"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ASTEPTYPE")
                fileSchema.AddField("ASTEPUNITS")
                fileSchema.AddField("ASTEPVAL")
                fileSchema.AddField("ASTEPVAL2")
                fileSchema.AddField("CLAIMED_ACTLIST")
                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("DOWN")
                fileSchema.AddField("DWNUNT")
                fileSchema.AddField("DWNUNU")
                fileSchema.AddField("FWLDEF")
                fileSchema.AddField("FWLRANK")
                fileSchema.AddField("FWLRERANK")
                fileSchema.AddField("FWLRERANKALL")
                fileSchema.AddField("FWLRERANKTIME")
                fileSchema.AddField("FWLRERANKUNITS")
                ' GENRESCAP and GENRESCAPTYPE parallel OPERCAP and OPERCAPTYPE in OPERATOR_FILES.
                ' GENRESCAPINC has no counterpart there or anywhere else.
                fileSchema.AddField("GENRES")
                fileSchema.AddField("GENRESCAP")
                fileSchema.AddField("GENRESCAPINC")
                fileSchema.AddField("GENRESCAPTYPE")
                fileSchema.AddField("GENRESCERT")
                fileSchema.AddField("GENRESFAM")
                fileSchema.AddField("GENRESQTY")
                fileSchema.AddField("LINKED")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PRERULERWL")
                fileSchema.AddField("PROCEFF")
                fileSchema.AddField("RELEASE_RES_ACTLIST")
                fileSchema.AddField("RULE")
                fileSchema.AddField("RWLDEF")
                fileSchema.AddField("RWLRANK")
                fileSchema.AddField("SETUPEFF")
                fileSchema.AddField("TASKOK")
                fileSchema.AddField("TRACE")
                fileSchema.AddField("WAKERESRANK")
                fileSchema.AddField("WTFORGENRESLIMIT")
                fileSchema.AddField("WTFORGENRESUNITS")

            Case "USERFIELDDEF_FILES"
                ' A call with "USERFIELDDEF_FILES" yields one key, FIELDNAME (True, True),
                ' FIELDNAME as the normalisation key, and nine fields.
                fileSchema = New APFileSchema("USERFIELDDEF_FILES")

                fileSchema.AddKey("FIELDNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "FIELDNAME"
                fileSchema.StandardAPFileType = True

                ' ATTNAME, DATATYPE and ENTTYPE are the whole field list of USERATTDEF_FILES.
                ' DEFAULTFIELD, DESCRIPTION, FIELDNAME and FILETYPE recur in
                ' USERREPFIELDDEF_FILES, which has CUSTREPFUNC where this list has FIELDFUNC and
                ' PROTECT.
                fileSchema.AddField("ATTNAME")
                fileSchema.AddField("DATATYPE")
                fileSchema.AddField("DEFAULTFIELD")
                fileSchema.AddField("DESCRIPTION")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("FIELDFUNC")
                fileSchema.AddField("FIELDNAME")
                fileSchema.AddField("FILETYPE")
                fileSchema.AddField("PROTECT")

            Case "USERATTDEF_FILES"
                ' A call with "USERATTDEF_FILES" yields one key, ATTNAME (True, True), ATTNAME as
                ' the normalisation key, and three fields, all three also present in
                ' USERFIELDDEF_FILES.
                fileSchema = New APFileSchema("USERATTDEF_FILES")

                fileSchema.AddKey("ATTNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ATTNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ATTNAME")
                fileSchema.AddField("DATATYPE")
                fileSchema.AddField("ENTTYPE")

            ' This is the first of the report types keyed by PERIOD and then the reported entity.
            ' Both keys take True, True, and the entity key is the normalisation key.
            ' OPERCLASSREP, OPERREP, ORDERREP, the PART*, SET*, STN, FAM, GENRES*, STORAGE,
            ' STORGRP, SYSTEM, REMLOT, STNTYPE_SUBRES, REPORTGROUP and TRAINSTAT reports all
            ' follow this pattern. PERFREP_FILES is keyed by PERIOD alone.
            Case "LOTREP_FILES"
                ' A call with "LOTREP_FILES" yields keys PERIOD then LOT, both True, True, LOT as
                ' the normalisation key, and 85 fields. The list has PCCOMPS and PCSTARTS but no
                ' LOTCOMPS or LOTSTARTS. Of the CYCLE... and LATE... families it keeps only
                ' CYCLEMAX and LATEMAX.
                fileSchema = New APFileSchema("LOTREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("LOT", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "LOT"
                fileSchema.StandardAPFileType = True

                ' There are twelve AVG... columns, from AVGBLOCKED to AVGWTTRAN. AVGDOWN,
                ' AVGEXCEPT, AVGIDLE, AVGOFF and AVGPM are absent. That set of five appears in
                ' OPERCLASSREP, OPERREP, PERFREP, STNREP, FAMREP, STNGRPREP, GENRESREP,
                ' GENRESFAMREP and REPORTGROUP_REP, and STNTYPE_SUBRESREP has four of them.
                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BINNEDPCS")
                ' Many report columns come in "#"/"%" pairs such as BLOCKED#/BLOCKED%. Each half
                ' is its own column, so add or remove both together if the pair is meant to stay
                ' matched.
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                ' COMPDATE and COMPLETED appear only here and in REMLOTREP_FILES. The same holds
                ' for BINNEDPCS, DESTSTOR, NEXTSTOR and STARTDATE.
                fileSchema.AddField("COMPDATE")
                fileSchema.AddField("COMPLETED")
                ' The nine CUR... columns here run from CURACTION to CURSTOR. OPERREP, STNREP and
                ' GENRESREP each keep a different subset. For example, GENRESREP has CURSTN but
                ' neither CURGENRES nor CUROPER.
                fileSchema.AddField("CURACTION")
                fileSchema.AddField("CURACTLIST")
                fileSchema.AddField("CURGENRES")
                fileSchema.AddField("CUROPER")
                fileSchema.AddField("CURROUTE")
                fileSchema.AddField("CURSTATE")
                fileSchema.AddField("CURSTEP")
                fileSchema.AddField("CURSTN")
                fileSchema.AddField("CURSTOR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("DESTSTOR")
                fileSchema.AddField("DUEDATE")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LOT")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NEXTSTOR")
                fileSchema.AddField("PART")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                ' RWK%PCS and YIELD%PCS carry '%' inside the name. RWK%PCS sorts before RWKPCS
                ' because '%' precedes letters. The RWK%LOTS, RWKLOTS and SCRAPLOTS columns of the
                ' order and part reports do not appear in this list.
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STARTDATE")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                ' From the WIPLOT... family only WIPLOTAVG and WIPLOTTIMEAVG are listed here. The
                ' WIPPCS... and WIPVAL... groups have five members each and no BEGIN column. The
                ' fuller reports list 18 WIP... columns, including WIPLOTBEGIN and WIPPCSBEGIN.
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                ' There are seven WT...#/% pairs: WTCOMP, WTGENRES, WTOPER, WTOTHER, WTPROC, WTSTN
                ' and WTTRAN. Each has an AVGWT... partner earlier in the list, so a new wait
                ' category would normally add three columns.
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                ' XTHEORMAX is the only XTHEOR... column in the lot reports. ORDERREP, PARTREP,
                ' PARTFAMREP, PARTGRPREP and PERFREP list all five, from XTHEORAVG to XTHEORSTD.
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("YIELD%PCS")

            Case "OPERCLASSREP_FILES"
                ' A call with "OPERCLASSREP_FILES" yields keys PERIOD then OPERCLASS, OPERCLASS as
                ' the normalisation key, and 108 fields. OPERREP_FILES also has 108. Each list has
                ' six columns the other lacks: OPERQTYAVG to OPERQTYSTD and STEPCOMPS here, and
                ' CURACTION, CURACTLIST, CURGENRES, CURSTATE, CURSTN and OPER there.
                fileSchema = New APFileSchema("OPERCLASSREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("OPERCLASS", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "OPERCLASS"
                fileSchema.StandardAPFileType = True

                ' The 17 AVG... columns include the five resource-state averages. Each of the ten
                ' state averages, from AVGBLOCKED to AVGUNSETUP, matches a #/% pair later in the
                ' list: BLOCKED, DOWN, EXCEPT, IDLE, OFF, PM, PROC, SETUP, TRAN and UNSETUP.
                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                ' CURWORKLIST appears in OPERCLASSREP, OPERREP, STNREP, STNGRPREP, GENRESREP,
                ' GENRESFAMREP and nowhere else. FAMREP_FILES and PERFREP_FILES do not list it.
                fileSchema.AddField("CURWORKLIST")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                ' The 13 FWL... statistics run from FWLAVG to FWLSTD. They appear in OPERCLASSREP,
                ' OPERREP, STNREP, FAMREP, GENRESREP and GENRESFAMREP. They are absent from
                ' STNGRPREP, PERFREP and REPORTGROUP_REP.
                fileSchema.AddField("FWLAVG")
                fileSchema.AddField("FWLCUR")
                fileSchema.AddField("FWLCYCLEAVG")
                fileSchema.AddField("FWLCYCLECUR")
                fileSchema.AddField("FWLCYCLEMAX")
                fileSchema.AddField("FWLCYCLEMIN")
                fileSchema.AddField("FWLCYCLESTD")
                fileSchema.AddField("FWLMAX")
                fileSchema.AddField("FWLPCSAVG")
                fileSchema.AddField("FWLPCSCUR")
                fileSchema.AddField("FWLPCSMAX")
                fileSchema.AddField("FWLPCSSTD")
                fileSchema.AddField("FWLSTD")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("OPERQTYAVG")
                fileSchema.AddField("OPERQTYCUR")
                fileSchema.AddField("OPERQTYMAX")
                fileSchema.AddField("OPERQTYMIN")
                fileSchema.AddField("OPERQTYSTD")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                ' TURNLOTS and TURNPCS appear in the operator, station, station-family,
                ' general-resource, set and performance reports. They are absent from the lot,
                ' order, part, station-group, storage, system and report-group lists.
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                ' The WIP... block here has 18 columns: seven WIPLOT..., six WIPPCS... and five
                ' WIPVAL.... WIPVAL... has no BEGIN column. The same block recurs in most report
                ' types, so an addition to it has to be made separately in each branch.
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            Case "OPERREP_FILES"
                ' A call with "OPERREP_FILES" yields keys PERIOD then OPER, OPER as the
                ' normalisation key, and 108 fields. OPERCLASS is one of those fields, so each
                ' operator's class is compared as data rather than used as a key.
                fileSchema = New APFileSchema("OPERREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("OPER", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "OPER"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                ' CURACTION, CURACTLIST, CURGENRES, CURSTATE, CURSTN and CURWORKLIST are the
                ' current-state columns of this report. STNREP_FILES swaps CURSTN for CUROPER.
                fileSchema.AddField("CURACTION")
                fileSchema.AddField("CURACTLIST")
                fileSchema.AddField("CURGENRES")
                fileSchema.AddField("CURSTATE")
                fileSchema.AddField("CURSTN")
                fileSchema.AddField("CURWORKLIST")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("FWLAVG")
                fileSchema.AddField("FWLCUR")
                fileSchema.AddField("FWLCYCLEAVG")
                fileSchema.AddField("FWLCYCLECUR")
                fileSchema.AddField("FWLCYCLEMAX")
                fileSchema.AddField("FWLCYCLEMIN")
                fileSchema.AddField("FWLCYCLESTD")
                fileSchema.AddField("FWLMAX")
                fileSchema.AddField("FWLPCSAVG")
                fileSchema.AddField("FWLPCSCUR")
                fileSchema.AddField("FWLPCSMAX")
                fileSchema.AddField("FWLPCSSTD")
                fileSchema.AddField("FWLSTD")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("OPER")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            Case "ORDERREP_FILES"
                ' A call with "ORDERREP_FILES" yields keys PERIOD then ORDER, ORDER as the
                ' normalisation key, and 100 fields. PARTFAMREP_FILES and PARTGRPREP_FILES list
                ' the same 100 names with their own key column in place of ORDER. PARTREP_FILES
                ' has 102, adding PARTFAM and PARTGRP.
                fileSchema = New APFileSchema("ORDERREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("ORDER", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ORDER"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                ' The LATE... and ONTIME... groups have five statistics each (AVG, CUR, MAX, MIN,
                ' STD). Alongside them are NETONTIME, NUMLATE, NUMONTIME and ONTIME%. The full set
                ' appears in the order, part and performance reports, while LOTREP keeps only
                ' LATEMAX and NETONTIME.
                fileSchema.AddField("LATEAVG")
                fileSchema.AddField("LATECUR")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LATEMIN")
                fileSchema.AddField("LATESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NUMLATE")
                fileSchema.AddField("NUMONTIME")
                fileSchema.AddField("ONTIME%")
                fileSchema.AddField("ONTIMEAVG")
                fileSchema.AddField("ONTIMECUR")
                fileSchema.AddField("ONTIMEMAX")
                fileSchema.AddField("ONTIMEMIN")
                fileSchema.AddField("ONTIMESTD")
                fileSchema.AddField("ORDER")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                ' RETAINEDLOTS and RETAINEDPCS appear in the lot, order, part and performance
                ' reports. The set, subset and superset reports do not list them.
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                ' The five XTHEOR... columns close this list, just before the two YIELD% columns.
                ' The same ending appears in the part and performance reports.
                fileSchema.AddField("XTHEORAVG")
                fileSchema.AddField("XTHEORCUR")
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("XTHEORMIN")
                fileSchema.AddField("XTHEORSTD")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "PARTREP_FILES"
                ' A call with "PARTREP_FILES" yields keys PERIOD then PART, PART as the
                ' normalisation key, and 102 fields.
                fileSchema = New APFileSchema("PARTREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("PART", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PART"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LATEAVG")
                fileSchema.AddField("LATECUR")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LATEMIN")
                fileSchema.AddField("LATESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NUMLATE")
                fileSchema.AddField("NUMONTIME")
                fileSchema.AddField("ONTIME%")
                fileSchema.AddField("ONTIMEAVG")
                fileSchema.AddField("ONTIMECUR")
                fileSchema.AddField("ONTIMEMAX")
                fileSchema.AddField("ONTIMEMIN")
                fileSchema.AddField("ONTIMESTD")
                fileSchema.AddField("PART")
                ' PARTFAM and PARTGRP are plain fields here, beside the PART key. They are what
                ' make this list two longer than the 100 of ORDERREP_FILES.
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PARTGRP")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("XTHEORAVG")
                fileSchema.AddField("XTHEORCUR")
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("XTHEORMIN")
                fileSchema.AddField("XTHEORSTD")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "PARTFAMREP_FILES"
                ' A call with "PARTFAMREP_FILES" yields keys PERIOD then PARTFAM, PARTFAM as the
                ' normalisation key, and 100 fields that match ORDERREP_FILES name for name apart
                ' from the key column.
                fileSchema = New APFileSchema("PARTFAMREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("PARTFAM", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PARTFAM"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LATEAVG")
                fileSchema.AddField("LATECUR")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LATEMIN")
                fileSchema.AddField("LATESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NUMLATE")
                fileSchema.AddField("NUMONTIME")
                fileSchema.AddField("ONTIME%")
                fileSchema.AddField("ONTIMEAVG")
                fileSchema.AddField("ONTIMECUR")
                fileSchema.AddField("ONTIMEMAX")
                fileSchema.AddField("ONTIMEMIN")
                fileSchema.AddField("ONTIMESTD")
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("XTHEORAVG")
                fileSchema.AddField("XTHEORCUR")
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("XTHEORMIN")
                fileSchema.AddField("XTHEORSTD")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "PARTGRPREP_FILES"
                ' A call with "PARTGRPREP_FILES" yields keys PERIOD then PARTGRP, PARTGRP as the
                ' normalisation key, and the same 100-name pattern with PARTGRP as the key column.
                fileSchema = New APFileSchema("PARTGRPREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("PARTGRP", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PARTGRP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LATEAVG")
                fileSchema.AddField("LATECUR")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LATEMIN")
                fileSchema.AddField("LATESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NUMLATE")
                fileSchema.AddField("NUMONTIME")
                fileSchema.AddField("ONTIME%")
                fileSchema.AddField("ONTIMEAVG")
                fileSchema.AddField("ONTIMECUR")
                fileSchema.AddField("ONTIMEMAX")
                fileSchema.AddField("ONTIMEMIN")
                fileSchema.AddField("ONTIMESTD")
                fileSchema.AddField("PARTGRP")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("XTHEORAVG")
                fileSchema.AddField("XTHEORCUR")
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("XTHEORMIN")
                fileSchema.AddField("XTHEORSTD")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            ' PERFREP_FILES has a single PERIOD key, which is also its normalisation key. It is
            ' the only report type without an entity key.
            Case "PERFREP_FILES"
                ' A call with "PERFREP_FILES" yields one key and normalisation key, PERIOD, and
                ' 117 fields. The list joins the resource-state columns (AVGDOWN, DOWN#, IDLE#,
                ' PM# and the like) with the LATE..., ONTIME... and XTHEOR... columns of the order
                ' reports. It has no FWL..., BATCHSZ..., CUR... or entity-name column.
                fileSchema = New APFileSchema("PERFREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PERIOD"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LATEAVG")
                fileSchema.AddField("LATECUR")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LATEMIN")
                fileSchema.AddField("LATESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NUMLATE")
                fileSchema.AddField("NUMONTIME")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("ONTIME%")
                fileSchema.AddField("ONTIMEAVG")
                fileSchema.AddField("ONTIMECUR")
                fileSchema.AddField("ONTIMEMAX")
                fileSchema.AddField("ONTIMEMIN")
                fileSchema.AddField("ONTIMESTD")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                ' TURNLOTS, TURNPCS and UTIL% sit between the TRAN and UNSETUP pairs, as they do
                ' in the resource reports.
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("XTHEORAVG")
                fileSchema.AddField("XTHEORCUR")
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("XTHEORMIN")
                fileSchema.AddField("XTHEORSTD")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "SETREP_FILES"
                ' A call with "SETREP_FILES" yields keys PERIOD then SET, SET as the normalisation
                ' key, and 81 fields. SUBSETREP_FILES and SUPERSETREP_FILES list the same names
                ' with SUBSET or SUPERSET in place of SET, each at its own alphabetical position.
                fileSchema = New APFileSchema("SETREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("SET", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SET"
                fileSchema.StandardAPFileType = True

                ' The set reports keep the twelve AVG... columns of the lot-style reports and add
                ' TURNLOTS and TURNPCS. They have no LATE..., ONTIME..., RETAINED... or XTHEOR...
                ' column.
                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SET")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "SUBSETREP_FILES"
                ' A call with "SUBSETREP_FILES" yields keys PERIOD then SUBSET, SUBSET as the
                ' normalisation key, and 81 fields.
                fileSchema = New APFileSchema("SUBSETREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("SUBSET", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SUBSET"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("SUBSET")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "SUPERSETREP_FILES"
                ' A call with "SUPERSETREP_FILES" yields keys PERIOD then SUPERSET, SUPERSET as
                ' the normalisation key, and 81 fields.
                fileSchema = New APFileSchema("SUPERSETREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("SUPERSET", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SUPERSET"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RWK%LOTS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKLOTS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPLOTS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("SUPERSET")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("YIELD%LOTS")
                fileSchema.AddField("YIELD%PCS")

            Case "STNREP_FILES"
                ' A call with "STNREP_FILES" yields keys PERIOD then STN, STN as the normalisation
                ' key, and 116 fields. FAMREP_FILES has 113. Each has columns the other lacks: six
                ' CUR... columns, STN and STNGRP here, and the five STNQTY... columns there.
                fileSchema = New APFileSchema("STNREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("STN", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STN"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                ' The station, station-family and station-group reports list no AVGWTSTN, WTSTN#
                ' or WTSTN% columns. The lot, order, part and general-resource reports do list
                ' them. A change to the shared report columns must respect that split.
                fileSchema.AddField("AVGWTTRAN")
                ' The ten BATCHSZ... columns (BATCHSZAVG to BATCHSZSTD, including five
                ' BATCHSZPCS... columns) appear only in STNREP_FILES, FAMREP_FILES and
                ' STNGRPREP_FILES.
                fileSchema.AddField("BATCHSZAVG")
                fileSchema.AddField("BATCHSZCUR")
                fileSchema.AddField("BATCHSZMAX")
                fileSchema.AddField("BATCHSZMIN")
                fileSchema.AddField("BATCHSZPCSAVG")
                fileSchema.AddField("BATCHSZPCSCUR")
                fileSchema.AddField("BATCHSZPCSMAX")
                fileSchema.AddField("BATCHSZPCSMIN")
                fileSchema.AddField("BATCHSZPCSSTD")
                fileSchema.AddField("BATCHSZSTD")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CURACTION")
                fileSchema.AddField("CURACTLIST")
                fileSchema.AddField("CURGENRES")
                fileSchema.AddField("CUROPER")
                fileSchema.AddField("CURSTATE")
                fileSchema.AddField("CURWORKLIST")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("FWLAVG")
                fileSchema.AddField("FWLCUR")
                fileSchema.AddField("FWLCYCLEAVG")
                fileSchema.AddField("FWLCYCLECUR")
                fileSchema.AddField("FWLCYCLEMAX")
                fileSchema.AddField("FWLCYCLEMIN")
                fileSchema.AddField("FWLCYCLESTD")
                fileSchema.AddField("FWLMAX")
                fileSchema.AddField("FWLPCSAVG")
                fileSchema.AddField("FWLPCSCUR")
                fileSchema.AddField("FWLPCSMAX")
                fileSchema.AddField("FWLPCSSTD")
                fileSchema.AddField("FWLSTD")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                ' STNFAM and STNGRP are plain fields here beside the STN key. STN_STATICREP_FILES
                ' ends with the same three names.
                fileSchema.AddField("STN")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STNGRP")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            ' FAMREP_FILES is keyed by PERIOD and STNFAM. Its STNQTY* columns appear only in this
            ' report, just as GENRESQTY* appear only in GENRESFAMREP_FILES and OPERQTY* only in
            ' OPERCLASSREP_FILES.
            Case "FAMREP_FILES"
                ' A call with "FAMREP_FILES" yields keys PERIOD then STNFAM, STNFAM as the
                ' normalisation key, and 113 fields. It keeps the FWL... statistics and
                ' TURNLOTS/TURNPCS, but has no CURWORKLIST and no CUR... columns at all.
                fileSchema = New APFileSchema("FAMREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("STNFAM", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STNFAM"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BATCHSZAVG")
                fileSchema.AddField("BATCHSZCUR")
                fileSchema.AddField("BATCHSZMAX")
                fileSchema.AddField("BATCHSZMIN")
                fileSchema.AddField("BATCHSZPCSAVG")
                fileSchema.AddField("BATCHSZPCSCUR")
                fileSchema.AddField("BATCHSZPCSMAX")
                fileSchema.AddField("BATCHSZPCSMIN")
                fileSchema.AddField("BATCHSZPCSSTD")
                fileSchema.AddField("BATCHSZSTD")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("FWLAVG")
                fileSchema.AddField("FWLCUR")
                fileSchema.AddField("FWLCYCLEAVG")
                fileSchema.AddField("FWLCYCLECUR")
                fileSchema.AddField("FWLCYCLEMAX")
                fileSchema.AddField("FWLCYCLEMIN")
                fileSchema.AddField("FWLCYCLESTD")
                fileSchema.AddField("FWLMAX")
                fileSchema.AddField("FWLPCSAVG")
                fileSchema.AddField("FWLPCSCUR")
                fileSchema.AddField("FWLPCSMAX")
                fileSchema.AddField("FWLPCSSTD")
                fileSchema.AddField("FWLSTD")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STNQTYAVG")
                fileSchema.AddField("STNQTYCUR")
                fileSchema.AddField("STNQTYMAX")
                fileSchema.AddField("STNQTYMIN")
                fileSchema.AddField("STNQTYSTD")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            Case "STNGRPREP_FILES"
                ' A call with "STNGRPREP_FILES" yields keys PERIOD then STNGRP, STNGRP as the
                ' normalisation key, and 94 fields. It keeps CURWORKLIST but has no FWL...
                ' statistics, no TURNLOTS/TURNPCS and no STNQTY... columns.
                fileSchema = New APFileSchema("STNGRPREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("STNGRP", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STNGRP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BATCHSZAVG")
                fileSchema.AddField("BATCHSZCUR")
                fileSchema.AddField("BATCHSZMAX")
                fileSchema.AddField("BATCHSZMIN")
                fileSchema.AddField("BATCHSZPCSAVG")
                fileSchema.AddField("BATCHSZPCSCUR")
                fileSchema.AddField("BATCHSZPCSMAX")
                fileSchema.AddField("BATCHSZPCSMIN")
                fileSchema.AddField("BATCHSZPCSSTD")
                fileSchema.AddField("BATCHSZSTD")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CURWORKLIST")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STNGRP")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            Case "GENRESREP_FILES"
                ' A call with "GENRESREP_FILES" yields keys PERIOD then GENRES, GENRES as the
                ' normalisation key, and 107 fields. It has no STEPCOMPS, while GENRESFAMREP_FILES
                ' does. In the same way, OPERCLASSREP has STEPCOMPS and OPERREP does not.
                fileSchema = New APFileSchema("GENRESREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("GENRES", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "GENRES"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CURACTION")
                fileSchema.AddField("CURACTLIST")
                fileSchema.AddField("CURSTATE")
                fileSchema.AddField("CURSTN")
                fileSchema.AddField("CURWORKLIST")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("FWLAVG")
                fileSchema.AddField("FWLCUR")
                fileSchema.AddField("FWLCYCLEAVG")
                fileSchema.AddField("FWLCYCLECUR")
                fileSchema.AddField("FWLCYCLEMAX")
                fileSchema.AddField("FWLCYCLEMIN")
                fileSchema.AddField("FWLCYCLESTD")
                fileSchema.AddField("FWLMAX")
                fileSchema.AddField("FWLPCSAVG")
                fileSchema.AddField("FWLPCSCUR")
                fileSchema.AddField("FWLPCSMAX")
                fileSchema.AddField("FWLPCSSTD")
                fileSchema.AddField("FWLSTD")
                fileSchema.AddField("GENRES")
                fileSchema.AddField("GENRESFAM")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            Case "GENRESFAMREP_FILES"
                ' A call with "GENRESFAMREP_FILES" yields keys PERIOD then GENRESFAM, GENRESFAM as
                ' the normalisation key, and 108 fields. Compared with GENRESREP, it drops
                ' CURACTION, CURACTLIST, CURSTATE, CURSTN and GENRES, and adds the five
                ' GENRESQTY... columns and STEPCOMPS.
                fileSchema = New APFileSchema("GENRESFAMREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("GENRESFAM", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "GENRESFAM"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CURWORKLIST")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("FWLAVG")
                fileSchema.AddField("FWLCUR")
                fileSchema.AddField("FWLCYCLEAVG")
                fileSchema.AddField("FWLCYCLECUR")
                fileSchema.AddField("FWLCYCLEMAX")
                fileSchema.AddField("FWLCYCLEMIN")
                fileSchema.AddField("FWLCYCLESTD")
                fileSchema.AddField("FWLMAX")
                fileSchema.AddField("FWLPCSAVG")
                fileSchema.AddField("FWLPCSCUR")
                fileSchema.AddField("FWLPCSMAX")
                fileSchema.AddField("FWLPCSSTD")
                fileSchema.AddField("FWLSTD")
                fileSchema.AddField("GENRESFAM")
                fileSchema.AddField("GENRESQTYAVG")
                fileSchema.AddField("GENRESQTYCUR")
                fileSchema.AddField("GENRESQTYMAX")
                fileSchema.AddField("GENRESQTYMIN")
                fileSchema.AddField("GENRESQTYSTD")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("TURNLOTS")
                fileSchema.AddField("TURNPCS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            ' STN is added with False, False and is the only key. The normalisation key is still
            ' STN.
            Case "STN_STATICREP_FILES"
                ' A call with "STN_STATICREP_FILES" yields one key, STN (False, False), STN as the
                ' normalisation key, and 23 fields: 20 Static_... columns, then STN, STNFAM and
                ' STNGRP. No other single-key branch passes False, False.
                fileSchema = New APFileSchema("STN_STATICREP_FILES")

                'this is static file - not a report - so no period key
                fileSchema.AddKey("STN", False, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STN"
                fileSchema.StandardAPFileType = True
                ' These Static_ columns are spelled in mixed case, unlike the upper-case names
                ' elsewhere. Keep the spelling exactly as written. Alphabetical order here ignores
                ' case, which is why STN follows them.
                fileSchema.AddField("Static_AvgAvail%_RBx")
                fileSchema.AddField("Static_CeilingNeededNbStns_RBx")
                fileSchema.AddField("Static_CumExtraNeededNbStns_RBx")
                fileSchema.AddField("Static_CumExtraNeededStnCost_RBx")
                fileSchema.AddField("Static_Down%_RBx")
                fileSchema.AddField("Static_ExtraNeededNbStns_RBx")
                fileSchema.AddField("Static_ExtraNeededStnCost_RBx")
                fileSchema.AddField("Static_Gap%")
                fileSchema.AddField("Static_Idle%_RBx")
                fileSchema.AddField("Static_LotStarts_RBx")
                ' Most Static_... names end in _RBx. Two do not: Static_Gap% has no suffix and
                ' Static_NbSteps_x ends in _x. Copy each name exactly as written, since no suffix
                ' is added by the code.
                fileSchema.AddField("Static_NbSteps_x")
                fileSchema.AddField("Static_NbStns_RBx")
                fileSchema.AddField("Static_NeededNbStns_RBx")
                fileSchema.AddField("Static_PcStarts_RBx")
                fileSchema.AddField("Static_PlannedAndExtraNeededNbStns_RBx")
                fileSchema.AddField("Static_PlannedAndExtraNeededStnCost_RBx")
                fileSchema.AddField("Static_PlannedNbStns_RBx")
                fileSchema.AddField("Static_PM%_RBx")
                fileSchema.AddField("Static_SurplusNbStns_RBx")
                fileSchema.AddField("Static_Util%_RBx")
                fileSchema.AddField("STN")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STNGRP")

            ' STATE_FILES has a single key, which is also its normalisation key. The calendar
            ' types below follow the same shape, each keyed by its ...NAME column.
            Case "STATE_FILES"
                ' A call with "STATE_FILES" yields one key and normalisation key, STATE, and seven
                ' fields. Six of them end in STATE (OVERRIDESTATE, PERCENTSTATE, SASTATE, STATE,
                ' UNAVAILSTATE, UTILSTATE), and the seventh is PRIOR. STATE is also a plain field
                ' of ACTIONLIST_FILES and CALENDAR_FILES.
                fileSchema = New APFileSchema("STATE_FILES")

                fileSchema.AddKey("STATE", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STATE"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("OVERRIDESTATE")
                fileSchema.AddField("PERCENTSTATE")
                fileSchema.AddField("PRIOR")
                fileSchema.AddField("SASTATE")
                fileSchema.AddField("STATE")
                fileSchema.AddField("UNAVAILSTATE")
                fileSchema.AddField("UTILSTATE")


            ' DOWNCAL, EXCEPTCAL, PMCAL, RESERVCAL, SHIFTCAL, OVERTIMECAL and OTCYCLECAL each take
            ' one key named after the calendar. That key doubles as the normalisation key.
            Case "DOWNCAL_FILES"
                ' A call with "DOWNCAL_FILES" yields one key, DOWNCALNAME, the same normalisation
                ' key, and 20 fields: four DOWNCAL-related columns plus eight MTTF... and eight
                ' MTTR... columns.
                fileSchema = New APFileSchema("DOWNCAL_FILES")

                fileSchema.AddKey("DOWNCALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "DOWNCALNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CALBYCUSTOMTYPE")
                fileSchema.AddField("DOWNCAL_ACTLIST")
                fileSchema.AddField("DOWNCALNAME")
                fileSchema.AddField("DOWNCALTYPE")
                ' The MTTF... and MTTR... groups each have eight members: the base name, 2, 3,
                ' DIST, OFFSET, STATE, STREAM and UNITS. PMCAL_FILES repeats the MTTR... group
                ' without MTTRSTATE, so it has seven there.
                fileSchema.AddField("MTTF")
                fileSchema.AddField("MTTF2")
                fileSchema.AddField("MTTF3")
                fileSchema.AddField("MTTFDIST")
                fileSchema.AddField("MTTFOFFSET")
                fileSchema.AddField("MTTFSTATE")
                fileSchema.AddField("MTTFSTREAM")
                fileSchema.AddField("MTTFUNITS")
                fileSchema.AddField("MTTR")
                fileSchema.AddField("MTTR2")
                fileSchema.AddField("MTTR3")
                fileSchema.AddField("MTTRDIST")
                fileSchema.AddField("MTTROFFSET")
                fileSchema.AddField("MTTRSTATE")
                fileSchema.AddField("MTTRSTREAM")
                fileSchema.AddField("MTTRUNITS")

            Case "EXCEPTCAL_FILES"
                ' A call with "EXCEPTCAL_FILES" yields one key, EXCEPTCALNAME, and five fields,
                ' each beginning with EXCEPTCAL: _ACTLIST, END, NAME, START and STATE.
                fileSchema = New APFileSchema("EXCEPTCAL_FILES")

                fileSchema.AddKey("EXCEPTCALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "EXCEPTCALNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("EXCEPTCAL_ACTLIST")
                fileSchema.AddField("EXCEPTCALEND")
                fileSchema.AddField("EXCEPTCALNAME")
                fileSchema.AddField("EXCEPTCALSTART")
                fileSchema.AddField("EXCEPTCALSTATE")

            Case "PMCAL_FILES"
                ' A call with "PMCAL_FILES" yields one key, PMCALNAME, and 27 fields. PM_ACTLIST
                ' and PMCAL_ACTLIST are two separate columns. The first also appears in
                ' PMORDER_FILES and STATION_FILES.
                fileSchema = New APFileSchema("PMCAL_FILES")

                fileSchema.AddKey("PMCALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "PMCALNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CALBYCUSTOMTYPE")
                fileSchema.AddField("DUE")
                fileSchema.AddField("DUEUNITS")
                ' The MTBPM... group has eight members, matching the MTTF... shape in
                ' DOWNCAL_FILES, including MTBPMSTATE. The MTTR... group that follows has no
                ' MTTRSTATE.
                fileSchema.AddField("MTBPM")
                fileSchema.AddField("MTBPM2")
                fileSchema.AddField("MTBPM3")
                fileSchema.AddField("MTBPMDIST")
                fileSchema.AddField("MTBPMOFFSET")
                fileSchema.AddField("MTBPMSTATE")
                fileSchema.AddField("MTBPMSTREAM")
                fileSchema.AddField("MTBPMUNITS")
                fileSchema.AddField("MTTR")
                fileSchema.AddField("MTTR2")
                fileSchema.AddField("MTTR3")
                fileSchema.AddField("MTTRDIST")
                fileSchema.AddField("MTTROFFSET")
                fileSchema.AddField("MTTRSTREAM")
                fileSchema.AddField("MTTRUNITS")
                ' OPERCERT, OPERCLASS and OPERQTY form the same trio found in PMORDER_FILES and
                ' ROUTE_FILES, and OPERATOR_FILES also lists all three. STARTATPMSELECT recurs in
                ' PMORDER_FILES.
                fileSchema.AddField("OPERCERT")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("OPERQTY")
                fileSchema.AddField("PM_ACTLIST")
                fileSchema.AddField("PMCAL_ACTLIST")
                fileSchema.AddField("PMCALNAME")
                fileSchema.AddField("PMCALTYPE")
                fileSchema.AddField("STARTATPMSELECT")
                fileSchema.AddField("TRACE")

            Case "RESERVCAL_FILES"
                ' A call with "RESERVCAL_FILES" yields one key, RESERVCALNAME, and five fields.
                ' RESERVCALENTNAME and RESERVCALENTTYPE appear only here.
                fileSchema = New APFileSchema("RESERVCAL_FILES")

                fileSchema.AddKey("RESERVCALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "RESERVCALNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("RESERVCALEND")
                fileSchema.AddField("RESERVCALENTNAME")
                fileSchema.AddField("RESERVCALENTTYPE")
                fileSchema.AddField("RESERVCALNAME")
                fileSchema.AddField("RESERVCALSTART")

            Case "SHIFTCAL_FILES"
                ' A call with "SHIFTCAL_FILES" yields one key, SHIFTCALNAME, and eight fields. The
                ' OFF/OFFUNITS and ON/ONUNITS pairs parallel the OFFOT/OFFOTUNITS and
                ' ONOT/ONOTUNITS pairs in OTCYCLECAL_FILES.
                fileSchema = New APFileSchema("SHIFTCAL_FILES")

                fileSchema.AddKey("SHIFTCALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SHIFTCALNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("OFF")
                fileSchema.AddField("OFFSTATE")
                fileSchema.AddField("OFFUNITS")
                fileSchema.AddField("ON")
                fileSchema.AddField("ONUNITS")
                fileSchema.AddField("SHIFTCAL_ACTLIST")
                fileSchema.AddField("SHIFTCALNAME")
                fileSchema.AddField("SHIFTCALSTART")

            Case "OVERTIMECAL_FILES"
                ' The key column here is OTCALNAME, not a name taken from the OVERTIMECAL label. A
                ' call with this type yields that one key and four fields. IGNORE is shared only
                ' with OTCYCLECAL_FILES.
                fileSchema = New APFileSchema("OVERTIMECAL_FILES")

                fileSchema.AddKey("OTCALNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "OTCALNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("IGNORE")
                fileSchema.AddField("OTCALEND")
                fileSchema.AddField("OTCALNAME")
                fileSchema.AddField("OTCALSTART")

            Case "OTCYCLECAL_FILES"
                ' The key column is OTCYCLENAME. A call with "OTCYCLECAL_FILES" yields that one
                ' key, the same normalisation key, and seven fields.
                fileSchema = New APFileSchema("OTCYCLECAL_FILES")

                fileSchema.AddKey("OTCYCLENAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "OTCYCLENAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("IGNORE")
                fileSchema.AddField("OFFOT")
                fileSchema.AddField("OFFOTUNITS")
                fileSchema.AddField("ONOT")
                fileSchema.AddField("ONOTUNITS")
                fileSchema.AddField("OTCYCLENAME")
                fileSchema.AddField("OTCYCLESTART")

            ' BINSPEC is the outer key and BINCLASS the inner one, and BINCLASS is the
            ' normalisation key.
            Case "BINSPEC_FILES"
                ' A call with "BINSPEC_FILES" yields keys BINSPEC (True, True) then BINCLASS
                ' (True, False), BINCLASS as the normalisation key, and 12 fields. PERIOD and
                ' LOTID are plain fields here, not keys.
                fileSchema = New APFileSchema("BINSPEC_FILES")

                fileSchema.AddKey("BINSPEC", True, True)
                fileSchema.AddKey("BINCLASS", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "BINCLASS"
                fileSchema.StandardAPFileType = True

                ' BINCLASS is also a plain field of ORDER_FILES, and BINSPEC is a plain field of
                ' ROUTE_FILES. BINDESC, BINPART, BINPROB, BINROUTE, BINSTEP, BINSTREAM, KEEPBIN
                ' and SPLITBIN appear only here.
                fileSchema.AddField("BINCLASS")
                fileSchema.AddField("BINDESC")
                fileSchema.AddField("BINPART")
                fileSchema.AddField("BINPROB")
                fileSchema.AddField("BINROUTE")
                fileSchema.AddField("BINSPEC")
                fileSchema.AddField("BINSTEP")
                fileSchema.AddField("BINSTREAM")
                fileSchema.AddField("KEEPBIN")
                fileSchema.AddField("LOTID")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("SPLITBIN")

            Case "USERREPFIELDDEF_FILES"
                ' A call with "USERREPFIELDDEF_FILES" yields one key, FIELDNAME (True, True), and
                ' five fields. Both this type and USERFIELDDEF_FILES key on FIELDNAME, but they
                ' are built as separate schemas.
                fileSchema = New APFileSchema("USERREPFIELDDEF_FILES")

                fileSchema.AddKey("FIELDNAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "FIELDNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CUSTREPFUNC")
                fileSchema.AddField("DEFAULTFIELD")
                fileSchema.AddField("DESCRIPTION")
                fileSchema.AddField("FIELDNAME")
                fileSchema.AddField("FILETYPE")

            Case "CUSTOM_ENTITY_FILES"
                ' A call with "CUSTOM_ENTITY_FILES" yields one key, NAME, and two fields,
                ' CREATEFUNC and NAME. NAME is upper case here, while the SnapTime-keyed branches
                ' below use the mixed-case Name.
                fileSchema = New APFileSchema("CUSTOM_ENTITY_FILES")

                fileSchema.AddKey("NAME", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "NAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CREATEFUNC")
                fileSchema.AddField("NAME")

            Case "SETUPGROUP_FILES"
                ' A call with "SETUPGROUP_FILES" yields keys SETUPGRP (True, True) then SETUP
                ' (True, False), SETUP as the normalisation key, and 13 fields.
                fileSchema = New APFileSchema("SETUPGROUP_FILES")

                fileSchema.AddKey("SETUPGRP", True, True)
                fileSchema.AddKey("SETUP", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SETUP"
                fileSchema.StandardAPFileType = True

                ' The MAX... and MIN... columns come in four pairs: DELAY, DELAYUNITS, NUMSTN and
                ' QUEUE. MINRUN has no MAX partner. SAST and SASTU also appear in ROUTE_FILES.
                fileSchema.AddField("MAXDELAY")
                fileSchema.AddField("MAXDELAYUNITS")
                fileSchema.AddField("MAXNUMSTN")
                fileSchema.AddField("MAXQUEUE")
                fileSchema.AddField("MINDELAY")
                fileSchema.AddField("MINDELAYUNITS")
                fileSchema.AddField("MINNUMSTN")
                fileSchema.AddField("MINQUEUE")
                fileSchema.AddField("MINRUN")
                fileSchema.AddField("SAST")
                fileSchema.AddField("SASTU")
                fileSchema.AddField("SETUP")
                fileSchema.AddField("SETUPGRP")

            ' SYSTEM is the outer key and STOR the inner one. The storage report below uses a key
            ' named STORAGE, not STOR.
            Case "STORAGE_FILES"
                ' A call with "STORAGE_FILES" yields keys SYSTEM (True, True) then STOR (True,
                ' False), STOR as the normalisation key, and 11 fields. DESTONLY, HIWATERMARK and
                ' STORCAP appear only here.
                fileSchema = New APFileSchema("STORAGE_FILES")

                fileSchema.AddKey("SYSTEM", True, True)
                fileSchema.AddKey("STOR", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STOR"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("DESTONLY")
                fileSchema.AddField("HIWATERMARK")
                fileSchema.AddField("STOR")
                fileSchema.AddField("STORCAP")
                fileSchema.AddField("STORGRP")
                fileSchema.AddField("STORGRPCAP")
                fileSchema.AddField("STORLEVEL")
                fileSchema.AddField("SYSLEVEL")
                fileSchema.AddField("SYSTEM")
                fileSchema.AddField("SYSTRAVELCAP")
                fileSchema.AddField("TRACE")

            Case "STORAGEREP_FILES"
                ' A call with "STORAGEREP_FILES" yields keys PERIOD then STORAGE, STORAGE as the
                ' normalisation key, and 33 fields. There are no state, wait or SNAPSTART/SNAPEND
                ' columns, only CYCLE..., start/completion counts, VAL... and the 18 WIP...
                ' columns, plus CURDESTCOUNT.
                fileSchema = New APFileSchema("STORAGEREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("STORAGE", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STORAGE"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CURDESTCOUNT")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("STORAGE")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")

            Case "STORGRPREP_FILES"
                ' A call with "STORGRPREP_FILES" yields keys PERIOD then STORGRP, STORGRP as the
                ' normalisation key, and 32 fields. These are the STORAGEREP_FILES names with
                ' STORGRP as key column and without CURDESTCOUNT.
                fileSchema = New APFileSchema("STORGRPREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("STORGRP", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STORGRP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("STORGRP")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")

            ' WTSYSCAP* columns appear only in SYSTEMREP_FILES among the report types.
            Case "SYSTEMREP_FILES"
                ' A call with "SYSTEMREP_FILES" yields keys PERIOD then SYSTEM, SYSTEM as the
                ' normalisation key, and 36 fields. That is the 32-field storage-group pattern
                ' with SYSTEM as key column plus the four WTSYSCAP... columns.
                fileSchema = New APFileSchema("SYSTEMREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("SYSTEM", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SYSTEM"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SYSTEM")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTSYSCAPAVG")
                fileSchema.AddField("WTSYSCAPMAX")
                fileSchema.AddField("WTSYSCAPMIN")
                fileSchema.AddField("WTSYSCAPSTD")

            ' CONSUMINGLOT takes True, True and CONSUMEDLOT takes False, True. The first key, not
            ' the second, is the normalisation key.
            Case "SUBCONSREP_FILES"
                ' A call with "SUBCONSREP_FILES" yields keys CONSUMINGLOT then CONSUMEDLOT,
                ' CONSUMINGLOT as the normalisation key, and eight fields. Although the name ends
                ' in REP, it has no PERIOD key.
                fileSchema = New APFileSchema("SUBCONSREP_FILES")

                fileSchema.AddKey("CONSUMINGLOT", True, True)
                fileSchema.AddKey("CONSUMEDLOT", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "CONSUMINGLOT"
                fileSchema.StandardAPFileType = True

                ' The fields group as four CONSUMED... columns (BINCLASS, LOT, PART, PCS), two
                ' CONSUMING... columns and two CONSUMPTION... columns. All eight appear only in
                ' this branch.
                fileSchema.AddField("CONSUMEDBINCLASS")
                fileSchema.AddField("CONSUMEDLOT")
                fileSchema.AddField("CONSUMEDPART")
                fileSchema.AddField("CONSUMEDPCS")
                fileSchema.AddField("CONSUMINGLOT")
                fileSchema.AddField("CONSUMINGPART")
                fileSchema.AddField("CONSUMPTIONSTEP")
                fileSchema.AddField("CONSUMPTIONTIME")

            Case "PROCESS_FILES"
                ' A call with "PROCESS_FILES" yields one key, STEP (True, True), STEP as the
                ' normalisation key, and 20 fields. ROUTE_FILES also keys on STEP but passes
                ' False, False and puts ROUTE before it.
                fileSchema = New APFileSchema("PROCESS_FILES")

                ' A process file only has one key field:  STEP.
                fileSchema.AddKey("STEP", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STEP"
                fileSchema.StandardAPFileType = True

                ' GENRES, OPER and STN are plain fields here beside their family columns
                ' GENRESFAM, OPERCLASS and STNFAM. PTPER and XPIECE match columns in ROUTE_FILES.
                fileSchema.AddField("GENRES")
                fileSchema.AddField("GENRESFAM")
                fileSchema.AddField("OPER")
                fileSchema.AddField("OPERCLASS")
                fileSchema.AddField("PART")
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PARTGRP")
                fileSchema.AddField("PDIST")
                fileSchema.AddField("POFFSET")
                fileSchema.AddField("PSTREAM")
                fileSchema.AddField("PTIME")
                fileSchema.AddField("PTIME2")
                fileSchema.AddField("PTIME3")
                fileSchema.AddField("PTPER")
                fileSchema.AddField("PTUNITS")
                fileSchema.AddField("STEP")
                fileSchema.AddField("STN")
                fileSchema.AddField("STNFAM")
                fileSchema.AddField("STNGRP")
                fileSchema.AddField("XPIECE")

            ' The keys and field list match LOTREP_FILES line for line. An edit to one block is
            ' not carried to the other.
            Case "REMLOTREP_FILES"
                ' A call with "REMLOTREP_FILES" yields keys PERIOD then LOT, LOT as the
                ' normalisation key, and 85 fields, the same count as LOTREP_FILES.
                fileSchema = New APFileSchema("REMLOTREP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("LOT", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "LOT"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BINNEDPCS")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("COMPDATE")
                fileSchema.AddField("COMPLETED")
                fileSchema.AddField("CURACTION")
                fileSchema.AddField("CURACTLIST")
                fileSchema.AddField("CURGENRES")
                fileSchema.AddField("CUROPER")
                fileSchema.AddField("CURROUTE")
                fileSchema.AddField("CURSTATE")
                fileSchema.AddField("CURSTEP")
                fileSchema.AddField("CURSTN")
                fileSchema.AddField("CURSTOR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("DESTSTOR")
                fileSchema.AddField("DUEDATE")
                fileSchema.AddField("LATEMAX")
                fileSchema.AddField("LOT")
                fileSchema.AddField("NETONTIME")
                fileSchema.AddField("NEXTSTOR")
                fileSchema.AddField("PART")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("RETAINEDLOTS")
                fileSchema.AddField("RETAINEDPCS")
                fileSchema.AddField("RWK%PCS")
                fileSchema.AddField("RWKPCS")
                fileSchema.AddField("SCRAPPCS")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STARTDATE")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")
                fileSchema.AddField("XTHEORMAX")
                fileSchema.AddField("YIELD%PCS")

            ' The five TIME_PHASED types share keys ENTITY then FIELD and normalise on ENTITY.
            ' They differ in two ways: STEP passes False as the first flag on ENTITY, and STEP and
            ' BIN add a FAM column.
            Case "TIME_PHASED_STN_PARAMETER_FILES"
                ' A call with "TIME_PHASED_STN_PARAMETER_FILES" yields keys ENTITY (True, True)
                ' then FIELD (False, True), ENTITY as the normalisation key, and seven fields:
                ' ACTION, CHANGEACTION, ENTITY, ENTTYPE, FIELD, TIME and VALUE.
                fileSchema = New APFileSchema("TIME_PHASED_STN_PARAMETER_FILES")

                fileSchema.AddKey("ENTITY", True, True)
                fileSchema.AddKey("FIELD", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ENTITY"
                fileSchema.StandardAPFileType = True

                ' ACTION is a plain field here. CHANGEACTION and VALUE appear only in the
                ' TIME_PHASED types. TIME also appears in STNTYPE_ROUTE_FILES.
                fileSchema.AddField("ACTION")
                fileSchema.AddField("CHANGEACTION")
                fileSchema.AddField("ENTITY")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("FIELD")
                fileSchema.AddField("TIME")
                fileSchema.AddField("VALUE")

            Case "TIME_PHASED_OPER_PARAMETER_FILES"
                ' A call with "TIME_PHASED_OPER_PARAMETER_FILES" yields the same keys,
                ' normalisation key and seven fields as the STN variant. Only the schema name
                ' differs.
                fileSchema = New APFileSchema("TIME_PHASED_OPER_PARAMETER_FILES")

                fileSchema.AddKey("ENTITY", True, True)
                fileSchema.AddKey("FIELD", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ENTITY"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ACTION")
                fileSchema.AddField("CHANGEACTION")
                fileSchema.AddField("ENTITY")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("FIELD")
                fileSchema.AddField("TIME")
                fileSchema.AddField("VALUE")

            Case "TIME_PHASED_GENRES_PARAMETER_FILES"
                ' A call with "TIME_PHASED_GENRES_PARAMETER_FILES" yields the same result as the
                ' STN and OPER variants apart from the schema name.
                fileSchema = New APFileSchema("TIME_PHASED_GENRES_PARAMETER_FILES")

                fileSchema.AddKey("ENTITY", True, True)
                fileSchema.AddKey("FIELD", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ENTITY"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ACTION")
                fileSchema.AddField("CHANGEACTION")
                fileSchema.AddField("ENTITY")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("FIELD")
                fileSchema.AddField("TIME")
                fileSchema.AddField("VALUE")

            Case "TIME_PHASED_STEP_PARAMETER_FILES"
                ' Both keys of the STEP variant take False, True. CONTREP_FILES is the only other
                ' branch whose two keys both take that pair. A call with this type yields eight
                ' fields, FAM included.
                fileSchema = New APFileSchema("TIME_PHASED_STEP_PARAMETER_FILES")

                fileSchema.AddKey("ENTITY", False, True)
                fileSchema.AddKey("FIELD", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ENTITY"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ACTION")
                fileSchema.AddField("CHANGEACTION")
                fileSchema.AddField("ENTITY")
                fileSchema.AddField("ENTTYPE")
                ' FAM appears only in the STEP and BIN time-phased types.
                fileSchema.AddField("FAM")
                fileSchema.AddField("FIELD")
                fileSchema.AddField("TIME")
                fileSchema.AddField("VALUE")

            Case "TIME_PHASED_BIN_PARAMETER_FILES"
                ' A call with "TIME_PHASED_BIN_PARAMETER_FILES" yields ENTITY (True, True) and
                ' FIELD (False, True) as keys and eight fields. It matches the STEP variant except
                ' for ENTITY's first flag.
                fileSchema = New APFileSchema("TIME_PHASED_BIN_PARAMETER_FILES")

                fileSchema.AddKey("ENTITY", True, True)
                fileSchema.AddKey("FIELD", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ENTITY"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ACTION")
                fileSchema.AddField("CHANGEACTION")
                fileSchema.AddField("ENTITY")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("FAM")
                fileSchema.AddField("FIELD")
                fileSchema.AddField("TIME")
                fileSchema.AddField("VALUE")

                'Need this to compare STN.End - No file type
            Case "STNTYPE_FILES"
                ' STNTYPE_FILES has the single key STNTYPE, which is also the normalisation key.
                fileSchema = New APFileSchema("STNTYPE_FILES")

                ' A call with "STNTYPE_FILES" yields one key, STNTYPE, and five fields.
                ' MULTICAPSHARE, SUBRESCAP and SUBRESCAPTYPE appear only here. SUBRESMODE also
                ' appears in STATION_FILES.
                fileSchema.AddKey("STNTYPE", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STNTYPE"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("MULTICAPSHARE")
                fileSchema.AddField("STNTYPE")
                fileSchema.AddField("SUBRESCAP")
                fileSchema.AddField("SUBRESCAPTYPE")
                fileSchema.AddField("SUBRESMODE")

            Case "STNTYPE_SUBRES_FILES"
                ' A call with "STNTYPE_SUBRES_FILES" yields keys STNTYPE, SUBRES and SUBRESFAM,
                ' SUBRESFAM as the normalisation key, and six fields. SHARE appears only here, and
                ' ALL is shared only with STNTYPE_ROUTE_FILES.
                fileSchema = New APFileSchema("STNTYPE_SUBRES_FILES")

                ' This is one of two types with three keys. The normalisation key is the last key,
                ' SUBRESFAM, which is also the only key with a False second flag.
                fileSchema.AddKey("STNTYPE", True, True)
                fileSchema.AddKey("SUBRES", True, True)
                fileSchema.AddKey("SUBRESFAM", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SUBRESFAM"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ALL")
                fileSchema.AddField("SHARE")
                fileSchema.AddField("STNTYPE")
                fileSchema.AddField("SUBRES")
                fileSchema.AddField("SUBRESCONFIG")
                fileSchema.AddField("SUBRESFAM")

            ' SUBRESROUTE is the outer key and STEP the inner one, with False, False. This mirrors
            ' ROUTE_FILES.
            Case "STNTYPE_ROUTE_FILES"
                ' A call with "STNTYPE_ROUTE_FILES" yields keys SUBRESROUTE (True, True) then STEP
                ' (False, False), STEP as the normalisation key, and 13 fields. TUNITS appears in
                ' no other branch.
                fileSchema = New APFileSchema("STNTYPE_ROUTE_FILES")

                fileSchema.AddKey("SUBRESROUTE", True, True)
                fileSchema.AddKey("STEP", False, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STEP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ALL")
                'We don;t do ROUTE\STEP because it is covered under \ALL
                fileSchema.AddField("ALT")
                fileSchema.AddField("PART")
                fileSchema.AddField("PARTFAM")
                fileSchema.AddField("PARTGRP")
                ' SETUP and STNTYPE are plain fields here. SUBRESCERT also appears in
                ' STNTYPE_WIP_FILES, and SUBRESFAM is the last key of STNTYPE_SUBRES_FILES.
                fileSchema.AddField("SETUP")
                fileSchema.AddField("STEP")
                fileSchema.AddField("STNTYPE")
                fileSchema.AddField("SUBRESCERT")
                fileSchema.AddField("SUBRESFAM")
                fileSchema.AddField("SUBRESROUTE")
                fileSchema.AddField("TIME")
                fileSchema.AddField("TUNITS")


            ' This is the other three-key type, and all three keys take True, True. NEWSETUP, the
            ' last key, is the normalisation key.
            Case "STNTYPE_SETUP_FILES"
                ' A call with "STNTYPE_SETUP_FILES" yields keys STNTYPE, CURSETUP and NEWSETUP,
                ' NEWSETUP as the normalisation key, and five fields. It lists STIME and STUNITS
                ' but not STIME2 or STIME3, which SETUP_FILES does list.
                fileSchema = New APFileSchema("STNTYPE_SETUP_FILES")

                fileSchema.AddKey("STNTYPE", True, True)
                fileSchema.AddKey("CURSETUP", True, True)
                fileSchema.AddKey("NEWSETUP", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "NEWSETUP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CURSETUP")
                fileSchema.AddField("NEWSETUP")
                fileSchema.AddField("STIME")
                fileSchema.AddField("STNTYPE")
                fileSchema.AddField("STUNITS")

                'Need this to compare STN.End - No file type
            Case "STNTYPE_WIP_FILES"
                ' STN is both the first key and the normalisation key, and SUBRES is inner with a
                ' False second flag.
                fileSchema = New APFileSchema("STNTYPE_WIP_FILES")

                ' A call with "STNTYPE_WIP_FILES" yields keys STN (True, True) then SUBRES (True,
                ' False), STN as the normalisation key, and four fields: CURSETUP, STN, SUBRES and
                ' SUBRESCERT.
                fileSchema.AddKey("STN", True, True)
                fileSchema.AddKey("SUBRES", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STN"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CURSETUP")
                fileSchema.AddField("STN")
                fileSchema.AddField("SUBRES")
                fileSchema.AddField("SUBRESCERT")
                'STNSUBRESQTY is an output but I'm not sure how this is compared

            Case "STNTYPE_SUBRESREP_FILES"
                ' STNTYPE_SUBRESREP_FILES is keyed by PERIOD then SUBRES. AVGUNITTIME and
                ' UNITCOMPS appear in no other report list.
                fileSchema = New APFileSchema("STNTYPE_SUBRESREP_FILES")

                ' A call with "STNTYPE_SUBRESREP_FILES" yields keys PERIOD then SUBRES, SUBRES as
                ' the normalisation key, and 54 fields.
                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("SUBRES", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "SUBRES"
                fileSchema.StandardAPFileType = True

                ' There are 16 AVG... columns. AVGUNITTIME is present, while AVGPM and AVGTRAN are
                ' absent, and so are the PM and TRAN #/% pairs. The list also has no CYCLE...,
                ' WIP..., VAL..., TURN... or UTIL% column.
                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGUNITTIME")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                ' LOTCOMPS and PCCOMPS appear here without LOTSTARTS or PCSTARTS. UNITCOMPS, later
                ' in the list, is the third completion count.
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("SUBRES")
                fileSchema.AddField("UNITCOMPS")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            Case "RANKDEF_FILES"
                ' A call with "RANKDEF_FILES" yields one key, RANK, and six fields. GLOBALRANK and
                ' RANKTOL appear only here. RERANK, RERANKTIME and RERANKTUNITS also appear in
                ' WORKLISTDEF_FILES.
                fileSchema = New APFileSchema("RANKDEF_FILES")

                fileSchema.AddKey("RANK", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "RANK"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("GLOBALRANK")
                fileSchema.AddField("RANK")
                fileSchema.AddField("RANKTOL")
                fileSchema.AddField("RERANK")
                fileSchema.AddField("RERANKTIME")
                fileSchema.AddField("RERANKTUNITS")

            ' WORKLISTDEF is both the outer key and the normalisation key. RANK is inner with
            ' False, False.
            Case "WORKLISTDEF_FILES"
                ' A call with "WORKLISTDEF_FILES" yields keys WORKLISTDEF (True, True) then RANK
                ' (False, False), WORKLISTDEF as the normalisation key, and seven fields. RANK is
                ' the sole key of RANKDEF_FILES but the inner key here.
                fileSchema = New APFileSchema("WORKLISTDEF_FILES")

                fileSchema.AddKey("WORKLISTDEF", True, True)
                fileSchema.AddKey("RANK", False, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "WORKLISTDEF"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("PRECOND")
                fileSchema.AddField("PRECONDOFF")
                fileSchema.AddField("RANK")
                fileSchema.AddField("RERANK")
                fileSchema.AddField("RERANKTIME")
                fileSchema.AddField("RERANKTUNITS")
                fileSchema.AddField("WORKLISTDEF")

            Case "YIELDSPEC_FILES"
                ' A call with "YIELDSPEC_FILES" yields one key, YIELDSPEC, and six fields. They
                ' pair one for one with REWORKSPEC_FILES: YIELD/REWORK, YIELDRATIO/RWKRATIO,
                ' YRATIOSTREAM/RWKRATIOSTREAM, YSTREAM/RWKSTREAM and YIELDTYPE/RWKTYPE.
                fileSchema = New APFileSchema("YIELDSPEC_FILES")

                fileSchema.AddKey("YIELDSPEC", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "YIELDSPEC"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("YIELD")
                fileSchema.AddField("YIELDRATIO")
                fileSchema.AddField("YIELDSPEC")
                fileSchema.AddField("YIELDTYPE")
                fileSchema.AddField("YRATIOSTREAM")
                fileSchema.AddField("YSTREAM")

            Case "REWORKSPEC_FILES"
                ' A call with "REWORKSPEC_FILES" yields one key, REWORKSPEC, and six fields,
                ' matching the yield schema column for column under the RWK... names.
                fileSchema = New APFileSchema("REWORKSPEC_FILES")

                fileSchema.AddKey("REWORKSPEC", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "REWORKSPEC"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("REWORK")
                fileSchema.AddField("REWORKSPEC")
                fileSchema.AddField("RWKRATIO")
                fileSchema.AddField("RWKRATIOSTREAM")
                fileSchema.AddField("RWKSTREAM")
                fileSchema.AddField("RWKTYPE")

            ' FILETYPE is the outer key and APFIELD the inner one, and APFIELD is the
            ' normalisation key.
            Case "FIELD_TRANSLATION_FILES"
                ' A call with "FIELD_TRANSLATION_FILES" yields keys FILETYPE (True, True) then
                ' APFIELD (True, False), APFIELD as the normalisation key, and five fields.
                ' FILETYPE is a plain field in the two user field-definition types.
                fileSchema = New APFileSchema("FIELD_TRANSLATION_FILES")

                fileSchema.AddKey("FILETYPE", True, True)
                fileSchema.AddKey("APFIELD", True, False)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "APFIELD"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("APFIELD")
                fileSchema.AddField("DESCRIPTION")
                fileSchema.AddField("FILETYPE")
                fileSchema.AddField("TRANSLATION")
                fileSchema.AddField("VALIDATION_ERRORS")

            Case "CONSUMABLES_FILES"
                ' A call with "CONSUMABLES_FILES" yields one key, CONSUMPTIONSCHEDULE, and eight
                ' fields. CONSMULT, CONSRATE, CONSUMPTIONSCHEDULE and CONSUNITS recur in
                ' CONSUMABLE_ATTACHMENT_FILES, where CONSUMPTIONSCHEDULE is not a key.
                fileSchema = New APFileSchema("CONSUMABLES_FILES")

                fileSchema.AddKey("CONSUMPTIONSCHEDULE", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "CONSUMPTIONSCHEDULE"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CALBYCUSTOMTYPE")
                fileSchema.AddField("CONSMULT")
                fileSchema.AddField("CONSRATE")
                fileSchema.AddField("CONSSTATE")
                fileSchema.AddField("CONSTYPE")
                fileSchema.AddField("CONSUMABLE")
                fileSchema.AddField("CONSUMPTIONSCHEDULE")
                fileSchema.AddField("CONSUNITS")

            Case "CONSUMABLE_ATTACHMENT_FILES"
                ' A call with "CONSUMABLE_ATTACHMENT_FILES" yields one key, RESNAME (False, True),
                ' and eight fields. SCHEDEND and SCHEDSTART appear only here.
                fileSchema = New APFileSchema("CONSUMABLE_ATTACHMENT_FILES")

                fileSchema.AddKey("RESNAME", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "RESNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CONSMULT")
                fileSchema.AddField("CONSRATE")
                fileSchema.AddField("CONSUMPTIONSCHEDULE")
                fileSchema.AddField("CONSUNITS")
                fileSchema.AddField("RESNAME")
                fileSchema.AddField("RESTYPE")
                fileSchema.AddField("SCHEDEND")
                fileSchema.AddField("SCHEDSTART")

            ' The label is singular "DST_FILE". It has a single key, DST_START, with False, True.
            Case "DST_FILE"
                ' A call with "DST_FILE" yields one key, DST_START (False, True), DST_START as the
                ' normalisation key, and two fields, DST_END and DST_START.
                fileSchema = New APFileSchema("DST_FILE")

                fileSchema.AddKey("DST_START", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "DST_START"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("DST_END")
                fileSchema.AddField("DST_START")

            Case "CALBYCUSTOMDEF_FILES"
                ' A call with "CALBYCUSTOMDEF_FILES" yields one key, CALBYCUSTOMDEF, and three
                ' fields. CALBYCUSTOMDEF is a plain field in ROUTE_FILES and STATION_FILES.
                ' CALBYCUSTOM and CALBYCUSTOMTYPE recur in ACTIONLIST_FILES.
                fileSchema = New APFileSchema("CALBYCUSTOMDEF_FILES")

                fileSchema.AddKey("CALBYCUSTOMDEF", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "CALBYCUSTOMDEF"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("CALBYCUSTOM")
                fileSchema.AddField("CALBYCUSTOMDEF")
                fileSchema.AddField("CALBYCUSTOMTYPE")

            ' REPGRP is the only key here, with False, True. The matching report type below keys
            ' it with True, True after PERIOD.
            Case "REPORTGROUP_FILES"
                ' A call with "REPORTGROUP_FILES" yields one key, REPGRP, and three fields:
                ' ENTITIES, ENTTYPE and REPGRP. The first two recur as fields of
                ' REPORTGROUP_REP_FILES.
                fileSchema = New APFileSchema("REPORTGROUP_FILES")

                fileSchema.AddKey("REPGRP", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "REPGRP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("ENTITIES")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("REPGRP")


            Case "REPORTGROUP_REP_FILES"
                ' A call with "REPORTGROUP_REP_FILES" yields keys PERIOD then REPGRP, REPGRP as
                ' the normalisation key, and 89 fields. It keeps STEPCOMPS and UTIL%, and has no
                ' FWL..., CUR..., TURN..., LATE... or XTHEOR... columns.
                fileSchema = New APFileSchema("REPORTGROUP_REP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("REPGRP", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "REPGRP"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("AVGBLOCKED")
                fileSchema.AddField("AVGDOWN")
                fileSchema.AddField("AVGEXCEPT")
                fileSchema.AddField("AVGIDLE")
                fileSchema.AddField("AVGOFF")
                fileSchema.AddField("AVGPM")
                fileSchema.AddField("AVGPROC")
                fileSchema.AddField("AVGSETUP")
                fileSchema.AddField("AVGTRAN")
                fileSchema.AddField("AVGUNSETUP")
                fileSchema.AddField("AVGWTCOMP")
                fileSchema.AddField("AVGWTGENRES")
                fileSchema.AddField("AVGWTOPER")
                fileSchema.AddField("AVGWTOTHER")
                fileSchema.AddField("AVGWTPROC")
                fileSchema.AddField("AVGWTSTN")
                fileSchema.AddField("AVGWTTRAN")
                fileSchema.AddField("BLOCKED#")
                fileSchema.AddField("BLOCKED%")
                fileSchema.AddField("CYCLEAVG")
                fileSchema.AddField("CYCLECUR")
                fileSchema.AddField("CYCLEMAX")
                fileSchema.AddField("CYCLEMIN")
                fileSchema.AddField("CYCLESTD")
                fileSchema.AddField("DOWN#")
                fileSchema.AddField("DOWN%")
                ' Unlike the other report types, this one also compares the group's ENTITIES and
                ' ENTTYPE columns.
                fileSchema.AddField("ENTITIES")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("EXCEPT#")
                fileSchema.AddField("EXCEPT%")
                fileSchema.AddField("IDLE#")
                fileSchema.AddField("IDLE%")
                fileSchema.AddField("LOTCOMPS")
                fileSchema.AddField("LOTSTARTS")
                fileSchema.AddField("OFF#")
                fileSchema.AddField("OFF%")
                fileSchema.AddField("PCCOMPS")
                fileSchema.AddField("PCSTARTS")
                fileSchema.AddField("PERIOD")
                fileSchema.AddField("PM#")
                fileSchema.AddField("PM%")
                fileSchema.AddField("PROC#")
                fileSchema.AddField("PROC%")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("REPGRP")
                fileSchema.AddField("SETUP#")
                fileSchema.AddField("SETUP%")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STEPCOMPS")
                fileSchema.AddField("TRAN#")
                fileSchema.AddField("TRAN%")
                fileSchema.AddField("UNSETUP#")
                fileSchema.AddField("UNSETUP%")
                fileSchema.AddField("UTIL%")
                fileSchema.AddField("VALCOMP")
                fileSchema.AddField("VALSTART")
                fileSchema.AddField("WIPLOTAVG")
                fileSchema.AddField("WIPLOTBEGIN")
                fileSchema.AddField("WIPLOTCUR")
                fileSchema.AddField("WIPLOTMAX")
                fileSchema.AddField("WIPLOTMIN")
                fileSchema.AddField("WIPLOTSTD")
                fileSchema.AddField("WIPLOTTIMEAVG")
                fileSchema.AddField("WIPPCSAVG")
                fileSchema.AddField("WIPPCSBEGIN")
                fileSchema.AddField("WIPPCSCUR")
                fileSchema.AddField("WIPPCSMAX")
                fileSchema.AddField("WIPPCSMIN")
                fileSchema.AddField("WIPPCSSTD")
                fileSchema.AddField("WIPVALAVG")
                fileSchema.AddField("WIPVALCUR")
                fileSchema.AddField("WIPVALMAX")
                fileSchema.AddField("WIPVALMIN")
                fileSchema.AddField("WIPVALSTD")
                fileSchema.AddField("WTCOMP#")
                fileSchema.AddField("WTCOMP%")
                fileSchema.AddField("WTGENRES#")
                fileSchema.AddField("WTGENRES%")
                fileSchema.AddField("WTOPER#")
                fileSchema.AddField("WTOPER%")
                fileSchema.AddField("WTOTHER#")
                fileSchema.AddField("WTOTHER%")
                fileSchema.AddField("WTPROC#")
                fileSchema.AddField("WTPROC%")
                fileSchema.AddField("WTSTN#")
                fileSchema.AddField("WTSTN%")
                fileSchema.AddField("WTTRAN#")
                fileSchema.AddField("WTTRAN%")

            ' TRAINSTAT_REP_FILES is keyed by PERIOD then STN, the same keys as STNREP_FILES but
            ' with the T* train columns.
            Case "TRAINSTAT_REP_FILES"
                ' A call with "TRAINSTAT_REP_FILES" yields keys PERIOD then STN and 21 fields. The
                ' 15 T... columns form three groups (TBATCHES, TLOTS and TPCS), each with AVG,
                ' CUR, MAX, MIN and STDDEV.
                fileSchema = New APFileSchema("TRAINSTAT_REP_FILES")

                fileSchema.AddKey("PERIOD", True, True)
                fileSchema.AddKey("STN", True, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "STN"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("PERIOD")
                fileSchema.AddField("RELATIVE")
                fileSchema.AddField("SETUP")
                fileSchema.AddField("SNAPEND")
                fileSchema.AddField("SNAPSTART")
                fileSchema.AddField("STN")
                ' These columns end in STDDEV, while every other statistic family in this method
                ' ends in STD. Keep the STDDEV spelling, because no branch maps one suffix to the
                ' other.
                fileSchema.AddField("TBATCHESAVG")
                fileSchema.AddField("TBATCHESCUR")
                fileSchema.AddField("TBATCHESMAX")
                fileSchema.AddField("TBATCHESMIN")
                fileSchema.AddField("TBATCHESSTDDEV")
                fileSchema.AddField("TLOTSAVG")
                fileSchema.AddField("TLOTSCUR")
                fileSchema.AddField("TLOTSMAX")
                fileSchema.AddField("TLOTSMIN")
                fileSchema.AddField("TLOTSSTDDEV")
                fileSchema.AddField("TPCSAVG")
                fileSchema.AddField("TPCSCUR")
                fileSchema.AddField("TPCSMAX")
                fileSchema.AddField("TPCSMIN")
                fileSchema.AddField("TPCSSTDDEV")


            ' ENTNAME is the only key, with False, True.
            Case "RANKMODIFIER_FILES"
                ' A call with "RANKMODIFIER_FILES" yields one key, ENTNAME (False, True), and five
                ' fields. START and END bound each row, and RANKMODIFIER names a column that
                ' matches no branch label.
                fileSchema = New APFileSchema("RANKMODIFIER_FILES")

                fileSchema.AddKey("ENTNAME", False, True)

                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "ENTNAME"
                fileSchema.StandardAPFileType = True

                fileSchema.AddField("END")
                fileSchema.AddField("ENTNAME")
                fileSchema.AddField("ENTTYPE")
                fileSchema.AddField("RANKMODIFIER")
                fileSchema.AddField("START")
                'no field list for these they are dyanmic

                'ONLY create empty field schema for this (use the entity schema which has the field info)
            Case "OPTIONSDEF_FILETYPE"
                ' This branch returns a schema with no keys and no fields, and with
                ' FinalAutoAlign, NonNormalizedKeyField and StandardAPFileType left at the
                ' constructor's values. Callers get a non-Nothing result that compares nothing by
                ' itself.
                fileSchema = New APFileSchema("OPTIONSDEF_FILETYPE")

            ' A call with "MODEL_PROCESS_REP" yields keys SnapTime then Name, Name as the
            ' normalisation key, and exactly two fields, SnapTime and Name. Thirty-six branches
            ' from here to the end build this same shape and differ only in the label and the
            ' schema name.
            Case "MODEL_PROCESS_REP"
                ' This branch and all those below it are the only ones using the two-argument
                ' constructor with True. Each keys on SnapTime then Name, both True, True, and
                ' lists just those two columns. The names are in mixed case and must be kept
                ' verbatim.
                fileSchema = New APFileSchema("MODEL_PROCESS_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' From here through MODEL_STATES_REP, fourteen MODEL_... branches repeat the
            ' MODEL_PROCESS_REP body. A change to their keys or fields must be made in each one
            ' separately.
            Case "MODEL_RESOURCE_REP"
                fileSchema = New APFileSchema("MODEL_RESOURCE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_QUEUE_REP"
                fileSchema = New APFileSchema("MODEL_QUEUE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_COUNTER_REP"
                fileSchema = New APFileSchema("MODEL_COUNTER_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_STREAM_REP"
                fileSchema = New APFileSchema("MODEL_STREAM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_BLOCK_REP"
                fileSchema = New APFileSchema("MODEL_BLOCK_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_ORDERLIST_REP"
                fileSchema = New APFileSchema("MODEL_ORDERLIST_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_FUNCTION_REP"
                fileSchema = New APFileSchema("MODEL_FUNCTION_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_SUBROUTINE_REP"
                fileSchema = New APFileSchema("MODEL_SUBROUTINE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_TABLE_REP"
                fileSchema = New APFileSchema("MODEL_TABLE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_SYSTEM_REP"
                fileSchema = New APFileSchema("MODEL_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_PROCTRAFFIC_REP"
                fileSchema = New APFileSchema("MODEL_PROCTRAFFIC_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_RSRCSTATES_REP"
                fileSchema = New APFileSchema("MODEL_RSRCSTATES_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "MODEL_STATES_REP"
                fileSchema = New APFileSchema("MODEL_STATES_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' The four PATHMOVER_... branches (SYSTEM, CP, VEHICLE and PATH) use the same
            ' two-argument constructor, SnapTime and Name keys and two-field list as the MODEL_...
            ' branches.
            Case "PATHMOVER_SYSTEM_REP"
                fileSchema = New APFileSchema("PATHMOVER_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "PATHMOVER_CP_REP"
                fileSchema = New APFileSchema("PATHMOVER_CP_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "PATHMOVER_VEHICLE_REP"
                fileSchema = New APFileSchema("PATHMOVER_VEHICLE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "PATHMOVER_PATH_REP"
                fileSchema = New APFileSchema("PATHMOVER_PATH_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' The five CONVEYOR_... branches (SYSTEM, SECTION, STATION, PHOTOEYE and MOTOR) follow
            ' the SnapTime/Name pattern unchanged.
            Case "CONVEYOR_SYSTEM_REP"
                fileSchema = New APFileSchema("CONVEYOR_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "CONVEYOR_SECTION_REP"
                fileSchema = New APFileSchema("CONVEYOR_SECTION_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "CONVEYOR_STATION_REP"
                fileSchema = New APFileSchema("CONVEYOR_STATION_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "CONVEYOR_PHOTOEYE_REP"
                fileSchema = New APFileSchema("CONVEYOR_PHOTOEYE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "CONVEYOR_MOTOR_REP"
                fileSchema = New APFileSchema("CONVEYOR_MOTOR_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' The six POWER_... branches add CARRIER to the five part names used by the conveyor
            ' branches. Otherwise they are identical to them.
            Case "POWER_SYSTEM_REP"
                fileSchema = New APFileSchema("POWER_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "POWER_SECTION_REP"
                fileSchema = New APFileSchema("POWER_SECTION_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "POWER_STATION_REP"
                fileSchema = New APFileSchema("POWER_STATION_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "POWER_PHOTOEYE_REP"
                fileSchema = New APFileSchema("POWER_PHOTOEYE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "POWER_MOTOR_REP"
                fileSchema = New APFileSchema("POWER_MOTOR_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "POWER_CARRIER_REP"
                fileSchema = New APFileSchema("POWER_CARRIER_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' ASRS_SYSTEM_REP and ASRS_SRM_REP follow the same SnapTime/Name pattern, as do the
            ' two BRIDGE_... branches after them.
            Case "ASRS_SYSTEM_REP"
                fileSchema = New APFileSchema("ASRS_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "ASRS_SRM_REP"
                fileSchema = New APFileSchema("ASRS_SRM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "BRIDGE_CRANE_REP"
                fileSchema = New APFileSchema("BRIDGE_CRANE_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "BRIDGE_SYSTEM_REP"
                fileSchema = New APFileSchema("BRIDGE_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' KINEMATIC_SYSTEM_REP and KINEMATIC_ROBOT_REP also build the SnapTime/Name schema.
            ' STATIC_SYSTEM_REP, the last branch, does too.
            Case "KINEMATIC_SYSTEM_REP"
                fileSchema = New APFileSchema("KINEMATIC_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            Case "KINEMATIC_ROBOT_REP"
                fileSchema = New APFileSchema("KINEMATIC_ROBOT_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")

            ' STATIC_SYSTEM_REP is the final Case. A label matching none of the branches up to
            ' here, including Nothing or an empty string (Visual Basic compares Nothing as an
            ' empty string), reaches End Select with fileSchema still Nothing.
            Case "STATIC_SYSTEM_REP"
                fileSchema = New APFileSchema("STATIC_SYSTEM_REP", True)
                fileSchema.AddKey("SnapTime", True, True)
                fileSchema.AddKey("Name", True, True)
                fileSchema.FinalAutoAlign = False
                fileSchema.NonNormalizedKeyField = "Name"
                fileSchema.StandardAPFileType = True
                fileSchema.AddField("SnapTime")
                fileSchema.AddField("Name")


        End Select

        ' Returns Nothing when no Case matched, and a fully built schema otherwise.
        Return fileSchema
    End Function
#End Region

End Class
End Namespace
