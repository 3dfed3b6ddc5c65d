' Supplies small data holders and canned sample content for a side-by-side comparison feature.
' NumericThreshold pairs a percent value with two colours and sorts by percent. Its subclass
' NumericThresholdChangeLogEntry snapshots a threshold together with an undo action and the
' percent it had when logged. PreviewData keeps shared, lazily built tables of tab-separated
' station and report rows and directory listings for each Side, and hands them out one at a time
' through per-side cursors that persist between calls. DirectoryPreviewData pairs a left and right
' file name with a comparison outcome, and SequenceEntry links row and column indexes backwards
' into counted chains.
Option Strict On
Imports ZalvaNexAP
Imports ZalvaNexAP.ViewForm
Imports System.Windows.Forms
Imports System.Drawing

Namespace ZalvaNexAP.Applications.Compare
#Region "APHeaderField"
    ''' <summary>
    ''' Holds a header field under two names plus an integer Index, and cannot change after
    ''' construction: the constructor sets all three values and the properties have no setters.
    ''' </summary>
    Public Class APHeaderField
        Private MyStdName As String
        Private MyTransName As String
        Private MyIndex As Integer

        ''' <summary>
        ''' TransName comes first and StdName second, the reverse of the property order below, so
        ''' positional callers must pass them in this order.
        ''' </summary>
        Sub New(ByVal TransName As String, ByVal StdName As String, ByVal Index As Integer)
            MyTransName = TransName
            MyStdName = StdName
            MyIndex = Index
        End Sub

        ReadOnly Property StdName() As String
            Get
                Return MyStdName
            End Get
        End Property

        ReadOnly Property TransName() As String
            Get
                Return MyTransName
            End Get
        End Property

        ReadOnly Property Index() As Integer
            Get
                Return MyIndex
            End Get
        End Property

    End Class
#End Region

#Region "NumericThreshold"
    ''' <summary>
    ''' Holds a percent value with two colours, LTColor and GTColor, plus a continuous flag that
    ''' makes GTColor report the LT colour. Instances order by Percent through IComparable, so an
    ''' ArrayList of them sorts with Sort().
    ''' </summary>
    Public Class NumericThreshold
        Implements IComparable
        Private MyPercent As Integer = 0
        Private MyLTColor As Color = Color.White
        Private MyGTColor As Color = Color.White
        ''' <summary>
        ''' MyGTColor is kept even while the flag is on, so switching Continuous off later exposes
        ''' whatever GT colour was last stored.
        ''' </summary>
        Private MyContinuousFlag As Boolean = True

        ''' <summary>
        ''' Single-colour form: continuous is on and both colours are white, so GTColor reads white
        ''' through LTColor until Continuous is turned off.
        ''' </summary>
        Sub New(ByVal Value As Integer)
            MyContinuousFlag = True
            MyLTColor = Color.White
            MyGTColor = Color.White
            Percent = Value
        End Sub

        ''' <summary>
        ''' ContinuousFlag defaults to False here, unlike the one-argument constructor, so New
        ''' NumericThreshold(40, Color.Red, Color.Green) reports Green from GTColor, while passing
        ''' True as the fourth argument makes it report Red.
        ''' </summary>
        Sub New(ByVal Value As Integer, ByVal LTColor As Color, ByVal GTColor As Color, Optional ByVal ContinuousFlag As Boolean = False)
            MyContinuousFlag = ContinuousFlag
            MyLTColor = LTColor
            MyGTColor = GTColor
            Percent = Value
        End Sub

        ''' <summary>
        ''' Copy constructor: Color and Integer are value types, so each field is copied and later
        ''' edits to either object leave the other untouched.
        ''' </summary>
        Sub New(ByVal theNumericThreshold As NumericThreshold)
            MyContinuousFlag = theNumericThreshold.Continuous
            MyLTColor = theNumericThreshold.LTColor
            ' This reads the field rather than the GTColor property. When the source is
            ' continuous, the copy still keeps the source's stored GT colour. The source's
            ' hidden GT colour is carried over.
            MyGTColor = theNumericThreshold.MyGTColor
            ' Assigned through the Percent property, which stores the value with no range check,
            ' so negative values or values above 100 are kept as given.
            Percent = theNumericThreshold.Percent
        End Sub

        Public Property Percent() As Integer
            Get
                Return MyPercent
            End Get
            Set(ByVal Value As Integer)
                MyPercent = Value
            End Set
        End Property

        Public Property LTColor() As System.Drawing.Color
            Get
                Return MyLTColor
            End Get
            Set(ByVal Value As System.Drawing.Color)
                MyLTColor = Value
            End Set
        End Property

        'The all important continuous data feature
        Public Property GTColor() As System.Drawing.Color
            Get
                ' While continuous, the getter ignores MyGTColor, but the setter still writes it;
                ' with LT Blue, setting GTColor to Red still reads Blue, and setting Continuous to
                ' False then makes it read Red.
                If MyContinuousFlag Then
                    Return MyLTColor
                Else
                    Return MyGTColor
                End If
            End Get
            Set(ByVal Value As System.Drawing.Color)
                MyGTColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Toggling this only changes which field GTColor reads; no colour is copied or cleared.
        ''' </summary>
        Public Property Continuous() As Boolean
            Get
                Return MyContinuousFlag
            End Get
            Set(ByVal Value As Boolean)
                MyContinuousFlag = Value
            End Set
        End Property

        Public Overloads Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Orders by the sign of the percent difference: 30 against 50 gives -20, so 30 sorts
            ' first; equal percents give 0 whatever the colours. DirectCast raises
            ' InvalidCastException for a non-NumericThreshold, and a Nothing argument fails on
            ' .Percent.
            Return Percent - DirectCast(obj, NumericThreshold).Percent
        End Function

        ''' <summary>
        ''' Shows only the percent, e.g. 25 becomes "25", so thresholds with equal percents but
        ''' different colours display identically.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return MyPercent.ToString
        End Function

    End Class
#End Region

#Region "NumericThresholdChangeLogEntry"
    ''' <summary>
    ''' Snapshot for undo: the base copy constructor duplicates the threshold's values, so later
    ''' edits to the source threshold do not alter the logged entry, and Action records what kind of
    ''' edit was logged.
    ''' </summary>
    Public Class NumericThresholdChangeLogEntry
        Inherits NumericThreshold
        ''' <summary>
        ''' Changed, Added, Removed and Restored are aliases with the same values as Change, Add,
        ''' Delete and CancelRestore, so UndoAction.Removed = UndoAction.Delete is True and a Select
        ''' Case on either name matches both; Undefined has no alias.
        ''' </summary>
        Enum UndoAction
            Change
            Add
            Delete
            CancelRestore
            Undefined
            ' The names the colour scheme editor logs under.
            Changed = Change
            Added = Add
            Removed = Delete
            Restored = CancelRestore
        End Enum

        ''' <summary>
        ''' Both constructors assign this, so an entry reports Undefined only when Undefined is
        ''' passed in explicitly.
        ''' </summary>
        Private MyAction As UndoAction = UndoAction.Undefined
        Private MyOrgPercent As Integer = 0

        Sub New(ByVal theNT As NumericThreshold, ByVal theAction As UndoAction)
            MyBase.New(theNT)
            ' Captured separately because the inherited Percent stays writable on the entry;
            ' OrginalPercent keeps the value at logging time unless it is set directly.
            MyOrgPercent = theNT.Percent
            MyAction = theAction
        End Sub

        ''' <summary>
        ''' Builds a CancelRestore marker with percent 0, white colours, continuous on (from the
        ''' one-argument base constructor) and OrginalPercent 0.
        ''' </summary>
        Sub New()
            MyBase.New(0)
            MyAction = UndoAction.CancelRestore
        End Sub

        ReadOnly Property Action() As UndoAction
            Get
                Return MyAction
            End Get
        End Property

        ''' <summary>
        ''' Settable, unlike Action, so the recorded original can be adjusted after the entry is
        ''' created.
        ''' </summary>
        Property OrginalPercent() As Integer
            Get
                Return MyOrgPercent
            End Get
            Set(ByVal value As Integer)
                MyOrgPercent = value
            End Set
        End Property
    End Class
#End Region

#Region "PreviewData"
    'Holds preview data
    Public Class PreviewData
        ''' <summary>
        ''' Each two-element array is indexed by Side, holding the left entry at Side.Left and the
        ''' right entry at Side.Right, so any Side value used as an index must fall within 0 to 1.
        ''' </summary>
        Private Shared StnHeaders(1) As String
        ''' <summary>
        ''' Jagged array: each side points to its own String array of rows, so the left and right
        ''' tables can differ in length (15 and 16 slots).
        ''' </summary>
        Private Shared StnFileData(1)() As String
        ''' <summary>
        ''' Per-side read cursor into StnFileData, advanced by FilePreviewData and kept between
        ''' calls.
        ''' </summary>
        Private Shared StnFileIndex(1) As Integer

        Private Shared RepHeaders(1) As String
        Private Shared RepFileData(1)() As String
        Private Shared RepFileIndex(1) As Integer

        ''' <summary>
        ''' Per-side ArrayList of ACFileInfo objects, read in order by DirectoryPreviewData using
        ''' MyDirIndex.
        ''' </summary>
        Private Shared MyDirData(1) As ArrayList
        Private Shared MyDirIndex(1) As Integer

        ''' <summary>
        ''' Set only at the end of InitPreviewData; each public method checks it first, so the
        ''' tables are built on the first call and then reused.
        ''' </summary>
        Private Shared Initialized As Boolean = False

        ''' <summary>
        ''' Building the tables also sets every cursor to 0, because each Init routine assigns its
        ''' index fields.
        ''' </summary>
        Private Shared Sub InitPreviewData()
            InitStnData()
            InitRepData()
            InitDirData()
            Initialized = True
        End Sub

        Private Shared Sub InitStnData()
            StnFileIndex(Side.Left) = 0
            ' Station rows are tab-separated in this column order; only the first station of each
            ' family carries the family name, and the rows after it start with vbTab, leaving
            ' STNFAM empty.
            StnHeaders(Side.Left) = "STNFAM" & vbTab & "STN" & vbTab & "STNQTY" & vbTab & "RULE"
            ' Dim Array(14) gives 15 slots, 0 to 14, matching the rows filled below; slot 14 holds
            ' String.Empty as the closing row.
            Dim Array(14) As String
            StnFileData(Side.Left) = Array
            ' STNQTY is empty here, so two tabs sit back to back between the station and the rule.
            StnFileData(Side.Left)(0) = "StnFamA" & vbTab & "StnA1" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(1) = vbTab & "StnA2" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(2) = vbTab & "StnA3" & vbTab & vbTab & "rule_FIRST"

            ' StnFamB rows carry a quantity of 2; apart from StnD3, the other left rows leave
            ' STNQTY empty.
            StnFileData(Side.Left)(3) = "StnFamB" & vbTab & "StnB1" & vbTab & "2" & vbTab & "rule_SSU"
            StnFileData(Side.Left)(4) = vbTab & "StnB2" & vbTab & "2" & vbTab & "rule_SSU"

            ' The family is named StnFamCr here, while the right side uses StnFamCx for the same
            ' StnC1 and StnC2 stations.
            StnFileData(Side.Left)(5) = "StnFamCr" & vbTab & "StnC1" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(6) = vbTab & "StnC2" & vbTab & vbTab & "rule_FIRST"

            StnFileData(Side.Left)(7) = "StnFamD" & vbTab & "StnD1" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(8) = vbTab & "StnD2" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(9) = vbTab & "StnD3" & vbTab & "2" & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(10) = vbTab & "StnD4" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(11) = vbTab & "StnD5" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(12) = vbTab & "StnD6" & vbTab & vbTab & "rule_FIRST"
            StnFileData(Side.Left)(13) = vbTab & "StnD7" & vbTab & vbTab & "rule_FIRST"
            ' FilePreviewData hands out this empty row like any other and returns to slot 0 on the
            ' next call.
            StnFileData(Side.Left)(14) = String.Empty

            StnFileIndex(Side.Right) = 0
            ' The right header has no STNQTY and adds TRACE after RULE; the StnFamCx and StnFamD
            ' rows below fill only three fields.
            StnHeaders(Side.Right) = "STNFAM" & vbTab & "STN" & vbTab & "RULE" & vbTab & "TRACE"
            ' Reuses the local variable for a new 16-slot array (0 to 15); the left table keeps
            ' its own array because StnFileData(Side.Left) still references it.
            Array = New String(15) {}
            StnFileData(Side.Right) = Array
            StnFileData(Side.Right)(0) = "StnFamA" & vbTab & "StnA1" & vbTab & "rule_SSU" & vbTab & "gantt"
            StnFileData(Side.Right)(1) = vbTab & "StnA2" & vbTab & "rule_SSU" & vbTab & "gantt"

            ' StnFamB has four stations on the right against two on the left, and its TRACE value
            ' varies from row to row.
            StnFileData(Side.Right)(2) = "StnFamB" & vbTab & "StnB1" & vbTab & "rule_SSU" & vbTab & "event"
            StnFileData(Side.Right)(3) = vbTab & "StnB2" & vbTab & "rule_SSU" & vbTab & "event"
            StnFileData(Side.Right)(4) = vbTab & "StnB3" & vbTab & "rule_SSU" & vbTab & "both"
            StnFileData(Side.Right)(5) = vbTab & "StnB4" & vbTab & "rule_SSU" & vbTab & "none"

            ' No trailing tab, so splitting on vbTab yields no TRACE field for this row or the
            ' rows below it.
            StnFileData(Side.Right)(6) = "StnFamCx" & vbTab & "StnC1" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(7) = vbTab & "StnC2" & vbTab & "rule_FIRST"

            StnFileData(Side.Right)(8) = "StnFamD" & vbTab & "StnD1" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(9) = vbTab & "StnD2" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(10) = vbTab & "StnD3" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(11) = vbTab & "StnD4" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(12) = vbTab & "StnD5" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(13) = vbTab & "StnD6" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(14) = vbTab & "StnD7" & vbTab & "rule_FIRST"
            StnFileData(Side.Right)(15) = String.Empty

        End Sub

        Private Shared Sub InitRepData()
            RepFileIndex(Side.Left) = 0
            ' Both sides use the same twelve report columns; the times are colon-separated text
            ' and the other values are plain decimal text.
            RepHeaders(Side.Left) = "PERIOD" & vbTab & "STN" & vbTab & "CYCLECUR" & vbTab & "CYCLEAVG" & vbTab & _
                              "LOTCOMPS" & vbTab & "SETUP%" & vbTab & "PROC%" & vbTab & "PM%" & vbTab & _
                              "DOWN%" & vbTab & "EXCEPT%" & vbTab & "IDLE%" & vbTab & "WIPLOTAVG"
            ' 17 slots, 0 to 16: four periods of four stations fill 0 to 15, and slot 16 is the
            ' empty closing row.
            Dim Array(16) As String
            RepFileData(Side.Left) = Array
            ' The Week1 rows in slots 0 to 3 are identical on both sides; the sides first differ
            ' at Week2.
            RepFileData(Side.Left)(0) = "Week1" & vbTab & "Stn1" & vbTab & "1:13:00" & vbTab & "1:00:21" & vbTab & _
                               "101" & vbTab & "1.81" & vbTab & "59.14" & vbTab & "9.17" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "29.89" & vbTab & "0.61"
            RepFileData(Side.Left)(1) = "Week1" & vbTab & "Stn2" & vbTab & "1:13:00" & vbTab & "1:01:06" & vbTab & _
                               "103" & vbTab & "1.88" & vbTab & "60.74" & vbTab & "7.8" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "29.59" & vbTab & "0.63"
            RepFileData(Side.Left)(2) = "Week1" & vbTab & "Stn3" & vbTab & "1:04:48" & vbTab & "0:53:45" & vbTab & _
                               "134" & vbTab & "2.99" & vbTab & "68.94" & vbTab & "3.87" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "24.2" & vbTab & "0.72"
            RepFileData(Side.Left)(3) = "Week1" & vbTab & "Stn4" & vbTab & "1:04:48" & vbTab & "0:56:24" & vbTab & _
                               "128" & vbTab & "2.66" & vbTab & "69.13" & vbTab & "0" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "28.21" & vbTab & "0.72"

            RepFileData(Side.Left)(4) = "Week2" & vbTab & "Stn1" & vbTab & "1:04:48" & vbTab & "1:00:54" & vbTab & _
                               "115" & vbTab & "2.28" & vbTab & "65.26" & vbTab & "0" & vbTab & _
                               "1.96" & vbTab & "14.29" & vbTab & "16.21" & vbTab & "0.7"
            RepFileData(Side.Left)(5) = "Week2" & vbTab & "Stn2" & vbTab & "0:35:00" & vbTab & "1:11:02" & vbTab & _
                               "122" & vbTab & "2.37" & vbTab & "66.89" & vbTab & "0" & vbTab & _
                               "2.26" & vbTab & "14.29" & vbTab & "14.19" & vbTab & "0.86"
            RepFileData(Side.Left)(6) = "Week2" & vbTab & "Stn3" & vbTab & "1:04:48" & vbTab & "0:59:48" & vbTab & _
                               "110" & vbTab & "2.09" & vbTab & "60.55" & vbTab & "3.87" & vbTab & _
                               "2.44" & vbTab & "14.29" & vbTab & "16.76" & vbTab & "0.65"
            RepFileData(Side.Left)(7) = "Week2" & vbTab & "Stn4" & vbTab & "1:04:48" & vbTab & "1:09:17" & vbTab & _
                               "122" & vbTab & "2.54" & vbTab & "65.31" & vbTab & "4.49" & vbTab & _
                               "1.55" & vbTab & "14.29" & vbTab & "11.84" & vbTab & "0.84"

            RepFileData(Side.Left)(8) = "Week3" & vbTab & "Stn1" & vbTab & "1:13:00" & vbTab & "1:00:09" & vbTab & _
                               "103" & vbTab & "1.84" & vbTab & "59.13" & vbTab & "9.17" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "29.87" & vbTab & "0.61"
            RepFileData(Side.Left)(9) = "Week3" & vbTab & "Stn2" & vbTab & "1:13:00" & vbTab & "0:58:54" & vbTab & _
                               "123" & vbTab & "2.37" & vbTab & "69.49" & vbTab & "0" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "28.13" & vbTab & "0.72"
            RepFileData(Side.Left)(10) = "Week3" & vbTab & "Stn3" & vbTab & "0:35:00" & vbTab & "1:00:23" & vbTab & _
                               "114" & vbTab & "2.18" & vbTab & "63.55" & vbTab & "3.87" & vbTab & _
                               "2.44" & vbTab & "0" & vbTab & "27.96" & vbTab & "0.68"
            RepFileData(Side.Left)(11) = "Week3" & vbTab & "Stn4" & vbTab & "0:35:00" & vbTab & "0:53:54" & vbTab & _
                               "131" & vbTab & "2.96" & vbTab & "67.27" & vbTab & "7.66" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "22.12" & vbTab & "0.7"

            RepFileData(Side.Left)(12) = "Week4" & vbTab & "Stn1" & vbTab & "1:13:00" & vbTab & "1:01:12" & vbTab & _
                               "111" & vbTab & "2.04" & vbTab & "63.38" & vbTab & "0" & vbTab & _
                               "1.96" & vbTab & "0" & vbTab & "32.61" & vbTab & "0.67"
            RepFileData(Side.Left)(13) = "Week4" & vbTab & "Stn2" & vbTab & "0:35:00" & vbTab & "0:58:14" & vbTab & _
                               "114" & vbTab & "2.42" & vbTab & "61.55" & vbTab & "7.8" & vbTab & _
                               "2.26" & vbTab & "0" & vbTab & "25.97" & vbTab & "0.66"
            RepFileData(Side.Left)(14) = "Week4" & vbTab & "Stn3" & vbTab & "1:13:00" & vbTab & "0:55:43" & vbTab & _
                               "114" & vbTab & "2.73" & vbTab & "69.5" & vbTab & "0" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "27.78" & vbTab & "0.72"
            RepFileData(Side.Left)(15) = "Week4" & vbTab & "Stn4" & vbTab & "0:35:00" & vbTab & "1:00:47" & vbTab & _
                               "112" & vbTab & "2.09" & vbTab & "64.07" & vbTab & "0" & vbTab & _
                               "1.55" & vbTab & "0" & vbTab & "32.29" & vbTab & "0.68"
            ' As in the station table, a full cycle returns 16 data rows, then one empty string,
            ' then starts again.
            RepFileData(Side.Left)(16) = String.Empty

            RepFileIndex(Side.Right) = 0
            RepHeaders(Side.Right) = "PERIOD" & vbTab & "STN" & vbTab & "CYCLECUR" & vbTab & "CYCLEAVG" & vbTab & _
                              "LOTCOMPS" & vbTab & "SETUP%" & vbTab & "PROC%" & vbTab & "PM%" & vbTab & _
                              "DOWN%" & vbTab & "EXCEPT%" & vbTab & "IDLE%" & vbTab & "WIPLOTAVG"
            ' A separate array for the right side, with the same 17-slot shape as the left.
            Array = New String(16) {}
            RepFileData(Side.Right) = Array
            RepFileData(Side.Right)(0) = "Week1" & vbTab & "Stn1" & vbTab & "1:13:00" & vbTab & "1:00:21" & vbTab & _
                               "101" & vbTab & "1.81" & vbTab & "59.14" & vbTab & "9.17" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "29.89" & vbTab & "0.61"
            RepFileData(Side.Right)(1) = "Week1" & vbTab & "Stn2" & vbTab & "1:13:00" & vbTab & "1:01:06" & vbTab & _
                               "103" & vbTab & "1.88" & vbTab & "60.74" & vbTab & "7.8" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "29.59" & vbTab & "0.63"
            RepFileData(Side.Right)(2) = "Week1" & vbTab & "Stn3" & vbTab & "1:04:48" & vbTab & "0:53:45" & vbTab & _
                               "134" & vbTab & "2.99" & vbTab & "68.94" & vbTab & "3.87" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "24.2" & vbTab & "0.72"
            RepFileData(Side.Right)(3) = "Week1" & vbTab & "Stn4" & vbTab & "1:04:48" & vbTab & "0:56:24" & vbTab & _
                               "128" & vbTab & "2.66" & vbTab & "69.13" & vbTab & "0" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "28.21" & vbTab & "0.72"

            ' From here the right values diverge, e.g. Week2 Stn1 CYCLECUR is 1:13:00 here and
            ' 1:04:48 on the left.
            RepFileData(Side.Right)(4) = "Week2" & vbTab & "Stn1" & vbTab & "1:13:00" & vbTab & "1:00:43" & vbTab & _
                               "128" & vbTab & "2.49" & vbTab & "71.86" & vbTab & "0" & vbTab & _
                               "2.44" & vbTab & "14.29" & vbTab & "8.92" & vbTab & "0.77"
            RepFileData(Side.Right)(5) = "Week2" & vbTab & "Stn2" & vbTab & "1:13:00" & vbTab & "1:10:42" & vbTab & _
                               "130" & vbTab & "2.45" & vbTab & "73.19" & vbTab & "0" & vbTab & _
                               "1.67" & vbTab & "14.29" & vbTab & "8.4" & vbTab & "0.92"
            RepFileData(Side.Right)(6) = "Week2" & vbTab & "Stn3" & vbTab & "0:35:00" & vbTab & "1:00:41" & vbTab & _
                               "121" & vbTab & "2.4" & vbTab & "66" & vbTab & "3.87" & vbTab & _
                               "4.52" & vbTab & "14.29" & vbTab & "8.92" & vbTab & "0.73"
            RepFileData(Side.Right)(7) = "Week2" & vbTab & "Stn4" & vbTab & "0:35:00" & vbTab & "1:10:38" & vbTab & _
                               "129" & vbTab & "2.76" & vbTab & "67.87" & vbTab & "4.58" & vbTab & _
                               "5.3" & vbTab & "14.29" & vbTab & "5.21" & vbTab & "0.9"

            ' Several right rows in Week3 and Week4 have IDLE% 0 and WIPLOTAVG 1, values no left
            ' row reaches.
            RepFileData(Side.Right)(8) = "Week3" & vbTab & "Stn1" & vbTab & "1:13:00" & vbTab & "1:01:03" & vbTab & _
                               "150" & vbTab & "2.98" & vbTab & "85.42" & vbTab & "9.17" & vbTab & _
                               "2.44" & vbTab & "0" & vbTab & "0" & vbTab & "0.91"
            RepFileData(Side.Right)(9) = "Week3" & vbTab & "Stn2" & vbTab & "0:35:00" & vbTab & "0:57:05" & vbTab & _
                               "177" & vbTab & "3.57" & vbTab & "96.43" & vbTab & "0" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "0" & vbTab & "1"
            RepFileData(Side.Right)(10) = "Week3" & vbTab & "Stn3" & vbTab & "1:04:48" & vbTab & "0:59:23" & vbTab & _
                               "164" & vbTab & "3.21" & vbTab & "88.39" & vbTab & "3.87" & vbTab & _
                               "4.52" & vbTab & "0" & vbTab & "0" & vbTab & "0.96"
            RepFileData(Side.Right)(11) = "Week3" & vbTab & "Stn4" & vbTab & "0:35:00" & vbTab & "0:55:26" & vbTab & _
                               "168" & vbTab & "3.4" & vbTab & "89.03" & vbTab & "7.56" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "0" & vbTab & "0.92"

            RepFileData(Side.Right)(12) = "Week4" & vbTab & "Stn1" & vbTab & "1:04:48" & vbTab & "0:56:49" & vbTab & _
                               "177" & vbTab & "3.58" & vbTab & "96.42" & vbTab & "0" & vbTab & _
                               "0" & vbTab & "0" & vbTab & "0" & vbTab & "1"
            RepFileData(Side.Right)(13) = "Week4" & vbTab & "Stn2" & vbTab & "1:13:00" & vbTab & "0:59:40" & vbTab & _
                               "156" & vbTab & "2.99" & vbTab & "87.55" & vbTab & "7.8" & vbTab & _
                               "1.67" & vbTab & "0" & vbTab & "0" & vbTab & "0.92"
            RepFileData(Side.Right)(14) = "Week4" & vbTab & "Stn3" & vbTab & "1:13:00" & vbTab & "1:00:38" & vbTab & _
                               "166" & vbTab & "3.44" & vbTab & "92.03" & vbTab & "0" & vbTab & _
                               "4.52" & vbTab & "0" & vbTab & "0" & vbTab & "1"
            RepFileData(Side.Right)(15) = "Week4" & vbTab & "Stn4" & vbTab & "1:04:48" & vbTab & "0:57:54" & vbTab & _
                               "174" & vbTab & "3.48" & vbTab & "91.22" & vbTab & "0" & vbTab & _
                               "5.3" & vbTab & "0" & vbTab & "0" & vbTab & "1"
            RepFileData(Side.Right)(16) = String.Empty

        End Sub

        ''' <summary>
        ''' Both lists hold 21 entries and line up by position: a name found on only one side faces
        ''' a String.Empty entry on the other, e.g. left model.doc at position 4 faces an empty
        ''' right entry, and right oper2.txt at position 7 faces the left empty entry.
        ''' </summary>
        Private Shared Sub InitDirData()
            'Left side 
            MyDirData(Side.Left) = New ArrayList()
            MyDirIndex(Side.Left) = 0
            MyDirData(Side.Left).Add(New ACFileInfo("attach.txt", True, True, False, False))
            MyDirData(Side.Left).Add(New ACFileInfo("genres.rdf", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("genres.txt", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("graph.def", False, True, False, False))

            MyDirData(Side.Left).Add(New ACFileInfo("model.doc", False, True, False, False))

            MyDirData(Side.Left).Add(New ACFileInfo("oper.rdf", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("oper.txt", True, True, False, False))
            ' Position 7, opposite oper2.txt on the right.
            MyDirData(Side.Left).Add(New ACFileInfo(String.Empty, False, False, False, False)) 'A fake-out
            MyDirData(Side.Left).Add(New ACFileInfo("options.def", True, True, False, False))
            MyDirData(Side.Left).Add(New ACFileInfo("order.txt", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("part.txt", True, True, True, False))

            MyDirData(Side.Left).Add(New ACFileInfo("period.txt", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("route.txt", True, True, False, False))
            MyDirData(Side.Left).Add(New ACFileInfo("route1.txt", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("route2.txt", True, True, False, False))
            MyDirData(Side.Left).Add(New ACFileInfo("runcntrl.def", False, True, False, False))


            ' The only name with a folder part; at position 16 it faces an empty entry on the
            ' right.
            MyDirData(Side.Left).Add(New ACFileInfo("sample\missingfile.txt", False, False, False, False))
            MyDirData(Side.Left).Add(New ACFileInfo("stn.txt", True, True, False, False))
            MyDirData(Side.Left).Add(New ACFileInfo("stn.txt2", True, True, True, False))

            MyDirData(Side.Left).Add(New ACFileInfo("stnfam.rdf", True, True, True, False))
            MyDirData(Side.Left).Add(New ACFileInfo("TimePhaseStep.txt", True, True, True, False))

            '--------------Right side
            MyDirData(Side.Right) = New ArrayList()
            MyDirIndex(Side.Right) = 0
            MyDirData(Side.Right).Add(New ACFileInfo("attach.txt", True, True, False, False))
            MyDirData(Side.Right).Add(New ACFileInfo("genres.rdf", True, True, True, False))
            MyDirData(Side.Right).Add(New ACFileInfo("genres.txt", True, True, True, False))
            MyDirData(Side.Right).Add(New ACFileInfo("graph.def", False, True, False, False))

            ' Position 4, opposite model.doc on the left.
            MyDirData(Side.Right).Add(New ACFileInfo(String.Empty, False, False, False, False)) 'A fake-out

            MyDirData(Side.Right).Add(New ACFileInfo("oper.rdf", True, True, True, False))
            MyDirData(Side.Right).Add(New ACFileInfo("oper.txt", True, True, False, False))
            MyDirData(Side.Right).Add(New ACFileInfo("oper2.txt", True, True, False, False))
            MyDirData(Side.Right).Add(New ACFileInfo("options.def", True, True, False, False))
            MyDirData(Side.Right).Add(New ACFileInfo("order.txt", True, True, True, False))
            MyDirData(Side.Right).Add(New ACFileInfo("part.txt", True, True, True, False))

            MyDirData(Side.Right).Add(New ACFileInfo("period.txt", True, True, True, False))
            MyDirData(Side.Right).Add(New ACFileInfo("route.txt", True, True, False, False))
            MyDirData(Side.Right).Add(New ACFileInfo("route1.txt", True, True, True, False))

            ' Position 14, opposite route2.txt on the left.
            MyDirData(Side.Right).Add(New ACFileInfo(String.Empty, False, False, False, False)) 'A fake-out

            MyDirData(Side.Right).Add(New ACFileInfo("runcntrl.def", False, True, False, False))
            ' Position 16, opposite sample\missingfile.txt on the left.
            MyDirData(Side.Right).Add(New ACFileInfo(String.Empty, False, False, False, False)) 'A fake-out

            MyDirData(Side.Right).Add(New ACFileInfo("stn.txt", True, True, False, False))
            ' Same name as the left entry, but the last Boolean is True here and False there; no
            ' other name found on both sides differs in its flags.
            MyDirData(Side.Right).Add(New ACFileInfo("stn.txt2", True, True, True, True))
            MyDirData(Side.Right).Add(New ACFileInfo("stnfam.rdf", True, True, True, False))
            MyDirData(Side.Right).Add(New ACFileInfo("TimePhaseStep.txt", True, True, True, False))
        End Sub

        ''' <summary>
        ''' True selects the station header and False the report header; no cursor moves.
        ''' </summary>
        Public Shared Function Header(ByVal Which As Side, ByVal StationHeader As Boolean) As String
            If Not Initialized Then InitPreviewData()
            If StationHeader Then Return StnHeaders(Which) Else Return RepHeaders(Which)
        End Function

        ''' <summary>
        ''' Returns the current row for the side, then advances that side's cursor, wrapping to 0
        ''' once it passes the last slot. For the left station table (15 slots), calls 1 to 14
        ''' return data rows, call 15 returns String.Empty and call 16 returns the StnFamA row
        ''' again. Each side's station cursor and report cursor move on their own.
        ''' </summary>
        Public Shared Function FilePreviewData(ByVal Which As Side, ByVal StationData As Boolean) As String
            If Not Initialized Then InitPreviewData()
            Dim RetStr As String
            If StationData Then
                RetStr = StnFileData(Which)(StnFileIndex(Which))
                StnFileIndex(Which) += 1
                If StnFileIndex(Which) >= StnFileData(Which).Length Then StnFileIndex(Which) = 0
                Return RetStr
            Else
                RetStr = RepFileData(Which)(RepFileIndex(Which))
                RepFileIndex(Which) += 1
                If RepFileIndex(Which) >= RepFileData(Which).Length Then RepFileIndex(Which) = 0
                Return RetStr
            End If
        End Function

        Public Shared Function DirectoryPreviewData(ByVal Which As Side) As ACFileInfo
            If Not Initialized Then InitPreviewData()
            Dim FInfo As ACFileInfo = Nothing
            ' Unlike FilePreviewData, reaching the end yields Nothing for one call: with 21
            ' entries, calls 1 to 21 return entries 0 to 20, call 22 resets the cursor and returns
            ' Nothing, and call 23 returns entry 0 again.
            If MyDirIndex(Which) < MyDirData(Which).Count Then
                FInfo = DirectCast(MyDirData(Which)(MyDirIndex(Which)), ACFileInfo)
                MyDirIndex(Which) += 1
            Else
                MyDirIndex(Which) = 0
            End If
            Return FInfo
        End Function

    End Class
#End Region

#Region "DirectoryPreviewData"
    ''' <summary>
    ''' Pairs a left and a right file name with a comparison outcome; the constructor fixes all
    ''' three values and nothing changes them afterwards.
    ''' </summary>
    Public Class DirectoryPreviewData
        'DirectoryPreviewData is a lower level descriptor of files being processed.

        Enum CFlag
            ''' <summary>
            ''' As the first member, CantCompare has the value 0, which is also the default of an
            ''' unassigned CFlag.
            ''' </summary>
            CantCompare
            Same
            Different
        End Enum

        ''' <summary>
        ''' Indexed by Side like the PreviewData arrays: two slots, one name per side.
        ''' </summary>
        Private MyFileNames(1) As String
        Private MyCompareFlag As CFlag

        Sub New(ByVal LName As String, ByVal RName As String, ByVal CompareFlag As CFlag)
            MyFileNames(Side.Left) = LName
            MyFileNames(Side.Right) = RName
            MyCompareFlag = CompareFlag
        End Sub

        ''' <summary>
        ''' Returns whatever the constructor received for that side, including Nothing or an empty
        ''' string.
        ''' </summary>
        Public Function FileName(ByVal Which As Side) As String
            Return MyFileNames(Which)
        End Function

        ReadOnly Property CompareFlag() As CFlag
            Get
                Return MyCompareFlag
            End Get
        End Property
    End Class
#End Region

#Region "SequenceEntry"
    ''' <summary>
    ''' Each entry points back to its predecessor, so a chain is walked from its newest entry to its
    ''' first through PrevEntry, and Count gives the chain length at any entry without walking it.
    ''' </summary>
    Public Class SequenceEntry
        'Used in CellStack to hold corresponding left and right cell addresses
        Private MyIndexes(1) As Integer 'Row = 0, Col = 1
        Private MyPrevEntry As SequenceEntry
        Private MyCount As Integer = 0

        ''' <summary>
        ''' PrevEntry must not be Nothing, since its count is read directly; pass New
        ''' SequenceEntry() to start a chain. The constructor never assigns PrevEntry, so ByRef
        ''' leaves the caller's variable as it was.
        ''' </summary>
        Public Sub New(ByVal RowIndex As Integer, ByVal ColIndex As Integer, ByRef PrevEntry As SequenceEntry)
            'PrevEntry is the Entry Above the new entry, or an empty entry.
            MyIndexes(0) = RowIndex
            MyIndexes(1) = ColIndex
            ' Example: an empty entry (Count 0) leads to a first entry with Count 1 and no
            ' predecessor, then an entry with Count 2 linked to it, then Count 3.
            MyCount = PrevEntry.MyCount + 1
            ' An empty entry is never linked in, so a chain holds no Count 0 entry, and walking
            ' PrevEntry ends with Nothing after the Count 1 entry.
            If (PrevEntry.Count > 0) Then
                MyPrevEntry = PrevEntry
            Else 'PrevEntry is empty, this entry will be the first of the sequence.
                MyPrevEntry = Nothing
                MyCount = 1
            End If
        End Sub

        ''' <summary>
        ''' Empty starter: Count 0 and no predecessor; RowIndex and ColIndex read 0 from the newly
        ''' allocated index array.
        ''' </summary>
        Sub New()
            MyPrevEntry = Nothing
            MyCount = 0
        End Sub

        ''' <summary>
        ''' Nothing for the first entry of a chain and for an empty starter entry.
        ''' </summary>
        Public ReadOnly Property PrevEntry() As SequenceEntry
            Get
                Return MyPrevEntry
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return MyCount
            End Get
        End Property

        Public ReadOnly Property RowIndex() As Integer
            Get
                Return MyIndexes(0)
            End Get
        End Property

        Public ReadOnly Property ColIndex() As Integer
            Get
                Return MyIndexes(1)
            End Get
        End Property

    End Class
#End Region


End Namespace
