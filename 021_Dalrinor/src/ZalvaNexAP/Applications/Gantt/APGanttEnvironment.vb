' Holds the layout and time-grid settings that the Gantt drawing code reads: record height and
' spacing, margins, grid spacing and start date, user-added grid lines and display flags. The
' directory paths are Shared, so every instance sees the same values, while all other settings
' belong to one instance and can be duplicated with the copy constructor. Setting GridSpacingValue
' or GridSpacingUnits reruns RecalculateGridLineDistance, which keeps GridLineDistance in seconds
' in step with them. Setting GanttRecordHeight likewise keeps GanttFontHeight at 60% of the record
' height. Until InitializeDefaultDirectories or the setters run, the Shared directory strings are
' Nothing.
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Gantt
' <summary>
' Environment used by class runboard controls
' </summary>
Public Class APGanttEnvironment

    Public Const DATEBUFFER As Integer = 2
    Public Const GRIDLINE As Integer = 7
    Public Const HILITE As Integer = 650

    ''' <summary>
    ''' Shared across all instances; filled by InitializeDefaultDirectories and read through the
    ''' Shared properties below.
    ''' </summary>
    Private Shared myDefaultModelDirectory As String
    Private Shared myDefaultColorSchemeDirectory As String

    Private Shared myLastModelDirectory As String
    Private Shared myLastColorSchemeDirectory As String

    Private myGanttRecordHeight As Integer = 25
    Private myGanttRecordDistance As Integer = 5
    ''' <summary>
    ''' Always derived from the record height and never set directly.
    ''' </summary>
    Private myGanttFontHeight As Single '60% pt for Gantt Chart Time Bar
    Private myGridStartDate As Date
    Private myUserGridInitDate As Date
    Private myMaxGridLines As Integer = 20
    ''' <summary>
    ''' Grid spacing converted to seconds by RecalculateGridLineDistance; the constructors and the
    ''' spacing setters keep it in step.
    ''' </summary>
    Private myGridLineDistance As Long
    Private myGridSpacingValue As Double = 1
    Private myGridSpacingUnits As String = "hours"
    ''' <summary>
    ''' Date values kept unique and in ascending order by AddUserGridLine; dates added through the
    ''' exposed UserGridLines list skip that check and the sort.
    ''' </summary>
    Private myUserGridLines As New ArrayList
    Private mySeparatorBarsFlag As Boolean = True
    Private myMinRectLengthForBar As Integer = 3
    Private myUseDynamicGridLineFlag As Boolean = False
    Private myGridStartIsSimStartFlag As Boolean = True
    ''' <summary>
    ''' Four margin values, and the first and third both take the GRIDLINE constant.
    ''' </summary>
    Private myGanttMargins As Integer() = New Integer() {ZalvaNexAP.Applications.Gantt.APGanttEnvironment.GRIDLINE, 52, ZalvaNexAP.Applications.Gantt.APGanttEnvironment.GRIDLINE, 20}
    Private myShowStartDueMarkersFlag As Boolean = True
    Private m_ShowSnapGridLines As Boolean = True
    Private myWinOverPanelHeight As Integer = 0

#Region "Constructors"

    ''' <summary>
    ''' Puts both grid dates at today's date with a midnight time, then derives the remaining values
    ''' from the field defaults: font height 25 * 0.6 = 15, and 1 hour gives a grid distance of 3600
    ''' seconds.
    ''' </summary>
    Public Sub New()
        Me.myGridStartDate = Today
        Me.myUserGridInitDate = Today
        myGanttFontHeight = myGanttRecordHeight * 0.6
        Me.RecalculateGridLineDistance()
    End Sub

    ''' <summary>
    ''' Copies every instance setting from theGE. The margins and user grid dates go into this
    ''' object's own array and list, so a later edit to either object does not show in the other.
    ''' </summary>
    Public Sub New(ByVal theGE As APGanttEnvironment)
        myGanttRecordHeight = theGE.myGanttRecordHeight
        myGanttRecordDistance = theGE.myGanttRecordDistance
        myGanttFontHeight = theGE.myGanttFontHeight
        myGridStartDate = theGE.myGridStartDate
        myMaxGridLines = theGE.myMaxGridLines
        myGridLineDistance = theGE.myGridLineDistance
        myGridSpacingValue = theGE.myGridSpacingValue
        myGridSpacingUnits = theGE.myGridSpacingUnits
        myUserGridInitDate = theGE.myUserGridInitDate
        Me.mySeparatorBarsFlag = theGE.mySeparatorBarsFlag
        Me.myMinRectLengthForBar = theGE.myMinRectLengthForBar
        Me.myUseDynamicGridLineFlag = theGE.myUseDynamicGridLineFlag
        Me.myGridStartIsSimStartFlag = theGE.myGridStartIsSimStartFlag
        Me.myShowStartDueMarkersFlag = theGE.myShowStartDueMarkersFlag
        Me.m_ShowSnapGridLines = theGE.m_ShowSnapGridLines
        Me.myWinOverPanelHeight = theGE.myWinOverPanelHeight

        ' Writes element by element through GanttMargins into this object's own array; assigning
        ' theGE's array instead would make both instances share one array.
        Me.GanttMargins(0) = theGE.GanttMargins(0)
        Me.GanttMargins(1) = theGE.GanttMargins(1)
        Me.GanttMargins(2) = theGE.GanttMargins(2)
        Me.GanttMargins(3) = theGE.GanttMargins(3)
        ' Date is a value type, so each copied entry is independent; theGE's order is kept as it
        ' stands.
        For Each aTime As Date In theGE.myUserGridLines
            Me.myUserGridLines.Add(aTime)
        Next
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Last-used folder, set by SetLastDirectoriesFromFileName and reset to an empty string by
    ''' InitializeDefaultDirectories.
    ''' </summary>
    Public Shared Property LastModelDirectory() As String
        Get
            Return ZalvaNexAP.Applications.Gantt.APGanttEnvironment.myLastModelDirectory
        End Get
        Set(ByVal Value As String)
            myLastModelDirectory = Value
        End Set
    End Property

    Public Shared Property LastColorSchemeDirectory() As String
        Get
            Return ZalvaNexAP.Applications.Gantt.APGanttEnvironment.myLastColorSchemeDirectory
        End Get
        Set(ByVal Value As String)
            myLastColorSchemeDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by InitializeDefaultDirectories, and set to an empty string there when the folder is
    ''' missing or its path cannot be built.
    ''' </summary>
    Public Shared Property DefaultModelDirectory() As String
        Get
            Return ZalvaNexAP.Applications.Gantt.APGanttEnvironment.myDefaultModelDirectory
        End Get
        Set(ByVal Value As String)
            myDefaultModelDirectory = Value
        End Set
    End Property

    Public Shared Property DefaultColorSchemeDirectory() As String
        Get
            Return ZalvaNexAP.Applications.Gantt.APGanttEnvironment.myDefaultColorSchemeDirectory
        End Get
        Set(ByVal Value As String)
            myDefaultColorSchemeDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live array, so callers and the copy constructor change margins by writing
    ''' GanttMargins(i).
    ''' </summary>
    Public ReadOnly Property GanttMargins() As Integer()
        Get
            Return myGanttMargins
        End Get
    End Property

    Public ReadOnly Property UserGridLines() As ArrayList
        Get
            Return myUserGridLines
        End Get
    End Property

    Public Property GridStartIsSimStart() As Boolean
        Get
            Return myGridStartIsSimStartFlag
        End Get
        Set(ByVal Value As Boolean)
            myGridStartIsSimStartFlag = Value
        End Set
    End Property

    Public Property UseDynamicGridLine() As Boolean
        Get
            Return Me.myUseDynamicGridLineFlag
        End Get
        Set(ByVal Value As Boolean)
            myUseDynamicGridLineFlag = Value
        End Set
    End Property

    Public Property MinRectLengthForBar() As Integer
        Get
            Return myMinRectLengthForBar
        End Get
        Set(ByVal Value As Integer)
            myMinRectLengthForBar = Value
        End Set
    End Property

    Public Property SeparatorBars() As Boolean
        Get
            Return mySeparatorBarsFlag
        End Get
        Set(ByVal Value As Boolean)
            mySeparatorBarsFlag = Value
        End Set
    End Property

    Public Property GridSpacingUnits() As String
        Get
            Return myGridSpacingUnits
        End Get
        Set(ByVal Value As String)
            ' Any name other than the four accepted unit words is ignored without error, so the
            ' old units and distance stay in place.
            If Me.ValidTimeUnits(Value) Then
                myGridSpacingUnits = Value
                Me.RecalculateGridLineDistance()
            End If
        End Set
    End Property

    Public Property GridSpacingValue() As Double
        Get
            Return myGridSpacingValue
        End Get
        Set(ByVal Value As Double)
            ' There is no range check, so a spacing of 0 gives a grid distance of 0.
            myGridSpacingValue = Value
            Me.RecalculateGridLineDistance()
        End Set
    End Property


    Public ReadOnly Property GridLineDistance() As Long
        Get
            Return myGridLineDistance
        End Get
    End Property

    Public Property MaxGridLines() As Integer
        Get
            Return myMaxGridLines
        End Get
        Set(ByVal Value As Integer)
            myMaxGridLines = Value
        End Set
    End Property

    Public Property GridStartDate() As Date
        Get
            Return myGridStartDate
        End Get
        Set(ByVal Value As Date)
            myGridStartDate = Value
        End Set
    End Property

    Public Property UserGridInitDate() As Date
        Get
            Return myUserGridInitDate
        End Get
        Set(ByVal Value As Date)
            myUserGridInitDate = Value
        End Set
    End Property

    Public Property GanttRecordHeight() As Integer
        Get
            Return myGanttRecordHeight
        End Get
        Set(ByVal Value As Integer)
            ' The font height follows here, so a height of 30 gives 18; GanttFontHeight has no
            ' setter of its own.
            myGanttRecordHeight = Value
            myGanttFontHeight = Value * 0.6
        End Set
    End Property

    Public ReadOnly Property GanttFontHeight() As Single
        Get
            Return myGanttFontHeight
        End Get
    End Property


    Public Property GanttRecordDistance() As Integer
        Get
            Return myGanttRecordDistance
        End Get
        Set(ByVal Value As Integer)
            myGanttRecordDistance = Value
        End Set
    End Property

    Public Property ShowStartDueMarkers() As Boolean
        Get
            Return (myShowStartDueMarkersFlag)
        End Get
        Set(ByVal Value As Boolean)
            myShowStartDueMarkersFlag = Value
        End Set
    End Property

    Public Property WinOverPanelHeight() As Integer
        Get
            Return myWinOverPanelHeight
        End Get
        Set(ByVal Value As Integer)
            myWinOverPanelHeight = Value
        End Set
    End Property

    Public Property ShowSnapGridLines() As Boolean
        Get
            Return m_ShowSnapGridLines
        End Get
        Set(ByVal value As Boolean)
            m_ShowSnapGridLines = value
        End Set
    End Property

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Accepts the same four unit names that RecalculateGridLineDistance converts, so the two
    ''' Select Case lists must change together.
    ''' </summary>
    Private Function ValidTimeUnits(ByVal s As String) As Boolean

        Dim validFlag As Boolean = False

        Select Case s
            Case "seconds"
                validFlag = True
            Case "minutes"
                validFlag = True
            Case "hours"
                validFlag = True
            Case "days"
                validFlag = True
            Case Else

        End Select


        Return validFlag
    End Function

    ''' <summary>
    ''' Converts the spacing into seconds. For example, 2 with "hours" gives 2 * 3600 = 7200, and
    ''' 1.5 with "minutes" gives 90.
    ''' </summary>
    Private Sub RecalculateGridLineDistance()

        Dim units As Integer
        Select Case myGridSpacingUnits
            Case "seconds"
                units = 1
            Case "minutes"
                units = 60
            Case "hours"
                units = 60 * 60 'minutes * hour
            Case "days"
                units = 60 * 60 * 24 'minutes * hour * day
            Case Else
                ' If the units field ever holds another string, the value is treated as seconds.
                units = 1
        End Select

        myGridLineDistance = myGridSpacingValue * units
    End Sub


    ' This method calculates and returns the number of records the given
    ' height can hold (taking into account Gantt margins and record distance)
    Public Function CalculateRecordCount(ByVal theHeight As Integer, ByVal topMargin As Integer, ByVal bottomMargin As Integer) As Integer
        ' Compute the number of records that can be drawn

        ' GanttMargins(1) is inconsistent with code below since +1 not included in those instances
        Dim myHeight As Integer = theHeight - (topMargin + bottomMargin + 6)
        ' Each record takes its height plus one gap, and the added distance allows for the missing
        ' gap after the last record. With height 200 and margins 20 and 20, usable = 200 - 46 =
        ' 154, and (154 + 5) \ (25 + 5) = 5 records, which need 5*25 + 4*5 = 145.
        Dim nRecordCount As Integer = (myHeight + myGanttRecordDistance) \ (myGanttRecordHeight + myGanttRecordDistance)

        If nRecordCount > 1 Then
            ' If the number of records would overflow the window, then set the
            ' record height one less
            If nRecordCount * myGanttRecordHeight + (nRecordCount - 1) * myGanttRecordDistance > myHeight Then
                nRecordCount -= 1
            End If
        End If

        ' The count is not clamped at zero, so a height much smaller than the margins returns 0 or
        ' a negative number. GanttRecordHeight + GanttRecordDistance must not be zero.
        Return nRecordCount
    End Function

    ''' <summary>
    ''' For a model file, it stores the folder above any .nrd and .cfd folders that hold the file.
    ''' For any other file, it stores the file's own folder as the last color scheme folder.
    ''' </summary>
    Public Shared Sub SetLastDirectoriesFromFileName(ByVal theFileName As String, ByVal ForModel As Boolean)
        Dim result As String
        If ForModel Then
            result = IO.Path.GetDirectoryName(theFileName)
            'Since model files are saved in .nrd files, just go up two directories unless an .nrd extension is not found.
            If IO.Path.GetExtension(result) = ".nrd" Then
                ' For example, m\plant.cfd\run.nrd\data.x gives m\plant.cfd\run.nrd, this line
                ' strips it to m\plant.cfd, and the .cfd check below strips it to m.
                result = result.Substring(0, result.LastIndexOf(IO.Path.DirectorySeparatorChar))
                ' The .cfd folder is removed only after a .nrd folder was found inside it.
                If IO.Path.GetExtension(result) = ".cfd" Then
                    result = result.Substring(0, result.LastIndexOf(IO.Path.DirectorySeparatorChar))
                End If
            End If
            LastModelDirectory = result
        Else
            result = IO.Path.GetDirectoryName(theFileName)
            LastColorSchemeDirectory = result
        End If
    End Sub

    ' <summary>
    ' Sets up all of the entries that interact with the filesystem.
    ' </summary>
    Public Shared Function InitializeDefaultDirectories() As Boolean
        ' Only the color scheme step can turn the result False; a failure in the model step leaves
        ' an empty default and still returns True.
        Dim ok As Boolean = True
        Dim newDir As String = String.Empty

        ' Builds the path from the parent of the executable's folder: an executable in X\bin gives
        ' X, which is then joined with the models subfolder.
        Try
            'Set the default modelfile location
            newDir = IO.Path.Combine( _
                          IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath).Substring(0, IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath).LastIndexOf(IO.Path.DirectorySeparatorChar)), "asap\models")
            ' The model folder is used only if it already exists; it is never created here.
            If System.IO.Directory.Exists(newDir) Then
                ZalvaNexAP.Applications.Gantt.APGanttEnvironment.DefaultModelDirectory = newDir
            Else
                ZalvaNexAP.Applications.Gantt.APGanttEnvironment.DefaultModelDirectory = ""
            End If

        Catch ex As Exception
            ZalvaNexAP.Applications.Gantt.APGanttEnvironment.DefaultModelDirectory = ""
        End Try


        Try
            'Set the default color scheme location
            newDir = IO.Path.Combine( _
                          IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath).Substring(0, IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath).LastIndexOf(IO.Path.DirectorySeparatorChar)), "asap\apgvcolor")
            ' Unlike the model folder, the color scheme folder is created when it is missing.
            If Not (System.IO.Directory.Exists(newDir)) Then
                System.IO.Directory.CreateDirectory(newDir)
            End If
            ZalvaNexAP.Applications.Gantt.APGanttEnvironment.DefaultColorSchemeDirectory = newDir

        Catch ex As Exception
            ' A failure to build or create the folder is shown to the user as a critical message,
            ' and the method then reports False.
            MsgBox(APMessages.CantSetColorSchemeDirectory(newDir, ex.Message), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Applied SimGanttViewer")
            ok = False
        End Try

        ' Both last-used folders are cleared on every call, whatever the two steps above did.
        ZalvaNexAP.Applications.Gantt.APGanttEnvironment.LastModelDirectory = ""
        ZalvaNexAP.Applications.Gantt.APGanttEnvironment.LastColorSchemeDirectory = ""

        Return ok
    End Function

    Public Function AddUserGridLine(ByVal aDateTime As Date) As Boolean
        ' A date already in the list is rejected and the method returns False, so each grid line
        ' date appears once.
        If Not (myUserGridLines.Contains(aDateTime)) Then
            myUserGridLines.Add(aDateTime)
            ' Sorting after each add keeps the list in ascending date order through Date's own
            ' comparison.
            myUserGridLines.Sort()
            Return True
        Else
            Return False
        End If
    End Function

#End Region


End Class
End Namespace
