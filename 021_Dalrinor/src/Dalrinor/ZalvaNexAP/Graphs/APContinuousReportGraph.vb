' Moves tab-separated sample data in and out of a continuous report graph and builds its
' statistics from the column headers. Import reads a header row. Its first cell names the time
' unit, and each other cell becomes an EntityStatistic through CreateEntityStatistic. Each later
' row is then stored in Samples, keyed by time in days and statistic ID. Export writes the same
' layout back, scaling days by the graph's unit. ApplyTemplate serializes a definition in its
' graph-only form to memory and opens it here, so only the shared chart settings carry over.
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Common
Imports ChartFX.WinForms

Namespace Dalrinor.ZalvaNexAP.Graphs
    Public Class APContinuousReportGraph
        Inherits APGraph

#Region "Declarations"
        Public Shared ReadOnly REPORT_EXT As String = "rep"
#End Region

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

#Region "Methods"
        Public Sub ApplyTemplate(ByVal graph As APContinuousReportGraphDef)
            Dim s As New MemoryStream()
            ' The definition is saved with graphOnly True, so its XML skips statistic groups,
            ' sampling and runtime settings and uses the APGraph root; Open here receives plain
            ' graph settings.
            graph.Save(s, True)
            ' Rewinds so Open reads from the start of what Save just wrote.
            s.Position = 0
            Me.Open(s)
        End Sub

        Public Sub Import(ByVal fileName As String)
            ' True when no update batch is open yet; only then does Import open one and later
            ' close it, so a caller's own batch is left alone.
            Dim existingUpdate As Boolean = Not Me.Updating
            Dim reader As StreamReader = Nothing
            Dim line As String
            Dim data As String()
            Dim name As String
            Dim entID As Integer
            Dim t As Double
            Dim ext As Double
            Dim ids As New ArrayList()
            Dim j As Integer
            Dim isHeader As Boolean = True
            Dim v As Double

            Try
                If existingUpdate Then Me.BeginUpdate()
                reader = New StreamReader(fileName, True)
                line = reader.ReadLine()

                ' Read the header line that contains stat IDs and units
                For Each name In line.Split(vbTab)
                    If Not isHeader Then
                        entID = CreateEntityStatistic(name).ID
                        ids.Add(entID)
                    Else
                        ' The first header cell has the shape Export writes, "CLOCKTIME(unit)";
                        ' skipping ten characters and dropping the last one leaves the unit text.
                        name = name.Substring(10, name.Length - 11)
                        ' ext is the number of file time units per day, and row times are divided
                        ' by it below. A time of 36 with unit "hr" becomes 1.5 days, and any other
                        ' unit leaves times unchanged (ext 1).
                        If (String.Compare(name, "hr", True) = 0) Then
                            ext = 24
                        ElseIf (String.Compare(name, "min", True) = 0) Then
                            ext = 1440
                        ElseIf (String.Compare(name, "sec", True) = 0) Then
                            ext = 86400
                        Else
                            ext = 1
                        End If
                        isHeader = False
                    End If
                Next

                ' Read the samples for each statistic at each sample time
                While (reader.Peek() > -1)
                    line = reader.ReadLine()
                    isHeader = True
                    data = line.Split(vbTab)
                    For j = 0 To data.Length - 1
                        name = data(j)
                        If Not isHeader Then
                            ' Column j belongs to the statistic created from header column j; the
                            ' leading time column shifts the index by one.
                            entID = ids(j - 1)
                            ' An empty cell is stored as 0 rather than left unset.
                            If name.Length > 0 Then
                                v = Double.Parse(name)
                            Else
                                v = 0
                            End If
                            Me.Samples(t, entID) = v
                        Else
                            t = Double.Parse(name) / ext
                            isHeader = False
                        End If
                    Next
                End While

                ' RunLength follows the last entry of SampleTimes so the chart spans the imported
                ' data.
                If Me.SampleTimes.Count > 0 Then Me.ChartData.RunLength = Me.SampleTimes(Me.SampleTimes.Count - 1)
            Finally
                ' Runs even when parsing throws: the file is closed, the batch is ended if Import
                ' opened it, and changes are flushed when AutoFlush is off.
                If Not IsNothing(reader) Then reader.Close()
                If existingUpdate Then Me.EndUpdate()
                If Not Me.AutoFlush Then Me.Flush()
            End Try
        End Sub

        Public Sub Export(ByVal fileName As String)
            Dim writer As StreamWriter = Nothing
            Dim i As Integer
            Dim sb As New StringBuilder()
            Dim stat As EntityStatistic
            Dim stats As New ArrayList()
            Dim t As Double
            Dim num As Integer
            ' Sample times are kept in days; multiplying by AmountPerDay gives the value in the
            ' graph's unit, the inverse of Import's division.
            Dim factor As Double = Me.Unit.AmountPerDay

            Try
                ' Unicode little-endian with a byte order mark, which Import's StreamReader
                ' detects.
                writer = New StreamWriter(fileName, False, New System.Text.UnicodeEncoding(False, True))
                ' Header matches what Import expects: CLOCKTIME(unit) followed by one FormattedID
                ' per statistic, tab separated.
                sb.Append(String.Format("CLOCKTIME({0})", Me.Unit(False)))
                num = Me.Statistics.Count()
                For i = 0 To num - 1
                    sb.Append(ControlChars.Tab)
                    stat = Me.Statistics(i)
                    ' Statistics are captured once so every row lists its values in the header's
                    ' column order.
                    stats.Add(stat)
                    sb.Append(stat.FormattedID)
                Next
                writer.WriteLine(sb.ToString())

                ' Write each sample

                For Each t In Me.SampleTimes
                    sb.Remove(0, sb.Length)
                    sb.Append(t * factor)

                    For Each stat In stats
                        sb.Append(ControlChars.Tab)
                        sb.Append(Me.Samples(t, stat.ID))
                    Next

                    writer.WriteLine(sb.ToString())
                Next
            Finally
                If Not IsNothing(writer) Then
                    writer.Flush()
                    writer.Close()
                End If
            End Try
        End Sub

        Public Function CreateEntityStatistic(ByVal name As String) As EntityStatistic
            ' Parses a header name into a new EntityStatistic, appends it to Statistics and
            ' returns it; fields not found in the name stay empty.
            Dim stat As EntityStatistic = Me.NewEntityStatistic
            Dim names As String() = name.Split(":")
            Dim serializedEntity As String
            Dim serializedGroup As String
            Dim n As Integer
            ' Initialize all name values to string.Empty
            stat.Name = String.Empty
            stat.Type = String.Empty
            stat.GroupName = String.Empty
            stat.GroupType = String.Empty
            stat.Statistic = String.Empty

            ' Name format is: <Name>~<Type>(<Name>~<Type>):<Statistic>
            ' GroupName & GroupType is optional.
            If (names.Length = 2) Then
                serializedEntity = names(0)
                stat.Statistic = names(1)
                n = serializedEntity.IndexOf("(")
                ' The group is read only when a "(" exists and the entity part ends with ")";
                ' without that, the whole entity part, tildes included, becomes Name.
                If ((n <> -1) AndAlso serializedEntity.EndsWith(")")) Then
                    ' Takes the text between the first "(" and the final ")".
                    serializedGroup = serializedEntity.Substring(n + 1, serializedEntity.Length - n - 2)
                    serializedEntity = serializedEntity.Substring(0, n)

                    names = serializedEntity.Split("~")
                    If (names.Length >= 2) Then
                        stat.Name = names(0)
                        stat.Type = names(1)
                    Else
                        stat.Name = serializedEntity
                    End If

                    names = serializedGroup.Split("~")
                    If (names.Length >= 2) Then
                        stat.GroupName = names(0)
                        stat.GroupType = names(1)
                    ElseIf (names.Length > 0) Then
                        stat.GroupName = serializedGroup
                    End If
                Else
                    stat.Name = serializedEntity
                End If
            Else
                stat.Name = name
            End If
            Me.Statistics.Add(stat)
            Return stat
        End Function
#End Region

    End Class
End Namespace
