' Stand-in for the AutoMod run program (amrun.exe) and for a model's compiled executable
' (<model>.exe beside <model>.dir, a copy of this program). Neither can be had; this plain
' stand-in lets AutoStat's run code work. The model is read from <model>.dir\<model>.mod, one
' entity a line: system, entity type (Queue or Resource), entity, attribute, value (tab
' separated). "-autostatxml <definition> <responses>" writes the model's definition and response
' files for AutoStat. Otherwise it runs the model: the modification file <model>.dir\<model>.mff
' that AutoStat writes gives the snap lengths (Run control), the seed (RNSet) and the factor
' values (system entity attribute value). Loads arrive at 10 an hour and pass every resource,
' where each unit of capacity serves 4 an hour; the queues' capacities block some of them. The
' values of each snap follow from that with noise drawn from the seed. It writes the tables
' <system>.Resource.rep and <system>.Queue.rep, the list of reports (<model>.replist), the report
' (<model>.report), the print file (<model>.print: a line a snap) and the message file beside
' <model>.dir, where the main window and AutoStat's remote runs look for them. A resource
' without capacity stops the run with an error (exit code 1). It checks no licence.
' The lib folder beside it holds runtimefiles.txt, the runtime files that AutoStat sends to a
' process server before remote runs.

Imports System.Globalization
Imports System.Reflection
Imports System.Text

Module AutoModRun

    Private Const ARRIVALS_PER_HOUR As Double = 10
    Private Const SERVED_PER_UNIT_HOUR As Double = 4
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>An entity of the model: system, type, name and attribute values.</summary>
    Private Class Entity
        Public System As String, Type As String, Name As String
        Public Attributes As New Dictionary(Of String, String)
        Public Function Value(ByVal theAttribute As String, ByVal theDefault As Double) As Double
            Dim s As String = Nothing
            If Not Attributes.TryGetValue(theAttribute, s) Then Return theDefault
            If s.ToLower.StartsWith("inf") Then Return Double.PositiveInfinity
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
            Return theDefault
        End Function
    End Class

    Function Main(ByVal args() As String) As Integer
        Dim basePath As String = String.Empty
        For Each a As String In args
            If Not a.StartsWith("-") Then basePath = a.Trim.Trim(""""c)
        Next
        If args.Length = 3 AndAlso args(0) = "-autostatxml" Then basePath = String.Empty
        If basePath = String.Empty Then
            Dim exe As String = Assembly.GetEntryAssembly().Location
            basePath = Path.Combine(Path.GetDirectoryName(exe), Path.GetFileNameWithoutExtension(exe))
        End If
        Dim name As String = Path.GetFileName(basePath)
        Dim dir As String = basePath & ".dir"
        Dim entities As List(Of Entity) = ReadModel(Path.Combine(dir, name & ".mod"))
        If entities Is Nothing Then
            Console.Error.WriteLine("The model " & Path.Combine(dir, name & ".mod") & " was not found.")
            Return 2
        End If
        If args.Length = 3 AndAlso args(0) = "-autostatxml" Then
            WriteDefinition(args(1), entities)
            WriteResponses(args(2))
            Return 0
        End If
        Return RunModel(dir, name, entities)
    End Function

    Private Function ReadModel(ByVal theFile As String) As List(Of Entity)
        If Not File.Exists(theFile) Then Return Nothing
        Dim l As New List(Of Entity)
        For Each line As String In File.ReadAllLines(theFile)
            Dim f As String() = line.Split(ControlChars.Tab)
            If line.StartsWith("~") OrElse f.Length < 3 Then Continue For
            Dim e As Entity = l.Find(Function(x) x.System = f(0) AndAlso x.Name = f(2))
            If e Is Nothing Then
                e = New Entity With {.System = f(0), .Type = f(1), .Name = f(2)}
                l.Add(e)
            End If
            If f.Length >= 5 Then e.Attributes(f(3)) = f(4)
        Next
        Return l
    End Function

    Private Function Esc(ByVal s As String) As String
        Return Security.SecurityElement.Escape(s)
    End Function

    Private Sub WriteDefinition(ByVal theFile As String, ByVal entities As List(Of Entity))
        Dim x As New StringBuilder("<?xml version=""1.0""?>" & vbCrLf & "<AutoModConfiguration>" & vbCrLf)
        x.Append("  <AutoModVersion>" & Assembly.GetEntryAssembly().GetName().Version.ToString & "</AutoModVersion>" & vbCrLf)
        x.Append("  <ModifVersion>1</ModifVersion>" & vbCrLf)
        x.Append("  <EntityCount>" & entities.Count.ToString & "</EntityCount>" & vbCrLf)
        Dim systems As New List(Of String)
        For Each e As Entity In entities
            If Not systems.Contains(e.System) Then systems.Add(e.System)
        Next
        For Each s As String In systems
            x.Append("  <ProcessSystem>" & vbCrLf & "    <Name>" & Esc(s) & "</Name>" & vbCrLf)
            For Each e As Entity In entities.FindAll(Function(y) y.System = s)
                x.Append("    <" & e.Type & "><Name>" & Esc(e.Name) & "</Name>")
                For Each kv As KeyValuePair(Of String, String) In e.Attributes
                    x.Append("<" & kv.Key & ">" & Esc(kv.Value) & "</" & kv.Key & ">")
                Next
                x.Append("</" & e.Type & ">" & vbCrLf)
            Next
            x.Append("  </ProcessSystem>" & vbCrLf)
        Next
        x.Append("</AutoModConfiguration>" & vbCrLf)
        File.WriteAllText(theFile, x.ToString)
    End Sub

    ''' <summary>The statistics of each entity type: name, column, kind.</summary>
    Private ReadOnly Statistics As String()() = { _
        New String() {"Resource", "Total", "Total", "Total"}, _
        New String() {"Resource", "Average", "Average", "Average"}, _
        New String() {"Resource", "Utilization", "Util", "Average"}, _
        New String() {"Queue", "Total", "Total", "Total"}, _
        New String() {"Queue", "Average", "Average", "Average"}, _
        New String() {"Queue", "Maximum", "Max", "Maximum"}}

    Private Sub WriteResponses(ByVal theFile As String)
        Dim x As New StringBuilder("<?xml version=""1.0""?>" & vbCrLf & "<AutoModResponses>" & vbCrLf & "  <ModifVersion>1</ModifVersion>" & vbCrLf)
        For Each t As String In New String() {"Resource", "Queue"}
            x.Append("  <ObjectType><Name>" & t & "</Name><TableName>" & t & "</TableName>" & vbCrLf)
            For Each s As String() In Statistics
                If s(0) <> t Then Continue For
                x.Append("    <Response><Name>" & s(1) & "</Name><Field>" & s(1) & "</Field><ColumnName>" & s(2) & _
                         "</ColumnName><DataType>Double</DataType><StatType>" & s(3) & "</StatType></Response>" & vbCrLf)
            Next
            x.Append("  </ObjectType>" & vbCrLf)
        Next
        x.Append("</AutoModResponses>" & vbCrLf)
        File.WriteAllText(theFile, x.ToString)
    End Sub

    Private Function Hours(ByVal theValue As Double, ByVal theUnit As String) As Double
        Select Case theUnit.ToLower.TrimEnd("s"c)
            Case "sec", "second" : Return theValue / 3600
            Case "min", "minute" : Return theValue / 60
            Case "day" : Return theValue * 24
            Case "wk", "week" : Return theValue * 168
            Case Else : Return theValue
        End Select
    End Function

    Private Function RunModel(ByVal dir As String, ByVal name As String, ByVal entities As List(Of Entity)) As Integer
        Dim snaps As New List(Of Double)
        Dim seed As Integer = 0
        Dim messages As New StringBuilder
        Dim prints As New StringBuilder
        Dim outDir As String = Path.GetDirectoryName(Path.GetFullPath(dir))
        Dim mff As String = Path.Combine(dir, name & ".mff")
        If File.Exists(mff) Then
            For Each line As String In File.ReadAllLines(mff)
                Dim f As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If line.StartsWith("***") OrElse f.Length < 2 OrElse f(0) = "Version" Then Continue For
                If f(0) = "Run" AndAlso f(1) = "control" Then
                    If f.Length >= 4 Then snaps.Add(Hours(Double.Parse(f(2), Inv), f(3)))
                ElseIf f(0) = "RNSet" Then
                    seed = CInt(Double.Parse(f(1), Inv) Mod Integer.MaxValue)
                ElseIf f.Length >= 4 Then
                    Dim e As Entity = entities.Find(Function(y) y.System = f(0) AndAlso y.Name = f(1))
                    If e Is Nothing Then
                        messages.AppendLine("Warning: no entity " & f(1) & " in system " & f(0) & "; the factor is left out.")
                    Else
                        e.Attributes(f(2)) = f(3)
                        messages.AppendLine(String.Format("{0} {1} {2} set to {3}", f(0), f(1), f(2), f(3)))
                    End If
                End If
            Next
        End If
        If snaps.Count = 0 Then snaps.Add(8)
        messages.AppendLine("Seed " & seed.ToString & ", " & snaps.Count.ToString & " snap(s)")

        Dim resources As List(Of Entity) = entities.FindAll(Function(y) y.Type = "Resource")
        Dim queues As List(Of Entity) = entities.FindAll(Function(y) y.Type = "Queue")
        For Each r As Entity In resources
            If r.Value("Default_Capacity", 1) <= 0 Then
                messages.AppendLine("Error: resource " & r.Name & " has no capacity; the run stops.")
                File.WriteAllText(Path.Combine(outDir, name & ".message"), messages.ToString)
                Console.Error.WriteLine("Resource " & r.Name & " has no capacity.")
                Return 1
            End If
        Next

        ' The flow: the slowest resource limits the rate, full queues turn loads away.
        Dim bottleneck As Double = Double.PositiveInfinity
        For Each r As Entity In resources
            bottleneck = Math.Min(bottleneck, r.Value("Default_Capacity", 1) * SERVED_PER_UNIT_HOUR)
        Next
        Dim room As Double = 0
        For Each q As Entity In queues
            room += Math.Min(q.Value("Default_Capacity", 10), 1000)
        Next
        If queues.Count = 0 Then room = 1000
        Dim rate As Double = Math.Min(ARRIVALS_PER_HOUR, bottleneck) * room / (room + 1)

        Dim random As New Random(seed)
        Dim noise As Func(Of Double) = Function() 1 + 0.05 * (random.NextDouble + random.NextDouble + random.NextDouble - 1.5) / 1.5
        Dim tables As New Dictionary(Of String, StringBuilder)
        For snap As Integer = 0 To snaps.Count - 1
            Dim len As Double = snaps(snap)
            Dim through As Double = rate * len * noise()
            For Each r As Entity In resources
                Dim cap As Double = r.Value("Default_Capacity", 1)
                Dim util As Double = Math.Min(1, rate / (cap * SERVED_PER_UNIT_HOUR) * noise())
                AddRow(tables, r.System & ".Resource.rep", snap, "Name" & vbTab & "Total" & vbTab & "Average" & vbTab & "Util", _
                       r.Name & vbTab & Math.Round(through).ToString(Inv) & vbTab & (util * cap).ToString("0.####", Inv) & vbTab & util.ToString("0.####", Inv))
            Next
            Dim load As Double = Math.Min(ARRIVALS_PER_HOUR, bottleneck * 0.999) / bottleneck
            For Each q As Entity In queues
                Dim cap As Double = Math.Min(q.Value("Default_Capacity", 10), 1000)
                Dim average As Double = Math.Min(cap, load / (1 - load) * noise())
                AddRow(tables, q.System & ".Queue.rep", snap, "Name" & vbTab & "Total" & vbTab & "Average" & vbTab & "Max", _
                       q.Name & vbTab & Math.Round(through).ToString(Inv) & vbTab & average.ToString("0.####", Inv) & vbTab & Math.Min(cap, Math.Ceiling(average * 2)).ToString(Inv))
            Next
            prints.AppendLine(String.Format(Inv, "Snap {0}: {1:0.##} hours, {2:0} loads through", snap + 1, len, through))
        Next

        Dim repList As New StringBuilder
        Dim report As New StringBuilder(name & " report" & vbCrLf)
        Dim i As Integer = 1
        For Each kv As KeyValuePair(Of String, StringBuilder) In tables
            File.WriteAllText(Path.Combine(outDir, kv.Key), kv.Value.ToString)
            repList.Append(i.ToString & vbTab & kv.Key & vbCrLf)
            report.Append(vbCrLf & kv.Key & vbCrLf & kv.Value.ToString)
            i += 1
        Next
        File.WriteAllText(Path.Combine(outDir, name & ".replist"), repList.ToString)
        File.WriteAllText(Path.Combine(outDir, name & ".report"), report.ToString)
        File.WriteAllText(Path.Combine(outDir, name & ".print"), prints.ToString)
        File.WriteAllText(Path.Combine(outDir, name & ".message"), messages.ToString)
        Return 0
    End Function

    ''' <summary>A row of a report table; each snap starts with the table's header.</summary>
    Private Sub AddRow(ByVal tables As Dictionary(Of String, StringBuilder), ByVal theFile As String, ByVal snap As Integer, ByVal header As String, ByVal row As String)
        If Not tables.ContainsKey(theFile) Then tables(theFile) = New StringBuilder
        Dim t As StringBuilder = tables(theFile)
        Dim snapLine As String = "Snap " & (snap + 1).ToString
        If Not t.ToString.Contains(snapLine & vbCrLf) Then t.Append(snapLine & vbCrLf & header & vbCrLf)
        t.Append(row & vbCrLf)
    End Sub

End Module
