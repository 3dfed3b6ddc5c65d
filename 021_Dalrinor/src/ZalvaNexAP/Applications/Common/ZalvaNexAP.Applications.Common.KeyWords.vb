' Gathers the string and character constants that the applications share. They cover bracketed
' placeholder tokens, entity abbreviations, tilde-prefixed section markers, time unit names, font
' option names and a color delimiter. The nested XML class holds element and attribute names plus
' file title strings for configuration, color scheme, schema and compare settings. Nothing here
' holds state, since every member is a Const or a shared read-only field. Code that writes a
' format and code that reads it stay in step only by referencing the same constant.
Namespace ZalvaNexAP.Applications.Common

''' <summary>
''' Members are reached through the type name, and the empty constructor adds nothing. Const values
''' are copied into calling code at compile time, so changing one requires recompiling every project
''' that uses it.
''' </summary>
Public NotInheritable Class KeyWord

  ''' <summary>
  ''' These values include their angle brackets, so matching text must contain "&lt;" and "&gt;"
  ''' too. KeyWord.MODE is "&lt;MODE&gt;", while XML.MODE is the bare "Mode".
  ''' </summary>
  Public Const MODE As String = "<MODE>"
  Public Const SNAP As String = "<SNAP>"
  Public Const SIMSTART As String = "<SIMSTART>"
  Public Const SIMEND As String = "<SIMEND>"
  Public Const REL As String = "<REL>"
  Public Const USER As String = "<USER>"

  ''' <summary>
  ''' These short tokens are mixed-case, and their exact capitalization is part of each value.
  ''' </summary>
  Public Const STATE As String = "State"
  Public Const STN As String = "Stn"
  Public Const OPER As String = "Oper"
  Public Const LOT As String = "Lot"
  Public Const PM As String = "PM"
  Public Const GENRES As String = "GenRes"
  Public Const STNFAM As String = "StnFam"
  Public Const STNGRP As String = "StnGrp"
  Public Const OPERCLASS As String = "OperClass"
  Public Const GENRESFAM As String = "GenResFam"
  Public Const ORDER As String = "Order"

  ''' <summary>
  ''' Each marker starts with '~', the same character APStorageFile passes as its default
  ''' commentChar.
  ''' </summary>
  Public Const [STATION] As String = "~STATION"
  Public Const [OPERATOR] As String = "~OPER"
  Public Const [GENRESOURCE] As String = "~GENRES"
  Public Const [ENDHEADER] As String = "~END_HEADER"

  ''' <summary>
  ''' These match the long names of DateTimeIncrement SECOND, MINUTE, HOUR and DAY, so FindType
  ''' resolves them with a non-abbreviated NameType. With the abbreviated default only "days"
  ''' resolves, because the other short names are "secs", "mins" and "hrs".
  ''' </summary>
  Public Const [SECONDS] As String = "seconds"
  Public Const [MINUTES] As String = "minutes"
  Public Const [HOURS] As String = "hours"
  Public Const [DAYS] As String = "days"

  Public Const DATAFONT As String = "DataFont"
  Public Const HEADERFONT As String = "HeaderFont"

  ''' <summary>
  ''' The same '|' is offered as a Char and as a one-element array for methods such as String.Split
  ''' that take a Char array. An array cannot be Const, hence Shared ReadOnly. Changing the
  ''' delimiter means editing both.
  ''' </summary>
  Public Const COLOR_DELIM As Char = "|"c
  Public Shared ReadOnly COLOR_DELIMS() As Char = {"|"c}

  Public Sub New()

  End Sub

  ''' <summary>
  ''' This class is reached as KeyWord.XML. Inside it, an unqualified MODE or other shared name
  ''' means the XML member, not the outer one.
  ''' </summary>
  Public NotInheritable Class XML
    Public Sub New()

    End Sub

    ' Element name
    Public Const COLORSCHEME As String = "ColorScheme"
    ''' <summary>
    ''' This value contains a space, which XML names cannot contain. It can therefore appear only as
    ''' text or an attribute value, never as an element or attribute name.
    ''' </summary>
    Public Const APGANTTVIEWER_COLORSCHEME As String = "APGanttViewer ColorScheme"
    ' Attributes
    Public Const MODE As String = "Mode"
    Public Const MODENAME As String = "ModeName"
    ' Elements
    Public Const MINCOLOR As String = "MinColor"
    Public Const LOWCOLOR As String = "LowColor"
    Public Const HIGHCOLOR As String = "HighColor"
    Public Const MAXCOLOR As String = "MaxColor"
    Public Const DISCRETECOLOR As String = "DiscreteColor"
    ' Attributes
    Public Const NAME As String = "Name"
    Public Const COLOR As String = "Color"

    ' Element name
    Public Const GANTTBACK As String = "GanttBack"
    Public Const PANELSBACK As String = "PanelsBack"
    Public Const ENTITYTEXT As String = "EntityText"
    Public Const MINORGRID As String = "MinorGrid"
    Public Const MAJORGRID As String = "MajorGrid"
    Public Const USERGRID As String = "UserGrid"
    Public Const SNAPGRID As String = "SnapGrid"
    Public Const DYNAMICGRID As String = "DynamicGrid"
    Public Const SEPARATORBAR As String = "SeparatorBar"
    Public Const STARTDUEMARKERS As String = "StartDueMarkers"

    ''' <summary>
    ''' These titles also contain spaces, so the same limit applies. Their constant names say
    ''' APGANTTVIEWER while their values read SimGanttViewer.
    ''' </summary>
    Public Const APGANTTVIEWER_CONFIGFILE As String = "SimGanttViewer Configuration File"
    Public Const APGANTTVIEWER_PREVENTFILE As String = "SimGanttViewer Previous Entities File"
    Public Const CONFIGOPTIONS As String = "ConfigurationOptions"
    Public Const ALLPREVENTITY As String = "AllPreviousEntities"
    Public Const PREVENTITY As String = "PreviousEntity"
    Public Const TYPE As String = "Type"
    Public Const SELECTEDCOLORSCHEME As String = "SelectedColorScheme"
    Public Const SELECTEDMODE As String = "SelectedMode"
    Public Const QUICKSELECT As String = "QuickSelect"
    Public Const WINHEIGHT As String = "WinHeight"
    Public Const WINWIDTH As String = "WinWidth"
    Public Const WINMAX As String = "WinMax"
    Public Const GANTTVIEW_WIDTH As String = "GanttViewWidth"
    Public Const GANTTVIEW_HEIGHT As String = "GanttViewHeight"
    Public Const GRIDSTARTDATE As String = "GridStartDate"
    Public Const GRIDUSESIMSTART As String = "GridUseSimStart"
    Public Const GRIDLINECOUNT As String = "GridLineCount"
    Public Const GRIDSPACINGVALUE As String = "GridSpacingValue"
    Public Const GRIDSPACINGUNITS As String = "GridSpacingUnits"
    Public Const USERGRIDLINE As String = "UserGridLine"
    Public Const SHOWDYNAMIC As String = "ShowDynamic"
    Public Const SHOWSTARTDUEMARKERS As String = "ShowStartDueMarkers"
    Public Const SHOWSNAPGRIDLINES As String = "ShowSnapGridLines"
    Public Const RECORDHEIGHT As String = "RecordHeight"
    Public Const RECORDSPACING As String = "RecordSpacing"
    Public Const SHOWSEPARATORBAR As String = "ShowSeparatorBar"
    Public Const MINWIDTHFORBAR As String = "MinWidthForBar"
    ' Elements
    Public Const FILENAME As String = "FileName"
    Public Const DEFAULTMODELDIR As String = "DefaultModelDirectory"
    Public Const DEFAULTCOLORSCHEMEDIR As String = "DefaultColorSchemeDirectory"

    ''' <summary>
    ''' These two titles contain spaces as well, so they too cannot serve as XML names.
    ''' </summary>
    Public Const APCOMPARE_CONFIGFILE As String = "Applied SimCompare Configuration File"
    Public Const APCOMPARE_COLORSCHEMEFILE As String = "Applied SimCompare Color Scheme File"
    Public Const COLOR_SCHEME_OPTIONS As String = "ColorSchemeOptions"
    Public Const HISTORY_ENTRY As String = "HistoryLogEntry"

    ''' <summary>
    ''' These are the names used for schema definitions: file type, key fields, final and full field
    ''' lists, alignment and font options. None of them contains a space.
    ''' </summary>
    Public Const FILESCHEMA As String = "FileSchemaDefinition"
    Public Const FILETYPE As String = "FileType"
    Public Const STANDARD_FILETYPE As String = "StandardFileType"
    Public Const NONNORMALIZED_KEYFIELD As String = "NonNormalizedKeyField"
    Public Const FINAL_AUTOALIGN As String = "FinalAutoAlign"
    Public Const FINAL_FIELDS As String = "FinalFieldEntry"
    Public Const FIELD_NAME As String = "FieldName"
    Public Const ALL_FIELDS As String = "AllFieldsEntry"
    Public Const FILE_KEY As String = "FileKeyEntry"
    Public Const UNIQUE As String = "Unique"
    Public Const AUTOALIGN As String = "AutoAlign"
    Public Const FONTDEFINITION As String = "FontDefinition"
    Public Const FONT_OPTION As String = "FontOption"
    Public Const FONT_FAMILY As String = "FontFamily"
    Public Const FONT_SIZE As String = "FontSize"
    Public Const FONT_STYLE As String = "FontStyle"
    Public Const FONT_UNIT As String = "FontUnit"
    Public Const AUTOMOD_REP_SCHEMA As String = "AMRepSchema"


    ''' <summary>
    ''' Each LEFT/RIGHT pair below gives each side of a comparison its own name. SAME_FORECOLOR and
    ''' SAME_BACKCOLOR have no side.
    ''' </summary>
    Public Const COMPARE_COLORS As String = "CompareColors"
    Public Const NUMERIC_THRESHOLD_DEFINITION As String = "NumericThresholdDefinition"
    Public Const DIRECTORY_COMPARE_OPTIONS As String = "DirectoryCompareOptions"
    Public Const FILE_COMPARE_OPTIONS As String = "FileCompareOptions"

    Public Const CANVAS_BACKCOLOR As String = "CanvasBackColor"

    Public Const DIFF_BACKCOLOR_LEFT As String = "DifferentBackColorLeft"
    Public Const DIFF_BACKCOLOR_RIGHT As String = "DifferentBackColorRight"
    Public Const DIFF_FORECOLOR_LEFT As String = "DifferentForeColorLeft"
    Public Const DIFF_FORECOLOR_RIGHT As String = "DifferentForeColorRight"

    Public Const SAME_BACKCOLOR_LEFT As String = "SameBackColorLeft"
    Public Const SAME_BACKCOLOR_RIGHT As String = "SameBackColorRight"
    Public Const SAME_FORECOLOR_LEFT As String = "SameForeColorLeft"
    Public Const SAME_FORECOLOR_RIGHT As String = "SameForeColorRight"

    Public Const SAME_FORECOLOR As String = "SameForeColor"
    Public Const SAME_BACKCOLOR As String = "SameBackColor"

    Public Const CANT_COMPARE_FORECOLOR As String = "CantCompareForeColor"
    Public Const CANT_COMPARE_BACKCOLOR As String = "CantCompareBackColor"

    Public Const NOTEXIST_FORECOLOR As String = "NotExistsForeColor"
    Public Const NOTEXIST_BACKCOLOR As String = "NotExistsBackColor"

    Public Const READERROR_FORECOLOR As String = "ReadErrorForeColor"
    Public Const READERROR_BACKCOLOR As String = "ReadErrorBackColor"

    Public Const NOTEXIST_BACKCOLOR_LEFT As String = "NotExistsBackColorLeft"
    Public Const NOTEXIST_BACKCOLOR_RIGHT As String = "NotExistsBackColorRight"

    Public Const CELL_GRIDLINE As String = "CellGridLineColor"

    Public Const DIFF_PREVIEW As String = "DifferencePreviewColor"

    ' header colors
    Public Const HEADER_BACKCOLOR_LEFT As String = "HeaderBackColorLeft"
    Public Const HEADER_BACKCOLOR_RIGHT As String = "HeaderBackColorRight"
    Public Const HEADER_FORECOLOR_LEFT As String = "HeaderForeColorLeft"
    Public Const HEADER_FORECOLOR_RIGHT As String = "HeaderForeColorRight"

    ' other header colors
    Public Const HEADER_BACKCOLOR_ONLY_LEFT As String = "HeaderBackColorOnlyLeft"
    Public Const HEADER_BACKCOLOR_ONLY_RIGHT As String = "HeaderBackColorOnlyRight"
    Public Const HEADER_FORECOLOR_ONLY_LEFT As String = "HeaderForeColorOnlyLeft"
    Public Const HEADER_FORECOLOR_ONLY_RIGHT As String = "HeaderForeColorOnlyRight"
    ''' <summary>
    ''' The merged header colors have no side suffix, unlike the pairs above them.
    ''' </summary>
    Public Const HEADER_MERGED_FORECOLOR As String = "HeaderMergedForeColor"
    Public Const HEADER_MERGED_BACKCOLOR As String = "HeaderMergedBackColor"

    ' General Compare preferences
    Public Const COMBINED_FILES As String = "CombinedFiles"
    Public Const SINGLE_HEADER As String = "SingleHeader"
    Public Const LOCKED_KEY As String = "LockedKeyColumns"
    Public Const NUMERIC_THRESHOLDS As String = "NumericThresholds"
    Public Const AMPLIFIED_DIFFERENCES As String = "AmplifiedDifferences"
    Public Const VIEW_NORMALIZED As String = "ViewNormalized"

    ''' <summary>
    ''' The value "NumericToleranceThreshold" differs from NUMERIC_THRESHOLDS ("NumericThresholds")
    ''' and from NUMERIC_THRESHOLD_DEFINITION. These are three distinct names that must not be
    ''' swapped.
    ''' </summary>
    Public Const NUMERIC_THRESHOLD As String = "NumericToleranceThreshold"
    Public Const NT_PERCENT As String = "NTPercent"
    Public Const NT_LESSTHAN_COLOR As String = "NTLessThanColor"
    Public Const NT_GREATERTHAN_COLOR As String = "NTGreaterThanColor"
    Public Const NT_CONTINUOUS As String = "NTContinuous"

    ''' <summary>
    ''' These two repeat the values of DEFAULTCOLORSCHEMEDIR and SELECTEDCOLORSCHEME above, so
    ''' either spelling names the same element. Editing only one of a pair would split them.
    ''' </summary>
    Public Const DEFAULT_COLORSCHEMEDIR As String = "DefaultColorSchemeDirectory"
    Public Const SELECTED_COLORSCHEME As String = "SelectedColorScheme"


  End Class

End Class

End Namespace
