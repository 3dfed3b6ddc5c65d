' Stand-in for the simulation engine (asap.exe, also started as asapg/asapgc), the host program
' that runs a model. The engine can't be had; this plain stand-in lets the controller's run code
' work. It connects back to the address it is given, reads the model's options.def, runcntrl.def,
' autostat.def, graph.def, report definitions and data files through the controller's file
' commands, and steps a simple flow computed from them: the lots of the start and order files are
' released evenly over the run length and the stations of the station files each finish one lot a
' day. It sends output and warning text, progress, status and runtime graph points as it goes,
' writes the report files the options name, the report-only graphs, a Gantt trace when the options
' turn it on and the message file, and finishes. It sends no
' authorisation status and checks no licence.
' Started with no argument it prints its version line. Started by AutoStat with -A <model> it
' runs one replication on its own: it reads the files itself, takes the seed from autostat.def
' and its run length from astruncntrl.def, and writes the reports and the message file beside
' the model's .asd folder. Started with -A<folder> through the controller, it reads those two
' files from that folder.

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module SimEngine

    Private Const OUTPUT As Byte = 1
    Private Const MESSAGE As Byte = 2
    Private Const WARNING As Byte = 3

    Private Reader As BinaryReader
    Private Writer As BinaryWriter
    Private Stream As NetworkStream
    Private FactorDir As String = String.Empty ' where AutoStat's run files are (-A)
    Private OutputDir As String = String.Empty ' where the engine running on its own (-A) writes
    Private Paused As Boolean
    Private Stopped As Boolean
    Private Remote As Boolean
    Private FileEncoding As Encoding = New UTF8Encoding(False)
    Private Messages As New StringBuilder

    ''' <summary>A graph of graph.def: shown while running, or written as a report when the run ends.</summary>
    Private Class Graph
        Public File As String
        Public Runtime As Boolean
        Public Name As String
        Public Template As String
        Public Refresh As Double = 1
        Public Unit As String = "day"
        Public Statistics As New List(Of String())
        Public Samples As New StringBuilder
    End Class

    Function Main(ByVal args() As String) As Integer
        Dim address As String = String.Empty
        Dim model As String = String.Empty
        Dim runLength As Double = 0
        Dim multiRep As Boolean = False
        Dim OnItsOwn As Boolean = False

        If args.Length = 0 Then
            Console.WriteLine("ZalvaNex AP v10.0.3.0 (simulation engine stand-in)")
            Return 0
        End If
        For Each arg As String In args
            If arg.StartsWith("-l") OrElse arg.StartsWith("-s") Then
                Remote = arg.StartsWith("-s")
                address = arg.Substring(2)
            ElseIf arg.StartsWith("-d") Then
                Double.TryParse(arg.Substring(2), runLength)
            ElseIf arg = "-u16" Then
                FileEncoding = New UnicodeEncoding(False, True)
            ElseIf arg = "-M" Then
                multiRep = True
            ElseIf arg.StartsWith("-A") Then
                ' AutoStat's run: -A alone runs on its own, -A<folder> names its run files' folder.
                multiRep = True
                ' Mono's argument split joins "-A<folder>\ -O<output>" into one argument.
                FactorDir = arg.Substring(2)
                If FactorDir.LastIndexOf("-O") > 0 Then FactorDir = FactorDir.Substring(0, FactorDir.LastIndexOf("-O"))
                FactorDir = FactorDir.TrimEnd("\"c, "/"c, " "c)
                OnItsOwn = OnItsOwn OrElse FactorDir = String.Empty
            ElseIf Not arg.StartsWith("-") Then
                model = arg
            End If
        Next
        If OnItsOwn AndAlso model <> String.Empty Then
            OutputDir = Path.GetDirectoryName(Path.GetFullPath(model.Replace("\"c, Path.DirectorySeparatorChar)))
            Writer = New BinaryWriter(IO.Stream.Null)
            FactorDir = model & ".asd"
            Run(model, runLength, multiRep)
            Return 0
        End If
        Dim colon As Integer = address.LastIndexOf(":"c)
        If colon < 1 OrElse model = String.Empty Then
            Console.Error.WriteLine("usage: asap -l<address>:<port> [-d<days>] [-u8|-u16] [-M] [-o<dir>] <model>")
            Return 2
        End If

        Dim client As New TcpClient()
        client.Connect(IPAddress.Parse(address.Substring(0, colon)), Integer.Parse(address.Substring(colon + 1)))
        Stream = client.GetStream()
        Reader = New BinaryReader(Stream)
        Writer = New BinaryWriter(Stream)
        Try
            Run(model, runLength, multiRep)
        Catch ex As IOException
            Return 1 ' the controller closed the connection
        End Try
        client.Close()
        Return 0
    End Function

    Private Sub Run(ByVal model As String, ByVal runLength As Double, ByVal multiRep As Boolean)
        Dim modelDir As String = model & ".asd\"
        Dim name As String = model.Substring(Math.Max(model.LastIndexOf("\"c), model.LastIndexOf("/"c)) + 1)

        Status("Reading model")
        Dim options As List(Of String()) = ReadRecords(modelDir & "options.def", False)
        If options Is Nothing Then
            Send(WARNING, "ERROR- The options file " & modelDir & "options.def was not found." & vbCrLf)
            Finish(13)
            Return
        End If

        ' The options: KEYWORD, "file", name[, "outfile", output]; a row with no keyword continues the last.
        Dim inputs As New List(Of String())
        Dim reports As New List(Of String())
        Dim keyword As String = String.Empty
        Dim horizon As Double = 0
        Dim gantt As Boolean = False
        Dim start As Date = Date.Today
        For Each fields As String() In options
            If fields(0) <> String.Empty Then keyword = fields(0).ToUpper()
            If fields.Length >= 3 AndAlso String.Compare(fields(1), "file", True) = 0 AndAlso fields(2) <> String.Empty Then
                If keyword.EndsWith("REP_FILES") OrElse keyword = "STNSTATICREPFILES" Then
                    Dim out As String = fields(2)
                    If fields.Length >= 5 AndAlso String.Compare(fields(3), "outfile", True) = 0 AndAlso fields(4) <> String.Empty Then
                        out = fields(4)
                    ElseIf out.ToLower().EndsWith(".txt") Then
                        out = out.Substring(0, out.Length - 4) & ".rep"
                    End If
                    reports.Add(New String() {keyword, fields(2), out})
                ElseIf keyword.EndsWith("_FILES") OrElse keyword.EndsWith("_FILE") Then
                    inputs.Add(New String() {keyword, fields(2)})
                End If
            ElseIf keyword = "GANTT_TRACE_ON" AndAlso fields.Length >= 2 Then
                gantt = "YT1".Contains(fields(1).Trim().ToUpper().PadRight(1).Substring(0, 1))
            ElseIf keyword = "SIM_START" AndAlso fields.Length >= 2 Then
                Date.TryParse(fields(1), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, start)
            ElseIf keyword = "SIM_HORIZON" AndAlso fields.Length >= 2 Then
                Double.TryParse(fields(1), horizon)
                If fields.Length >= 3 Then horizon *= DaysPerUnit(fields(2))
            End If
        Next
        ' AutoStat's run control gives the run length: the snaps of its astruncntrl.def.
        Dim runControl As List(Of String()) = If(FactorDir = String.Empty, Nothing, ReadRecords(FactorDir & "\astruncntrl.def", False))
        If runLength <= 0 AndAlso runControl IsNot Nothing Then
            For Each fields As String() In runControl
                Dim words As String() = String.Join(" ", fields).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim at As Integer = Array.IndexOf(words, "snaplen")
                If words(0) = "CONTROL" AndAlso at > 0 AndAlso at + 2 < words.Length Then runLength += Val(words(at + 1)) * DaysPerUnit(words(at + 2))
            Next
        End If
        If runLength <= 0 Then runLength = horizon
        If runLength <= 0 Then
            Dim control As List(Of String()) = ReadRecords(modelDir & "runcntrl.def", False)
            If control IsNot Nothing Then
                For Each fields As String() In control
                    If fields(0) = "CONTROL" AndAlso fields.Length >= 4 Then
                        Dim length As Double = 7, count As Double = 1
                        Double.TryParse(fields(2), length)
                        If fields.Length >= 6 Then Double.TryParse(fields(5), count)
                        runLength += length * DaysPerUnit(fields(3)) * count
                    End If
                Next
            End If
        End If
        If runLength <= 0 Then runLength = 7

        ' A replication takes its seed from autostat.def, which the controller writes before each run.
        Dim seed As Integer = 0
        If multiRep Then
            Dim autostat As List(Of String()) = ReadRecords(If(FactorDir = String.Empty, modelDir, FactorDir & "\") & "autostat.def", False)
            If autostat IsNot Nothing Then
                For Each fields As String() In autostat
                    If fields(0) = "STARTSEED" AndAlso fields.Length >= 2 Then seed = CInt(Val(fields(1)) Mod Integer.MaxValue)
                Next
            End If
            Send(OUTPUT, "Replication seed " & seed.ToString() & vbCrLf)
        End If

        ' The data files: stations give the capacity, start and order rows the lots.
        Dim stations As New List(Of String)
        Dim lots As Integer = 0
        For Each input As String() In inputs
            Dim records As List(Of String()) = ReadRecords(modelDir & input(1), True)
            If records Is Nothing Then
                Send(WARNING, "WARNING- " & input(0) & " file '" & input(1) & "' was not found." & vbCrLf)
                Continue For
            End If
            Send(OUTPUT, "Read " & input(0) & " file " & input(1) & ": " & records.Count.ToString() & " records." & vbCrLf)
            Select Case input(0)
                Case "STATION_FILES"
                    For Each fields As String() In records
                        stations.Add(fields(0))
                    Next
                Case "START_FILES", "ORDER_FILES"
                    lots += records.Count
            End Select
        Next
        If stations.Count = 0 Then Send(WARNING, "WARNING- The model has no stations; no lot is finished." & vbCrLf)

        ' The graphs that the controller listed in graph.def; the runtime ones are made now.
        Dim graphs As New List(Of Graph)
        Dim graphDef As List(Of String()) = ReadRecords(modelDir & "graph.def", False)
        If graphDef IsNot Nothing Then
            For Each fields As String() In graphDef
                Dim graph As Graph = ReadGraphDefinition(modelDir, fields(0))
                If graph IsNot Nothing Then graphs.Add(graph)
            Next
        End If
        Dim shown As List(Of Graph) = graphs.FindAll(Function(g) g.Runtime)
        For Each graph As Graph In shown
            PutInt(1) : PutInt(0) : PutInt(2) : PutInt(0) : PutInt(graph.Statistics.Count)
            PutString(graph.Name) : PutString(graph.Template) : PutDouble(graph.Refresh)
            PutInt(graph.Statistics.Count)
            For Each stat As String() In graph.Statistics
                PutString(stat(0) & "~" & stat(1) & ":" & stat(2))
            Next
            Writer.Flush()
        Next

        ' The run: equal releases each step, one lot a day for each station.
        Dim random As New Random(seed)
        Dim steps As Integer = 20
        Dim dt As Double = runLength / steps
        Dim released As Integer = 0
        Dim capacity As Double = 0
        Dim finished(Math.Max(stations.Count, 1) - 1) As Integer
        Dim done As Integer = 0
        Dim trace As New StringBuilder("<SIMSTART>" & vbTab & start.ToString("MM/dd/yy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & vbTab & _
                                       "<SIMEND>" & vbTab & start.AddDays(runLength).ToString("MM/dd/yy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture) & vbCrLf)
        Send(OUTPUT, "Simulating " & runLength.ToString() & " days: " & lots.ToString() & " lots on " & stations.Count.ToString() & " stations." & vbCrLf)
        For k As Integer = 1 To steps
            CheckControl()
            If Stopped Then Exit For
            Dim target As Integer = CInt(Math.Round(lots * k / steps))
            If multiRep AndAlso k < steps Then target = Math.Min(lots, target + random.Next(0, 2))
            released = Math.Max(released, target)
            capacity += stations.Count * dt
            Dim before() As Integer = CType(finished.Clone(), Integer())
            While done < released AndAlso done < Math.Floor(capacity)
                finished(done Mod finished.Length) += 1
                done += 1
            End While
            Dim time As Double = dt * k
            ' The Gantt trace: each station busy (1) in a step where it finished a lot, idle (2) otherwise.
            For i As Integer = 0 To stations.Count - 1
                trace.Append(String.Format("{0}{1}{2}{1}{3}{1}<Status>{1}{4}", i + 1, vbTab, CLng((time - dt) * 86400), CLng(time * 86400), If(finished(i) > before(i), 1, 2)) & vbCrLf)
            Next
            Messages.Append(String.Format("{0:0.###}{1}{2}{1}{3}{1}{4}", time, vbTab, released, done, released - done) & vbCrLf)
            If Remote Then Send(MESSAGE, Messages.ToString()) : Messages.Length = 0

            For Each graph As Graph In graphs
                If graph.Runtime Then PutInt(1) : PutInt(0) : PutInt(3) : PutInt(0) : PutInt(shown.IndexOf(graph) + 1) : PutDouble(time)
                graph.Samples.Append((time * DaysPerUnit(graph.Unit, True)).ToString())
                For Each stat As String() In graph.Statistics
                    Dim station As Integer = stations.IndexOf(stat(0))
                    Dim value As Double = done
                    If stat(2).ToUpper().Contains("WIP") Then
                        value = released - done
                    ElseIf station >= 0 Then
                        value = finished(station)
                    End If
                    If graph.Runtime Then Writer.Write(CByte(1)) : PutDouble(value)
                    graph.Samples.Append(vbTab & value.ToString())
                Next
                graph.Samples.Append(vbCrLf)
            Next
            PutInt(1) : PutInt(0) : PutInt(4) : PutInt(k) : Writer.Write(CByte(k * 100 \ steps))
            Status("Running ... " & (k * 100 \ steps).ToString() & "%")
            Threading.Thread.Sleep(100)
        Next
        Send(OUTPUT, "Released " & released.ToString() & " lots, finished " & done.ToString() & ", " & (released - done).ToString() & " in process." & vbCrLf)

        ' The reports the options name: one row for each station their definition lists (all when it lists none).
        For Each report As String() In reports
            Dim definition As List(Of String()) = ReadRecords(modelDir & report(1), True)
            Dim text As New StringBuilder("Name" & vbTab & "Finished" & vbTab & "Utilization" & vbCrLf)
            If report(0).StartsWith("STN") Then
                For i As Integer = 0 To stations.Count - 1
                    If definition Is Nothing OrElse definition.Count = 0 OrElse definition.Exists(Function(f) f(0) = stations(i)) Then
                        text.Append(stations(i) & vbTab & finished(i).ToString() & vbTab & (finished(i) / runLength).ToString("0.000") & vbCrLf)
                    End If
                Next
            Else
                text.Append("Factory" & vbTab & done.ToString() & vbTab & (done / Math.Max(1, stations.Count) / runLength).ToString("0.000") & vbCrLf)
            End If
            WriteFile(report(2), text.ToString())
        Next
        ' The report-only graphs, written under their definition's name for the controller to import.
        For Each graph As Graph In graphs.FindAll(Function(g) Not g.Runtime)
            Dim header As New StringBuilder("CLOCKTIME(" & graph.Unit & ")")
            For Each stat As String() In graph.Statistics
                header.Append(vbTab & stat(0) & "~" & stat(1) & ":" & stat(2))
            Next
            WriteFile(graph.File, header.ToString() & vbCrLf & graph.Samples.ToString())
        Next
        If gantt Then
            Dim entities As New StringBuilder()
            For i As Integer = 0 To stations.Count - 1
                entities.Append("Station" & vbTab & stations(i) & vbTab & (i + 1).ToString() & vbCrLf)
            Next
            WriteFile(name & ".gve", entities.ToString())
            WriteFile(name & ".gvm", "<MODE>" & vbTab & "Status" & vbCrLf & "Status" & vbTab & "Busy" & vbTab & "1" & vbCrLf & "Status" & vbTab & "Idle" & vbTab & "2" & vbCrLf)
            WriteFile(name & ".gvr", trace.ToString())
        End If
        If Not Remote Then WriteFile(name & ".message", "Time" & vbTab & "Released" & vbTab & "Finished" & vbTab & "WIP" & vbCrLf & Messages.ToString())

        Finish(If(Stopped, 13, 8))
    End Sub

    Private Function ReadGraphDefinition(ByVal modelDir As String, ByVal file As String) As Graph
        ' A report definition: a header of field names, then one row for each statistic.
        Dim records As List(Of String()) = ReadRecords(modelDir & file, False)
        If records Is Nothing OrElse records.Count < 2 Then Return Nothing
        Dim header As New List(Of String)(records(0))
        Dim col As Func(Of String(), String, String) = Function(f, n) If(header.IndexOf(n) >= 0 AndAlso header.IndexOf(n) < f.Length, f(header.IndexOf(n)), String.Empty)
        Dim first As String() = records(1)
        Dim graph As New Graph()
        graph.File = file
        graph.Runtime = String.Compare(col(first, "GRAPHONLY"), "True", True) = 0
        If col(first, "REPUNITS") <> String.Empty Then graph.Unit = col(first, "REPUNITS")
        graph.Name = col(first, "GRAPHNAME")
        graph.Template = col(first, "GRAPHTEMPLATE")
        Double.TryParse(col(first, "GRAPHREFRESH"), graph.Refresh)
        For i As Integer = 1 To records.Count - 1
            graph.Statistics.Add(New String() {col(records(i), "ENTNAME"), col(records(i), "ENTTYPE"), col(records(i), "STATISTIC")})
        Next
        Return graph
    End Function

    ''' <summary>Days in one unit, or with perDay the units in one day.</summary>
    Private Function DaysPerUnit(ByVal unit As String, Optional ByVal perDay As Boolean = False) As Double
        Dim days As Double = 1
        Select Case unit.ToLower().TrimEnd("s"c)
            Case "w", "wk", "week" : days = 7
            Case "h", "hr", "hour" : days = 1 / 24
            Case "m", "min", "minute" : days = 1 / 1440
            Case "sec", "second" : days = 1 / 86400
        End Select
        Return If(perDay, 1 / days, days)
    End Function

#Region " Protocol "

    Private Sub PutInt(ByVal value As Integer)
        Writer.Write(IPAddress.HostToNetworkOrder(value))
    End Sub

    Private Function GetInt() As Integer
        Return IPAddress.NetworkToHostOrder(Reader.ReadInt32())
    End Function

    Private Sub PutString(ByVal text As String)
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(text)
        PutInt(bytes.Length)
        Writer.Write(bytes)
    End Sub

    ''' <summary>A double as a mantissa scaled by 2^31 and a power of two.</summary>
    Private Sub PutDouble(ByVal value As Double)
        Dim exponent As Integer = 0
        Dim mantissa As Integer = 0
        If value <> 0 Then
            exponent = CInt(Math.Floor(Math.Log(Math.Abs(value), 2))) + 1
            mantissa = CInt(Math.Max(Math.Min(Math.Round(value / 2 ^ exponent * 2 ^ 31), Integer.MaxValue), -Integer.MaxValue))
        End If
        PutInt(mantissa)
        PutInt(exponent)
    End Sub

    Private Sub Send(ByVal handle As Byte, ByVal text As String)
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(text)
        PutInt(1) : PutInt(handle) : PutInt(1) : PutInt(bytes.Length + 1)
        Writer.Write(handle)
        Writer.Write(bytes)
        Writer.Flush()
    End Sub

    Private Sub Status(ByVal text As String)
        PutInt(1) : PutInt(0) : PutInt(5) : PutInt(1) : PutString(text)
        Writer.Flush()
    End Sub

    Private Sub Finish(ByVal command As Integer)
        If Stream Is Nothing Then Return
        PutInt(command)
        Writer.Flush()
        ' The controller closes the connection once it has the finish.
        Try
            While Stream.Read(New Byte(0) {}, 0, 1) > 0
            End While
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Pause (10), resume (11) and stop (12) come from the controller at any time.</summary>
    Private Sub Control(ByVal command As Integer)
        Select Case command
            Case 10 : Paused = True
            Case 11 : Paused = False
            Case 12 : Stopped = True : Paused = False
        End Select
    End Sub

    Private Sub CheckControl()
        If Stream Is Nothing Then Return
        Do
            While Stream.DataAvailable
                Dim command As Integer = GetInt()
                GetInt()
                Control(command)
            End While
            If Not Paused Then Exit Do
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    Private Function GetReply() As Integer
        Do
            Dim command As Integer = GetInt()
            If command < 10 OrElse command > 12 Then Return command
            GetInt()
            Control(command)
        Loop
    End Function

    ''' <summary>Open for reading (21), create (22) or append (23); the handle, 0 when it failed.</summary>
    Private Function OpenFile(ByVal command As Integer, ByVal file As String) As Byte
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(file)
        PutInt(command) : PutInt(bytes.Length)
        Writer.Write(bytes)
        Writer.Flush()
        Dim reply As Integer = GetReply()
        GetInt()
        If reply <> 20 Then Return 0
        Return Reader.ReadByte()
    End Function

    Private Sub CloseFile(ByVal handle As Byte)
        PutInt(26) : PutInt(0)
        Writer.Write(handle)
        Writer.Flush()
    End Sub

    ''' <summary>The rows of a tab-delimited file, comments ('~') and blank lines left out; Nothing if it is missing.</summary>
    Private Function ReadRecords(ByVal file As String, ByVal header As Boolean) As List(Of String())
        Dim data As New MemoryStream()
        If Stream Is Nothing Then
            file = file.Replace("\"c, Path.DirectorySeparatorChar)
            If Not IO.File.Exists(file) Then Return Nothing
            data = New MemoryStream(IO.File.ReadAllBytes(file))
        End If
        Dim handle As Byte = If(Stream Is Nothing, CByte(0), OpenFile(21, file))
        If handle = 0 AndAlso Stream IsNot Nothing Then Return Nothing
        Do While Stream IsNot Nothing
            PutInt(24) : PutInt(0)
            Writer.Write(handle)
            PutInt(4096)
            Writer.Flush()
            Dim reply As Integer = GetReply()
            Dim count As Integer = GetInt()
            If reply <> 19 OrElse count <= 0 Then Exit Do
            data.Write(Reader.ReadBytes(count), 0, count)
            If count < 4096 Then Exit Do
        Loop
        If Stream IsNot Nothing Then CloseFile(handle)

        data.Position = 0
        Dim records As New List(Of String())
        Using text As New StreamReader(data, Encoding.UTF8, True)
            Dim line As String = text.ReadLine()
            While line IsNot Nothing
                If line.Trim() <> String.Empty AndAlso Not line.StartsWith("~") Then
                    If header Then header = False Else records.Add(line.Split(ControlChars.Tab))
                End If
                line = text.ReadLine()
            End While
        End Using
        Return records
    End Function

    ''' <summary>Writes a file in the run's output folder through the controller.</summary>
    Private Sub WriteFile(ByVal file As String, ByVal text As String)
        If Stream Is Nothing Then
            IO.File.WriteAllText(Path.Combine(OutputDir, file), text, FileEncoding)
            Return
        End If
        Dim handle As Byte = OpenFile(22, file)
        If handle = 0 Then
            Send(WARNING, "WARNING- Unable to create " & file & "." & vbCrLf)
            Return
        End If
        Dim bytes As New List(Of Byte)(FileEncoding.GetPreamble())
        bytes.AddRange(FileEncoding.GetBytes(text))
        PutInt(25) : PutInt(bytes.Count + 1)
        Writer.Write(handle)
        Writer.Write(bytes.ToArray())
        CloseFile(handle)
    End Sub

#End Region

End Module
