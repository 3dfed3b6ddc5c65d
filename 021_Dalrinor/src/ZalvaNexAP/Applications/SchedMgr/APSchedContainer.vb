#Region "Imports statements"
Imports System.IO
Imports System.Text
Imports ZalvaNexAP.Applications.Common
#End Region

Namespace ZalvaNexAP.Applications.SchedMgr
''' <summary>
''' Application-specific collection of multiple APSchedEntity types
''' </summary>
Public Class APSchedContainer
    Implements IComparable

    ''' <summary>
    ''' Maps each type name to a Hashtable of that type's entities keyed by entity name, for lookup.
    ''' </summary>
    Private myAllEntities As New Hashtable        'Top-level collection by Type
    ''' <summary>
    ''' Maps the same type names to an ArrayList of entities in the order they were added, which the
    ''' name-keyed Hashtable cannot keep.
    ''' </summary>
    Private myAllEntityTypes As New Hashtable     'Top-level collection by Type to maintain entity order

    Private myFileName As String                  'File Path and Name
    Private myFilePath As String                  'File Path for all object in this container
    Private mySimStart As Date                    'Simulation start date & time
    Private mySimEnd As Date                      'Simulation end date & time
    Private myErrorFile As StreamWriter = Nothing 'StreamWriter for our error log file
    Private myErrorFileName As String = ""        'File Path and Name for ErrorFile

    'Reading information from the .sched file
    Private myHeader As String = ""        'Record header line
    Private myEncodingFormat As Encoding = Nothing     'Encoding format of myFile's data
    ''' <summary>
    ''' Slots 0 to 18 are read by SchedFields value, and -1 means the field is absent from the
    ''' header.
    ''' </summary>
    Private myFieldIndexes(SchedFields.FIELDCOUNT) As Integer  ' Cursor pos of header fields, by Enum index

    Public Sub New(ByVal theFileName As String)
        myFileName = theFileName
        ' The .shd path sits beside the schedule file, so "plan.sched" gives "plan.shd" in the
        ' same folder.
        myFilePath = Path.Combine(Path.GetDirectoryName(theFileName), Path.GetFileNameWithoutExtension(theFileName) & ".shd")
        ' Default fields indexes to -1
        For i As Integer = 0 To SchedFields.FIELDCOUNT
            myFieldIndexes(i) = -1
        Next i
    End Sub

    Public Property SimEnd() As Date
        Get
            Return mySimEnd
        End Get
        Set(value As Date)
            mySimEnd = value
        End Set
    End Property

    Public Property Header() As String
        Get
            Return myHeader
        End Get
        Set(value As String)
            myHeader = value
        End Set
    End Property

    Public Property SimStart() As Date
        Get
            Return mySimStart
        End Get
        Set(value As Date)
            mySimStart = value
        End Set
    End Property

    Public ReadOnly Property FilePath As String
        Get
            Return myFilePath
        End Get
    End Property

    Public ReadOnly Property FileName As String
        Get
            Return myFileName
        End Get
    End Property

    Public ReadOnly Property AllEntityTypes As Hashtable
        Get
            Return myAllEntityTypes
        End Get
    End Property

    Public Property EncodingFormat As Encoding
        Get
            Return (myEncodingFormat)
        End Get
        Set(value As Encoding)
            myEncodingFormat = value
        End Set
    End Property

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' A non-container argument raises InvalidCastException, and Nothing fails on the FileName
        ' access.
        Dim AC2 As APSchedContainer = CType(obj, APSchedContainer)

        If FileName = AC2.FileName Then
            Return 0
        Else
            If FileName < AC2.FileName Then
                Return -1
            Else
                Return 1
            End If
        End If

    End Function

    Public Overrides Function ToString() As String
        Return (myFileName)
    End Function

    ''' <summary>
    ''' Returns Nothing when either the type or the name has not been added.
    ''' </summary>
    Public Function FindEntity(ByVal theName As String, ByVal theType As String) As APSchedEntity
        Dim FirmHash As Hashtable = CType(myAllEntities(theType), Hashtable)
        Dim ScheduleEnt As APSchedEntity = Nothing
        If Not IsNothing(FirmHash) Then
            ScheduleEnt = CType(FirmHash(theName), APSchedEntity)
        End If
        Return ScheduleEnt
    End Function

    ''' <summary>
    ''' Registers the entity in both the name table and the ordered list of its type.
    ''' </summary>
    Public Sub AddEntity(ByVal theEnt As APSchedEntity, ByVal theType As String)
        Dim FirmEntities As Hashtable
        Dim FirmHash As ArrayList

        FirmEntities = CType(myAllEntities(theType), Hashtable)
        If IsNothing(FirmEntities) Then
            FirmEntities = New Hashtable
            myAllEntities.Add(theType, FirmEntities)
        End If
        ' Hashtable.Add throws on a duplicate name within a type, and because this runs first, a
        ' duplicate is never appended to the ordered list.
        FirmEntities.Add(theEnt.Name, theEnt)

        FirmHash = CType(myAllEntityTypes(theType), ArrayList)
        If IsNothing(FirmHash) Then
            FirmHash = New ArrayList
            myAllEntityTypes.Add(theType, FirmHash)
        End If
        FirmHash.Add(theEnt)
    End Sub

    Public Sub ReportReadError(ByVal theRecord As String, ByVal theFileExt As String, ByVal theMessage As String)
        ' A Static local in an instance method is kept per container, so each container logs at
        ' most its first 100 errors.
        Static sCount As Integer = 0

        sCount += 1
        ' Errors past 100 are dropped without notice, and the count never resets.
        If sCount > 100 Then
            Exit Sub
        End If
        If IsNothing(myErrorFile) Then
            myErrorFileName = Path.Combine(Path.GetDirectoryName(myFileName), Path.GetFileNameWithoutExtension(myFileName) & ".err")
            ' The .err file is opened on the first error and overwritten, not appended to.
            myErrorFile = New StreamWriter(myErrorFileName, False)
        End If
        myErrorFile.WriteLine(Path.GetFileName(Path.ChangeExtension(myFileName, theFileExt)) _
                                    & vbTab & theMessage _
                                    & vbTab & theRecord)
    End Sub

    Public Sub CloseErrorFile(ByVal NotifyUser As Boolean)
        ' If no error was ever reported there is no file, so the user is not notified.
        If IsNothing(myErrorFile) Then
            Exit Sub
        End If
        myErrorFile.Close()
        ' After closing, a further error reopens and overwrites the same .err file.
        myErrorFile = Nothing
        If NotifyUser Then
            MsgBox(APMessages.GanttFileErrors("Schedule", myErrorFileName), _
                   MsgBoxStyle.Critical, _
                   "Applied SimGanttViewer")
        End If
    End Sub

    ' ==============================================
    '          READING Variables and Methods
    ' ==============================================
    ''' <summary>
    ''' Get the index of the associated field from a file Header
    ''' </summary>
    ''' <param name="theFld">SchedFields enumeration identifier</param>
    ''' <returns>Integer index into the myFieldIndexes array or -1 (default when not in header)</returns>
    Private Function FieldIndex(ByVal theFld As SchedFields) As Integer
        ' The enum value is used directly as the array slot, so slot numbers in
        ' SetHeaderFieldIndexes must equal the SchedFields values.
        Return myFieldIndexes(theFld)
    End Function

    ''' <summary>
    ''' Extract the tab-separated data from the passed sched file data stream per the fields indexes 
    ''' from the file header.
    ''' </summary>
    ''' <param name="theFlds">The array of field delimited by the code enumerating the stream</param>
    ''' <param name="theFld">The SchedField enumeration to get the corresponding data from theFlds</param>
    Public Function GetFieldEntry(ByVal theFlds() As String, ByVal theFld As SchedFields) As String
        Dim idx As Integer = FieldIndex(theFld)

        ' Gives an empty string when the field is missing from the header or the record has fewer
        ' columns than the header.
        If idx < 0 OrElse idx >= theFlds.Length Then
            Return String.Empty
        Else
            Return theFlds(idx)
        End If
    End Function

    ''' <summary>
    ''' Record the index of all the sched field names found in the header line from the stream
    ''' </summary>
    ''' <remarks>Do not put function in an applications code sub-class. 
    ''' Record implementations are in a lukewarm state so assigning fields indexes must be centralzed.</remarks>
    Public Sub SetHeaderFieldIndexes(ByVal theHeaderLine As String)

        Dim aIndx As Integer
        Dim aHeadr() As String
        Header = theHeaderLine
        ' A header name that appears twice keeps the last column, and a name not in the header
        ' keeps its earlier slot value.
        aHeadr = Split(theHeaderLine, vbTab)
        For aIndx = 0 To aHeadr.Length - 1
            Select Case aHeadr(aIndx)
                Case SchedFields.CR.ToString
                    myFieldIndexes(SchedFields.CR) = aIndx
                Case SchedFields.DUEDATE.ToString
                    myFieldIndexes(SchedFields.DUEDATE) = aIndx
                Case SchedFields.EVENT.ToString
                    myFieldIndexes(SchedFields.EVENT) = aIndx
                ' These header names are literals because a space or slash cannot appear in an
                ' enum member name.
                Case "FINISH TIME"
                    myFieldIndexes(SchedFields.FINISH) = aIndx
                Case SchedFields.GENRES.ToString
                    myFieldIndexes(SchedFields.GENRES) = aIndx
                Case "LOT/PM"
                    myFieldIndexes(SchedFields.LOTPM) = aIndx
                Case SchedFields.OPER.ToString
                    myFieldIndexes(SchedFields.OPER) = aIndx
                Case SchedFields.PART.ToString
                    myFieldIndexes(SchedFields.PART) = aIndx
                Case SchedFields.PIECES.ToString
                    myFieldIndexes(SchedFields.PIECES) = aIndx
                Case SchedFields.PRIORITY.ToString
                    myFieldIndexes(SchedFields.PRIORITY) = aIndx
                Case SchedFields.SET.ToString
                    myFieldIndexes(SchedFields.SET) = aIndx
                Case SchedFields.SETUP.ToString
                    myFieldIndexes(SchedFields.SETUP) = aIndx
                Case SchedFields.SEQ.ToString
                    myFieldIndexes(SchedFields.SEQ) = aIndx
                Case "START TIME"
                    myFieldIndexes(SchedFields.START) = aIndx
                Case SchedFields.STEP.ToString
                    myFieldIndexes(SchedFields.STEP) = aIndx
                Case SchedFields.STN.ToString
                    myFieldIndexes(SchedFields.STN) = aIndx
                Case SchedFields.STNFAM.ToString
                    myFieldIndexes(SchedFields.STNFAM) = aIndx
                Case SchedFields.STNGRP.ToString
                    myFieldIndexes(SchedFields.STNGRP) = aIndx
            End Select
        Next aIndx
    End Sub

End Class
''' <summary>
''' Application-specific object to be collected by APSchedContainer then plotted.
''' </summary>
Public Class APSchedEntity
    Implements IComparable
    Private myName As String
    Private myType As String
    Private mySubType As String
    Private myFamily As APSchedEntity
    Private myGroup As APSchedEntity
    Private myNodeList As ArrayList
    Private myEntities As ArrayList
    Private mySelectedFlag As Boolean = False

    ''' <summary>
    ''' The entity adds itself to its family's and group's Entities lists, so constructing the same
    ''' entity twice lists it twice.
    ''' </summary>
    Public Sub New(ByVal theName As String, ByVal theType As String, ByVal theFamily As APSchedEntity, Optional ByVal theGroup As APSchedEntity = Nothing)
        myName = theName
        myType = theType
        ' SubType starts as the type and can later become "PM" when a lot record carries a PM
        ' event.
        mySubType = theType
        myFamily = theFamily
        myGroup = theGroup
        myNodeList = New ArrayList
        myEntities = New ArrayList
        mySelectedFlag = False

        'Link itself to its family and/or group
        If Not IsNothing(theFamily) Then
            theFamily.Entities.Add(Me)   'Table this entity in its Group or Family
        End If
        If Not IsNothing(theGroup) Then
            theGroup.Entities.Add(Me)   'Table this entity in its Group or Family
        End If
    End Sub
    ''' <summary>
    ''' Flags whether the Source selection expression that was instolled selects this entity
    ''' </summary>
    Public Property Selected As Boolean
        Get
            Return mySelectedFlag
        End Get
        Set(value As Boolean)
            mySelectedFlag = value
        End Set
    End Property

    Public ReadOnly Property NodeList As ArrayList
        Get
            Return myNodeList
        End Get
    End Property

    Public ReadOnly Property Entities As ArrayList
        Get
            Return myEntities
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Type As String
        Get
            Return myType
        End Get
    End Property

    Public Property SubType As String
        Get
            Return mySubType
        End Get
        Set(value As String)
            mySubType = value
        End Set
    End Property

    Public ReadOnly Property Family As APSchedEntity
        Get
            Return myFamily
        End Get
    End Property

    Public ReadOnly Property Group As APSchedEntity
        Get
            Return myGroup
        End Get
    End Property

    Public Sub AddNode(ByVal theNode As APSchedNode)
        myNodeList.Add(theNode)
        ' Only Lot, Oper and GenRes nodes are passed up to the family, repeating upward while each
        ' family is also one of these types; groups never receive nodes here.
        If myType = "Lot" OrElse _
           myType = "Oper" OrElse _
           myType = "GenRes" Then
            If Not IsNothing(myFamily) Then
                myFamily.AddNode(theNode)
            End If
        End If
    End Sub

    Public Function GetDefaultFileName(ByVal thePath As String) As String
        ' For example, SubType "pm" and Name "L1" give "PM_L1.sched" inside thePath.
        Return Path.Combine(thePath, Me.SubType.ToUpper & "_" & APConstants.ReplaceInvalidFileNameChars(Me.Name) & ".sched")
    End Function

    Public Overrides Function ToString() As String
        Return (Me.myName)
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim E2 As APSchedEntity = CType(obj, APSchedEntity)

        ' Entities are ordered by name.
        If ToString() = E2.ToString() Then
            Return 0
        Else
            If ToString() < E2.ToString() Then
                Return -1
            Else
                Return 1
            End If
        End If

    End Function
End Class
''' <summary>
''' A line of data from an .sched file and the links to its associated APSchedEntitys
''' </summary>
''' <remarks>Recycled code and methods from SimGanttViewer</remarks>
Public Class APSchedNode
    Implements IComparable
    Private mySeq As Long
    Private myData As String
    ''' <summary>
    ''' Reading the .PCS fetch and store fields values based on Enum index of SchedFields.
    ''' </summary>
    ''' <param name="theData">Tab-separated data stream containing all scheduling fields and their values</param>
    ''' <param name="theSC">The APSchedContainer being init -- nede to get value of fields indexes</param>
    Public Sub New(ByVal theData As String, ByVal theSC As APSchedContainer)
        Dim theFld As String
        Dim theFlds() As String
        Dim theEntity As APSchedEntity
        Dim theEntityName As String
        Dim Keys() As SchedFields = {SchedFields.STN, SchedFields.STNFAM, SchedFields.STNGRP, _
                                     SchedFields.LOTPM, SchedFields.OPER, SchedFields.GENRES}
        Dim SubKeys() As String = {"Stn", "StnFam", "StnGrp", "Lot", "Oper", "GenRes"}
        Dim RawKey As SchedFields
        Dim NewEntityType As String
        Dim ISub As Integer

        ' False is passed as the compare method, so the split is binary.
        theFlds = Split(theData, vbTab, , False)
        ' A missing or non-numeric SEQ value gives 0.
        mySeq = GetSequenceNumber(theFlds, theSC)
        myData = theData
        For ISub = 0 To Keys.Length - 1 '
            RawKey = Keys(ISub)
            NewEntityType = SubKeys(ISub)
            theFld = theSC.GetFieldEntry(theFlds, RawKey)
            ' A key field can name several entities separated by "|", such as "S1|S2", and names
            ' with no matching entity are skipped.
            For Each theEntityName In Split(theFld, "|", , False)
                theEntity = theSC.FindEntity(theEntityName, NewEntityType)
                If Not IsNothing(theEntity) Then
                    theEntity.AddNode(Me)
                    ' EVENT is compared without regard to case, and once a lot becomes PM it stays
                    ' PM even when later records are not PM.
                    If NewEntityType = "Lot" AndAlso _
                            theSC.GetFieldEntry(theFlds, SchedFields.EVENT).ToUpper = "PM" Then
                        theEntity.SubType = "PM"
                    End If
                End If
            Next theEntityName
        Next ISub
    End Sub

    Private Function GetSequenceNumber(ByVal theFlds() As String, ByVal theSC As APSchedContainer) As Long
        Try
            Return CLng(theSC.GetFieldEntry(theFlds, SchedFields.SEQ))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public ReadOnly Property Data As String
        Get
            Return myData
        End Get
    End Property

    Public ReadOnly Property Seq As Long
        Get
            Return mySeq
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mySeq.ToString
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim N2 As APSchedNode = CType(obj, APSchedNode)

        ' The sequence difference must fit in an Integer, or CInt raises OverflowException.
        Return CInt(mySeq - N2.Seq)

    End Function

End Class
End Namespace
