' Builds a plain-text model description and saves it as model.amo inside a chosen directory.
' Callers set the public unit, bound and version fields, then add systems and run controls through
' the two nested collection classes. Next they call WriteAmo, which takes its text from
' Definition. Definition reads both collections in insertion order and turns each enum value into
' a keyword by its position in the private string arrays. Invalid input is reported through
' Err.Raise with the error numbers declared at the top of the class.
Imports System.IO

Public Class AMODAmo
    
    ''' <summary>
    ''' Error numbers passed to Err.Raise by the property setters, the Remove methods and WriteAmo
    ''' below.
    ''' </summary>
    Private Const mINVALID_NAME As Integer = 513
    Private Const mINVALID_VALUE As Integer = 514
    Private Const mINVALID_DUPLICATE As Integer = 515
    Private Const mINVALID_INDEX As Integer = 516
    Private Const mINVALID_PATH As Integer = 517
    Private Const mINVALID_FILEALREADYEXISTS As Integer = 518
    Private Const mINVALID_DIMENSIONS As Integer = 519
    Private Const mINVALID_NOTDEFINED As Integer = 520

    ''' <summary>
    ''' Each array is indexed by the numeric value of its matching enum, so its order must follow
    ''' the enum's order; AmodSystemType.Process is 1 and so yields "PROCSYS".
    ''' </summary>
    Private msAmodTime() As String = {"Seconds", "Minutes", "Hours", "Days"}
    Private msAmodSystemType() As String = {"MOVESYS", "PROCSYS", "STATIC", "COMPSYS"}
    Private msAmodDistance() As String = {"Inches", "Feet", "Miles", "Millimeters", "Centimeters", "Meters", "Kilometers"}
    Enum AmodTime
        Seconds
        Minutes
        Hours
        Days
    End Enum
    Enum AmodSystemType
        Movement
        Process
        [Static]
        Composite
    End Enum
    Enum AmodDistance
        Inches
        Feet
        Miles
        Millimeters
        Centimeters
        Meters
        Kilometers
    End Enum
    Public Version As String = "11.0"
    Public Build As String = "1878"
    Public TimeUnit As AmodTime
    Public DistanceUnit As AmodDistance
    ''' <summary>
    ''' An upper bound of 2 gives three elements, which Definition writes as the x, y and z bounds.
    ''' </summary>
    Public DrawPosMin(2) As Double
    Public DrawPosMax(2) As Double
    ''' <summary>
    ''' Definition writes only Tr(0) and Tr(1), as trx and try.
    ''' </summary>
    Public Tr() As Double = {0.0, 0.0, 0.0}
    Public RunControls As New RunControlCollection
    Public Systems As New SystemCollection

    Private miRandomNumberSet As Integer

    Public Property RandomNumberSet() As Integer
        Get
            Return miRandomNumberSet
        End Get
        Set(ByVal Value As Integer)
            ' Zero is accepted; only negative values are rejected.
            If Value < 0 Then
                Err.Raise(mINVALID_VALUE, Me)
            Else
                miRandomNumberSet = Value
            End If
        End Set
    End Property

    Public Sub AddSystem(ByVal Name As String, ByVal Type As AmodSystemType)
        Systems.Add(Name, Type)
    End Sub

    Public ReadOnly Property Definition() As String
        Get
            Dim sAmo As String
            Dim sSystem As System
            Dim sRunControl As RunControl

            ' Builds the header lines. The & operator converts the numbers to text, so their
            ' format follows the current culture.
            sAmo = "VERSION " & Version & " BUILD " & Build & vbCrLf & "UNITS " & msAmodDistance(DistanceUnit) & " " & msAmodTime(TimeUnit) & _
                vbCrLf & "RNSET " & RandomNumberSet & vbCrLf & "DRAWPOS minx " & DrawPosMin(0) & " maxx " & DrawPosMax(0) & _
                " miny " & DrawPosMin(1) & " maxy " & DrawPosMax(1) & " minz " & DrawPosMin(2) & " maxz " & DrawPosMax(2) & _
                " trx " & Tr(0) & " try " & Tr(1) & vbCrLf

            Dim sSystems As String
            ' Writes one line per system; for example, a Process system named Cell gives "PROCSYS
            ' name Cell". sSystems starts as Nothing, which & treats as an empty string, so an
            ' empty collection adds nothing.
            For Each sSystem In Systems
                sSystems &= msAmodSystemType(sSystem.Type) & " name " & sSystem.Name & vbCrLf
            Next
            sAmo &= sSystems
            sSystems = Nothing

            Dim sRunControls As String
            For Each sRunControl In RunControls
                ' Flags are appended in a fixed order. Length 8, Hours and Snap 1 with Reports and
                ' Trace set gives "CONTROL snaplen 8 Hours counts 1 autorep trace".
                sRunControls = sRunControls & "CONTROL snaplen " & sRunControl.Length & " " & msAmodTime(sRunControl.TimeUnit) & " counts " & sRunControl.Snap
                If sRunControl.AutoPlot Then
                    sRunControls &= " autoplot"
                End If
                If sRunControl.AutoView Then
                    sRunControls &= " autoview"
                End If
                If sRunControl.Reports Then
                    sRunControls &= " autorep"
                End If
                If sRunControl.Reset Then
                    sRunControls &= " reset"
                End If
                If sRunControl.Trace Then
                    sRunControls &= " trace"
                End If
                sRunControls &= vbCrLf
            Next
            sAmo &= sRunControls
            Return sAmo
        End Get
    End Property

    Public Sub WriteAmo(Optional ByVal Path As String = Nothing, Optional ByVal Overwrite As Boolean = True)
        Dim sw As StreamWriter
        Dim sAmoStream As New Global.System.Text.StringBuilder

        ' A missing directory is created only when Overwrite is True; otherwise the call fails
        ' before any file is touched.
        If Not Global.System.IO.Directory.Exists(Path) Then
            If Overwrite Then
                Global.System.IO.Directory.CreateDirectory(Path)
            Else
                Err.Raise(mINVALID_PATH, Me)
            End If
        End If

        Dim sPath As String

        sPath = Path & "\model.amo"

        ' With Overwrite False, an existing model.amo raises an error. With True, the file is
        ' replaced, because the writer below opens it with append set to False.
        If Not Overwrite And Global.System.IO.File.Exists(sPath) Then
            Err.Raise(mINVALID_FILEALREADYEXISTS, Me)
        End If

        sAmoStream.Append(Definition)

        Try
            sw = New StreamWriter(sPath, False)
            sw.Write(sAmoStream)
            sw.Close()
        Catch
            ' sw stays Nothing if the StreamWriter constructor threw, so it is closed only when it
            ' was opened. The original exception is then rethrown to the caller.
            If sw IsNot Nothing Then
                sw.Close()
            End If
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' This nested class hides the System namespace inside AMODAmo. That is why framework types in
    ''' this file are written with the Global.System prefix.
    ''' </summary>
    Public Class System
        Public Name As String
        Public Type As AmodSystemType
    End Class

    ''' <summary>
    ''' Wraps a Visual Basic Collection so that Definition can enumerate systems in the order they
    ''' were added.
    ''' </summary>
    Public Class SystemCollection
        Implements Global.System.Collections.IEnumerable

        Private mcol As New Collection

        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        Public Sub Add(ByVal System As System)
            mcol.Add(System)
        End Sub

        Public Sub Add(ByVal Name As String, ByVal Type As AmodSystemType)
            Dim sys As New System

            sys.Name = Name
            sys.Type = Type
            mcol.Add(sys)

        End Sub

        ''' <summary>
        ''' Collection indices are 1-based, so valid values run from 1 to Count; anything else
        ''' raises the index error.
        ''' </summary>
        Public Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' Looks up the argument by reference identity and returns that same instance. It returns
        ''' Nothing when the instance is not in the collection.
        ''' </summary>
        Default ReadOnly Property Item(ByVal [object] As System) As System
            Get
                Try
                    Item = Nothing
                    For Each sys As System In mcol
                        If sys Is [object] Then Return sys
                    Next
                Catch
                    Item = Nothing
                End Try
            End Get
        End Property

    End Class

    Public Class RunControl
        Public Reports As Boolean
        Public Reset As Boolean
        Public Trace As Boolean
        Public AutoView As Boolean
        Public AutoPlot As Boolean
        Public TimeUnit As AmodTime
        Private miSnap As Integer
        Private mdLength As Double
        Public Property Snap() As Integer
            Get
                Return miSnap
            End Get
            Set(ByVal Value As Integer)
                ' A snap count must be at least 1.
                If Value < 1 Then
                    Err.Raise(mINVALID_VALUE, Me)
                Else
                    miSnap = Value
                End If
            End Set
        End Property

        Public Property Length() As Double
            Get
                Length = mdLength
            End Get
            Set(ByVal Value As Double)
                ' Lengths below 1, such as 0.5, are rejected, as well as zero and negative values.
                If Value < 1 Then
                    Err.Raise(mINVALID_VALUE, Me)
                Else
                    mdLength = Value
                End If
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds run controls in insertion order, and Definition writes one CONTROL line for each.
    ''' </summary>
    Public Class RunControlCollection
        Implements Global.System.Collections.IEnumerable

        Private mcol As New Collection

        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            GetEnumerator = mcol.GetEnumerator
        End Function

        Public Sub Add(ByVal RunControl As RunControl)
            mcol.Add(RunControl)
        End Sub

        ''' <summary>
        ''' Length and Snap are set through the validating properties, so a bad value raises before
        ''' mcol.Add and nothing is added. Snaps defaults to 1, the smallest value Snap accepts.
        ''' </summary>
        Public Sub Add(ByVal Length As Double, ByVal TimeUnit As AmodTime, Optional ByVal Snaps As Integer = 1, _
            Optional ByVal Reports As Boolean = False, Optional ByVal Reset As Boolean = False, Optional ByVal Trace As Boolean = False, _
            Optional ByVal AutoView As Boolean = False, Optional ByVal AutoPlot As Boolean = False)
            Dim run As New RunControl

            run.AutoPlot = AutoPlot
            run.AutoView = AutoView
            run.Length = Length
            run.Reports = Reports
            run.Reset = Reset
            run.TimeUnit = TimeUnit
            run.Trace = Trace
            run.Snap = Snaps
            mcol.Add(run)

        End Sub

        ''' <summary>
        ''' Uses 1-based positions, matching the underlying Collection, as in
        ''' SystemCollection.Remove.
        ''' </summary>
        Public Sub Remove(ByVal Index As Integer)
            If Index > mcol.Count Or Index < 1 Then
                Err.Raise(mINVALID_INDEX, Me)
            Else
                mcol.Remove(Index)
            End If
        End Sub

        ''' <summary>
        ''' Matches by reference, not by field values. A RunControl with identical settings that was
        ''' never added returns Nothing.
        ''' </summary>
        Default ReadOnly Property Item(ByVal [object] As RunControl) As RunControl
            Get
                Try
                    Item = Nothing
                    For Each run As RunControl In mcol
                        If run Is [object] Then Return run
                    Next
                Catch
                    Item = Nothing
                End Try
            End Get
        End Property

    End Class


End Class
