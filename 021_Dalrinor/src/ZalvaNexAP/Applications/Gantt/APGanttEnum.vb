' Declares the Gantt viewer's colour slots, two separate margin enums with identical members, and
' the record kinds read from input files. In ReadType the first nine members take values 0 to 8.
' Every later name is an alias for one of those values, so a Select Case on an alias matches its
' base member.
Namespace ZalvaNexAP.Applications.Gantt

#Region " Colors "
        Public Enum APGanttColors
            GanttBack
            PanelsBack
            EntityText
            MinorGrid
            MajorGrid
            UserGrid
            SnapGrid
            DynamicGrid
            SeparatorBar
            StartDueMarkers
            Entries
        End Enum
#End Region

#Region " Margins "
    ''' <summary>
    ''' Margins and GVMargins have the same members and values but are distinct types, so moving a
    ''' value between them needs an explicit conversion.
    ''' </summary>
    Public Enum Margins
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum GVMargins
        Top
        Bottom
        Left
        Right
    End Enum

#End Region

#Region " Input File Definitions "
        Public Enum ReadType
            BEGIN
            NOTYPE
            [STATION]
            [OPERATOR]
            GENRES
            MODES
            REL_ENTITIES
            USER_MSG
            ''' <summary>Node records, after the header.</summary>
            NODES
            ' The names the readers use: the .gnt/.sch header sections, the fields of a node record.
            ReadHeader = BEGIN
            ''' <summary>
            ''' Null aliases NOTYPE, which is 1. The zero default of a ReadType is BEGIN, also named
            ''' ReadHeader.
            ''' </summary>
            Null = NOTYPE
            Stns = [STATION]
            ReadStation = [STATION]
            ReadStn = [STATION]
            Opers = [OPERATOR]
            ReadOperation = [OPERATOR]
            ReadOper = [OPERATOR]
            ReadGenericResource = GENRES
            ReadGenRes = GENRES
            ReadMode = MODES
            ReadRel = REL_ENTITIES
            ReadUserMessage = USER_MSG
            ReadGLE = NODES
            ReadNodes = NODES
        End Enum
#End Region


End Namespace
