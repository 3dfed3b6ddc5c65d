' Holds one loaded Gantt run: its entities grouped by type and by ID, the modes that color them,
' one node list per entity, the simulation start and end, snap grid lines and an optional color
' scheme. Loading must call AddEntity before AddNode, because a node is stored only when a list
' for its entity already exists, and then SortNodeLists and ValidGanttContainer. Node lists are
' keyed on entity ID for .gvr files and on entity name for any other extension, and every lookup
' follows the same rule. Read problems go to an .err file beside the data file, created on the
' first error and closed by CloseErrorFile.
Imports System.IO
Imports System.Collections.Generic

Namespace ZalvaNexAP.Applications.Gantt
Public Class APGanttContainer : Implements IComparable

    ''' <summary>
    ''' Maps entity ID (.gvr files) or entity name (other files) to that entity's APGanttNodeList.
    ''' </summary>
    Private myGanttNodeLists As New Hashtable ' holds list of NodeLists
    Private myEntityTypes As New Hashtable ' holds entity Type and that type's arraylist.
    Private myAllEntities As New Hashtable ' holds all entities keyed on ID
    Private myModes As New Hashtable

    Private myFileName As String
    Private mySchedFileName As String
    Private myOldSchedFileName As String ' for 3.1 and before
    Private myTruncatedFileName As String
    Private myIndex As Integer '= 0 for NON-comparision runs
    Private mySimStart As Date = Date.MinValue
    Private mySimEnd As Date = Date.MinValue

    Private mySelectedEntityCount As Integer = 0
    Private myErrorFile As StreamWriter = Nothing
    Private myErrorFileName As String = ""
    Private myEncodingFormat As System.Text.Encoding = Nothing
    ''' <summary>
    ''' True only when the extension is .gvr in any letter case; it is fixed at construction.
    ''' </summary>
    Private myAP81FormatFlag As Boolean
    Private mySnapGridLines As New List(Of DateTime)

    Public Sub New(ByVal theFileName As String, ByVal theIndex As Integer)
        myFileName = theFileName
        myIndex = theIndex
        Try
            myTruncatedFileName = System.IO.Path.GetFileNameWithoutExtension(myFileName)
            ' Takes the last folder of the path. For runs\base.nrd\plant.gvr that folder is
            ' base.nrd, and its .nrd extension makes the short name plant:base. Any exception here
            ' falls back to the full file name.
            Dim resources As String = System.IO.Path.GetDirectoryName(myFileName).Substring(System.IO.Path.GetDirectoryName( _
                                     myFileName).LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)
            If System.IO.Path.GetExtension(resources) = ".nrd" Then
                myTruncatedFileName = myTruncatedFileName & ":" & System.IO.Path.GetFileNameWithoutExtension(resources)
            End If
        Catch ex As Exception
            myTruncatedFileName = myFileName
        End Try

        Try
            ' Both schedule names keep the data file's folder and base name, so plant.gvr gives
            ' plant.schedule and plant.sch. They are empty only if the path cannot be processed.
            mySchedFileName = System.IO.Path.ChangeExtension(theFileName, ".schedule")
            myOldSchedFileName = System.IO.Path.ChangeExtension(theFileName, ".sch")
        Catch ex As Exception
            mySchedFileName = ""
            myOldSchedFileName = ""
        End Try
        Dim ganttType As String = Path.GetExtension(myFileName)
        If String.Compare(ganttType, ".gvr", True) = 0 Then
            myAP81FormatFlag = True
        Else
            myAP81FormatFlag = False
        End If
    End Sub
    Public Property SimEnd() As Date
        Get
            SimEnd = mySimEnd
        End Get
        Set(ByVal Value As Date)
            mySimEnd = Value
        End Set
    End Property
    Public Property SimStart() As Date
        Get
            SimStart = mySimStart
        End Get
        Set(ByVal Value As Date)
            mySimStart = Value
        End Set
    End Property
    Public ReadOnly Property SimStartEndInitialized() As Boolean
        Get
            ' Date.MinValue marks an unset bound, so both bounds must have been assigned for this
            ' to be True.
            If mySimStart = Date.MinValue OrElse mySimEnd = Date.MinValue Then
                Return False
            End If
            Return True
        End Get
    End Property
    Public Property Index() As Integer
        Get
            Index = myIndex
        End Get
        Set(ByVal Value As Integer)
            myIndex = Value
            ' Keeps an attached color scheme's index in step with the run index.
            If Not IsNothing(m_ColorScheme) Then _
                m_ColorScheme.Index = Value
        End Set
    End Property
    Public ReadOnly Property FileName() As String
        Get
            FileName = myFileName
        End Get
    End Property
    Public ReadOnly Property GanttSpecificColorSchemeFileName() As String
        Get
            Try
                ' Looks for a sibling .gvs file, such as plant.gvs next to plant.gvr. Any other
                ' file type, a missing file or a failure while building the path yields an empty
                ' string.
                If IsAP81Format AndAlso FileName.EndsWith(".gvr", StringComparison.OrdinalIgnoreCase) Then
                    Dim aFileName As String = Path.Combine(Path.GetDirectoryName(FileName), Path.GetFileNameWithoutExtension(FileName) & ".gvs")
                    If File.Exists(aFileName) Then Return aFileName
                End If
            Catch ex As Exception
            End Try

            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property Modes() As Hashtable
        Get
            Modes = myModes
        End Get
    End Property
    Public Property SelectedEntityCount() As Integer
        Get
            SelectedEntityCount = mySelectedEntityCount
        End Get
        Set(ByVal Value As Integer)
            mySelectedEntityCount = Value
        End Set
    End Property
    ReadOnly Property EntityTypes() As Hashtable
        Get
            EntityTypes = myEntityTypes
        End Get
    End Property
    ReadOnly Property SchedFileName() As String
        Get
            SchedFileName = mySchedFileName
        End Get
    End Property
    ReadOnly Property OldSchedFileName() As String
        Get
            OldSchedFileName = myOldSchedFileName
        End Get
    End Property
    ReadOnly Property AllEntities() As Hashtable
        Get
            AllEntities = myAllEntities
        End Get
    End Property
    Public Property EncodingFormat() As System.Text.Encoding
        Get
            Return myEncodingFormat
        End Get
        Set(ByVal Value As System.Text.Encoding)
            myEncodingFormat = Value
        End Set
    End Property
    ReadOnly Property IsAP81Format() As Boolean
        Get
            Return myAP81FormatFlag
        End Get
    End Property
    ReadOnly Property SnapGridLines() As List(Of DateTime)
        Get
            Return mySnapGridLines
        End Get
    End Property
    Public Property ColorScheme() As ColorScheme
        Get
            Return m_ColorScheme
        End Get
        Set(ByVal value As ColorScheme)
            m_ColorScheme = value
        End Set
    End Property
    Private m_ColorScheme As ColorScheme = Nothing
    Public Overrides Function ToString() As String
        If myIndex > 0 Then
            Return myIndex.ToString & ") " & myTruncatedFileName
        End If
        Return myTruncatedFileName
    End Function
    Public Function CompareTo(ByVal [obj] As Object) As Integer _
     Implements IComparable.CompareTo
        If FileName = CType([obj], APGanttContainer).FileName Then
            Return 0
        ElseIf FileName < CType([obj], APGanttContainer).FileName Then
            Return -1
        End If
        Return 1
    End Function
    Public Function ValidModeAndValue(ByVal theModeName As String, ByVal theModeValue As String, ByVal theLine As String) _
    As Boolean

        ' The checks run in order and stop at the first failure, and each failure writes one line
        ' to the error file. The value must be numeric and the mode must be defined. For a
        ' discrete mode, the value as a Long must also be one of its entry keys. Continuous modes
        ' accept any numeric value.
        If Not IsNumeric(theModeValue) Then
            ReportReadError(theLine, ".gvr", ZalvaNexAP.Applications.Common.APMessages.IsNotNumeric(theModeValue))
            Return False
        End If
        Dim theMode As APGanttMode = GetMode(theModeName)
        If IsNothing(theMode) Then
            ReportReadError(theLine, ".gvr", ZalvaNexAP.Applications.Common.APMessages.ModeUndefined(theModeName))
            Return False
        End If
        If theMode.IsDiscrete Then
            Dim theDiscreteColorValue As Long = CType(theModeValue, Long)
            If Not theMode.ModeEntries.ContainsKey(theDiscreteColorValue) Then
                ReportReadError(theLine, ".gvr", ZalvaNexAP.Applications.Common.APMessages.ModeEntryUndefined(theModeValue, theModeName))
                Return False
            End If
        End If
        Return True
    End Function
    Public Function GanttViewName() As String
        Try
            Dim aName As String = ""
            ' Unlike ToString, the run index comes first in parentheses, giving (2) plant:base for
            ' run 2 of runs\base.nrd\plant.gvr.
            If Me.Index > 0 Then aName &= "(" & Me.Index.ToString & ") "
            aName &= System.IO.Path.GetFileNameWithoutExtension(myFileName)
            Dim resources As String = System.IO.Path.GetDirectoryName(myFileName).Substring(System.IO.Path.GetDirectoryName( _
                                      myFileName).LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)
            If System.IO.Path.GetExtension(resources) = ".nrd" Then
                aName &= ":" & System.IO.Path.GetFileNameWithoutExtension(resources)
            End If
            Return aName
        Catch ex As Exception
            MsgBox(ZalvaNexAP.Applications.Common.APMessages.InternalError("GanttViewName()") & ControlChars.NewLine & ex.Message, vbCritical, _
                 "Northwind SimGanttViewer")
        End Try
        Return ToString()

    End Function
    Public Sub AddMode(ByVal theGanttMode As APGanttMode)
        ' The first mode added under a name is kept, and later modes with the same name are
        ' ignored.
        If Not myModes.ContainsKey(theGanttMode.Name) Then
            myModes.Add(theGanttMode.Name, theGanttMode)
        End If
    End Sub
    Public Function GetMode(ByVal theMode As String) As APGanttMode
        If myModes.ContainsKey(theMode) Then Return CType(myModes(theMode), APGanttMode)
        Return Nothing
    End Function
    Public Sub AddEntity(ByVal type As String, ByRef entity As APEntity)
        Dim theEntityList As ArrayList
        ' Entities are appended to the list for their type, which is created on first use, so each
        ' list keeps insertion order.
        If myEntityTypes.ContainsKey(type) Then
            theEntityList = CType(myEntityTypes(type), ArrayList)
            theEntityList.Add(entity)
        Else
            theEntityList = New ArrayList
            theEntityList.Add(entity)
            myEntityTypes.Add(type, theEntityList)
        End If
        ' The first entity with a given ID stays in AllEntities. A later entity with the same ID
        ' is still added to its type list.
        If Not myAllEntities.ContainsKey(entity.ID) Then
            myAllEntities.Add(entity.ID, entity)
        End If

        ' Hashtable.Add throws on an existing key. A second entity with the same ID (.gvr) or the
        ' same name (other files) therefore fails here, after the type list and ID map have
        ' already been updated.
        Dim theNodeList As APGanttNodeList = New APGanttNodeList(entity)
        If IsAP81Format Then
            myGanttNodeLists.Add(entity.ID, theNodeList)
        Else
            myGanttNodeLists.Add(entity.Name, theNodeList)
        End If
    End Sub
    Public Function GetEntity(ByVal ID As Long) As APEntity
        ' Returns Nothing when no entity has this ID.
        Return CType(myAllEntities(ID), APEntity)
    End Function
    Public Function GetNodeList(ByVal theEntity As APEntity) As APGanttNodeList
        ' Uses the same key as AddEntity and returns Nothing for an entity that was never added.
        If IsAP81Format Then
            If myGanttNodeLists.ContainsKey(theEntity.ID) Then
                Return CType(myGanttNodeLists(theEntity.ID), APGanttNodeList)
            End If
        Else
            If myGanttNodeLists.ContainsKey(theEntity.Name) Then
                Return CType(myGanttNodeLists(theEntity.Name), APGanttNodeList)
            End If
        End If
        Return Nothing
    End Function
    Public Sub AddNode(ByRef theNode As APNode)
        Dim aGanttNodeList As APGanttNodeList
        If IsAP81Format Then
            ' A node whose ID or name matches no entity's list is dropped without any error.
            If myGanttNodeLists.ContainsKey(theNode.ID) Then
                aGanttNodeList = CType(myGanttNodeLists(theNode.ID), APGanttNodeList)
                aGanttNodeList.Add(theNode)
            End If
        Else
            If myGanttNodeLists.ContainsKey(theNode.Name) Then
                aGanttNodeList = CType(myGanttNodeLists(theNode.Name), APGanttNodeList)
                aGanttNodeList.Add(theNode)
            End If
        End If
    End Sub
    Public Sub SortNodeLists()
        Dim aGanttNodeList As APGanttNodeList
        For Each aGanttNodeList In myGanttNodeLists.Values
            ' Run this after all nodes are added, because AddNode only appends.
            aGanttNodeList.Sort()
        Next
    End Sub
    Public Sub ValidGanttContainer()
        ' Rejects, with NotSupportedException, a container that has no entities or whose start
        ' equals its end, including when both are still unset.
        If myGanttNodeLists.Values.Count <= 0 Then
            Throw (New System.NotSupportedException(ZalvaNexAP.Applications.Common.APMessages.NoGanttRecordsFound(FileName.ToString)))
        End If
        If SimStart = SimEnd Then
            Throw (New System.NotSupportedException(ZalvaNexAP.Applications.Common.APMessages.SimStartSimEndMatch(FileName.ToString, SimStart)))
        End If
    End Sub
    Public Function HasAContinuousMode() As Boolean
        Dim aMode As APGanttMode
        For Each aMode In myModes.Values
            If Not aMode.IsDiscrete Then Return True
        Next
        Return False
        
    End Function

    Public Sub ReportReadError(ByVal theRecord As String, ByVal theFileExt As String, ByVal theMessage As String)
        ' A Static local in an instance method is kept per container, so each container logs at
        ' most 100 errors. The counter is never reset, not even by CloseErrorFile.
        Static iCount As Int32 = 0
        iCount += 1
        If iCount > 100 Then Return
        If IsNothing(myErrorFile) Then
            ' The error file sits beside the data file with an .err extension and overwrites any
            ' earlier content. After CloseErrorFile, the next error reopens and overwrites it
            ' again.
            myErrorFileName = Path.Combine(Path.GetDirectoryName(myFileName), Path.GetFileNameWithoutExtension(myFileName) & ".err")
            myErrorFile = New StreamWriter(myErrorFileName, False)
        End If
        ' Each line names the source file with the given extension (plant.gvr with .sch reports
        ' plant.sch), then the message and the offending record, separated by tabs.
        myErrorFile.WriteLine(Path.GetFileName(Path.ChangeExtension(myFileName, theFileExt)) & vbTab & theMessage & vbTab & theRecord)
    End Sub
    Public Sub CloseErrorFile(ByVal NotifyUser As Boolean)
        If IsNothing(myErrorFile) Then Return
        myErrorFile.Close()
        myErrorFile = Nothing
        If NotifyUser Then
            MsgBox(ZalvaNexAP.Applications.Common.APMessages.GanttFileErrors("Gantt", myErrorFileName), MsgBoxStyle.Exclamation, "Northwind SimGanttViewer")
        End If
    End Sub
    Public Shared Function EntryExists(ByVal allGC As Hashtable, ByVal theModeName As String, Optional ByVal theDiscreteEntryName As String = Nothing) As Boolean
        Dim aGC As APGanttContainer
        Dim aMode As APGanttMode = Nothing
        Dim anEntryName As String = Nothing
        ' Returns True as soon as any container defines the mode. When an entry name is given,
        ' that mode must also hold the name among its entry values; otherwise the search moves on
        ' to the next container.
        For Each aGC In allGC.Values
            aMode = aGC.GetMode(theModeName)
            If Not IsNothing(aMode) Then
                If IsNothing(theDiscreteEntryName) Then
                    Return True
                Else
                    If aMode.ModeEntries.ContainsValue(theDiscreteEntryName) Then Return True
                End If
            End If
        Next
        Return False
    End Function
    Public Function AddSnapGridLine(ByVal aDateTime As DateTime) As Boolean
        ' Keeps the list free of duplicates and sorted after each insert, and returns False when
        ' the time was already present.
        If Not mySnapGridLines.Contains(aDateTime) Then
            mySnapGridLines.Add(aDateTime)
            mySnapGridLines.Sort()
            Return True
        End If
        Return False
    End Function
End Class
End Namespace
