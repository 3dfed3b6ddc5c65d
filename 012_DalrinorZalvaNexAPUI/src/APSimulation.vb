Option Explicit On 

Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports System.Threading
Imports System.Reflection
Imports ZalvaNexAP.Applications
Imports ZalvaNexAP.Applications.SimAppsSharedDefs
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.APAddInMgr

Imports Dalrinor.ZalvaNexAP.Graphs

Public Class APSimulation

	'---------------------------------------------------------
	'	Private Declarations
	'---------------------------------------------------------


	Private itsRunWindow As APRunForm
	Private itsModel As APModel

	Private itsGraphTemplates As APGraphCollection
	Private itsGraphs As APGraphCollection = New APGraphCollection


	Private itsServerSocket As Socket
	Private itsServer As TCPListener
	Private itsIPAddress As IPAddress

	Private itsProcServerSocket As Socket
	Private itsProcServer As TCPListener
	Private itsProcIPAddress As IPAddress

	Private itsLocalRunFlag As Boolean

	Private itsMessageFile As StreamWriter
	Private itsOutputFile As StreamWriter
	Private itsWarningFile As StreamWriter
	Private itsOutputDir As String

	Private itsRunNumber As Integer
	Private itsAbortFlag As Boolean
	Private itsHaltFlag As Boolean
	Private itsPausedFlag As Boolean

	Private servDataIn As APBinaryReader = Nothing
	Private servDataOut As APBinaryWriter = Nothing
	Private sendingData As Boolean
	Private sendLock As New Object()
	Private itsSimThread As Thread
	Private itsModelThread As Thread
	Private procServDataIn As APBinaryReader = Nothing
	Private procServDataOut As APBinaryWriter = Nothing

	Private itsOpenFileList As OpenFileList

	Private itsAuthRetryCount As Integer
	Private itsRetry As Boolean

	Private itsEncodingFormat As Encoding

	Public Delegate Sub simulationFinished(ByVal modelPath As String, ByVal simulation As APSimulation)

	'---------------------------------------------------------
	'	Public Properties
	'---------------------------------------------------------
	Public Property retry() As Boolean
		Get
			Return itsRetry
		End Get
		Set(ByVal Value As Boolean)
			itsRetry = Value
		End Set
	End Property


	Public Property authRetryCount() As Integer
		Get
			Return itsAuthRetryCount
		End Get
		Set(ByVal Value As Integer)
			itsAuthRetryCount = Value
		End Set
	End Property


	Public ReadOnly Property openFileList() As OpenFileList
		Get
			Return itsOpenFileList
		End Get
	End Property


	Public ReadOnly Property localRun() As Boolean
		Get
			Return itsLocalRunFlag
		End Get
	End Property


	Public Property procIPAddress() As IPAddress
		Get
			Return itsProcIPAddress
		End Get
		Set(ByVal Value As IPAddress)
			itsProcIPAddress = Value
		End Set
	End Property


	Public Property procServer() As TCPListener
		Get
			Return itsProcServer
		End Get
		Set(ByVal Value As TCPListener)
			itsProcServer = Value
		End Set
	End Property

	Public Property procServerSocket() As Socket
		Get
			Return itsProcServerSocket
		End Get
		Set(ByVal Value As Socket)
			itsProcServerSocket = Value
		End Set
	End Property

	Public Property IPAddress() As IPAddress
		Get
			Return itsIPAddress
		End Get
		Set(ByVal Value As IPAddress)
			itsIPAddress = Value
		End Set
	End Property

	Public Property paused() As Boolean
		Get
			Return itsPausedFlag
		End Get
		Set(ByVal Value As Boolean)
			itsPausedFlag = Value
		End Set
	End Property


	Public Property modelThread() As Thread
		Get
			Return itsModelThread
		End Get
		Set(ByVal Value As Thread)
			itsModelThread = Value
		End Set
	End Property

	Public Property simThread() As Thread
		Get
			Return itsSimThread
		End Get
		Set(ByVal Value As Thread)
			itsSimThread = Value
		End Set
	End Property

	Public Property halt() As Boolean
		Get
			Return itsHaltFlag
		End Get
		Set(ByVal Value As Boolean)
			itsHaltFlag = Value
		End Set
	End Property

	Public Property abort() As Boolean
		Get
			Return itsAbortFlag
		End Get
		Set(ByVal abortSet As Boolean)
			itsAbortFlag = abortSet
		End Set
	End Property

	Public Property outputDir() As String
		Get
			Return itsOutputDir
		End Get
		Set(ByVal valueSet As String)
			itsOutputDir = valueSet
		End Set
	End Property

	Public Property runNumber() As Integer
		Get
			Return itsRunNumber
		End Get
		Set(ByVal valueSet As Integer)
			itsRunNumber = valueSet
		End Set
	End Property

	Public Property outputFile() As StreamWriter
		Get
			Return itsOutputFile
		End Get
		Set(ByVal valueSet As StreamWriter)
			itsOutputFile = valueSet
		End Set
	End Property

	Public Property warningFile() As StreamWriter
		Get
			Return itsWarningFile
		End Get
		Set(ByVal valueSet As StreamWriter)
			itsWarningFile = valueSet
		End Set
	End Property

	Public Property messageFile() As StreamWriter
		Get
			Return itsMessageFile
		End Get
		Set(ByVal valueSet As StreamWriter)
			itsMessageFile = valueSet
		End Set
	End Property

	Public Property server() As TCPListener
		Get
			Return itsServer
		End Get
		Set(ByVal serverSet As TCPListener)
			itsServer = serverSet
		End Set
	End Property

	Public Property serverSocket() As Socket
		Get
			Return itsServerSocket
		End Get
		Set(ByVal socketSet As Socket)
			itsServerSocket = socketSet
		End Set
	End Property

	Public ReadOnly Property model() As APModel
		Get
			Return itsModel
		End Get
	End Property

	Public ReadOnly Property runWindow() As APRunForm
		Get
			Return itsRunWindow
		End Get
	End Property

	Public ReadOnly Property EncodingFormat() As Encoding
		Get
			Return itsEncodingFormat
		End Get
	End Property

	'---------------------------------------------------------
	'	Public Methods
	'---------------------------------------------------------

	'==================================================================
	' Initialization
	'==================================================================
	Public Sub New(ByRef themodel As APModel)
		'  set up the asiSim with defualt values and the process to run
		itsModel = themodel

		If themodel.server = "None" OrElse themodel.server = "" Then 'no server can reduce to openfilelist
			itsLocalRunFlag = True
		Else
			itsLocalRunFlag = False
		End If


		If themodel.EncodingFormat = "UTF-16 Little Endian" Then
			itsEncodingFormat = New UnicodeEncoding(False, True)
		Else
			itsEncodingFormat = New UTF8Encoding(False)
		End If

		itsAbortFlag = False
		itsHaltFlag = False

		itsRunWindow = New APRunForm(Me)
		itsRunWindow.Text = modelNameFromPath(themodel.PathName) + " Output Window"
		itsMessageFile = Nothing

		itsWarningFile = Nothing
		itsOutputFile = Nothing
		itsOpenFileList = New OpenFileList()
		Me.servDataIn = Nothing
		Me.servDataOut = Nothing

		Me.procServDataIn = Nothing
		Me.procServDataOut = Nothing

		Me.sendingData = False

		paused = False
		itsRunNumber = 1
		itsAuthRetryCount = 0
		itsRetry = False

		Dim n As Integer = convertForwardToBackSlashes(model.PathName).LastIndexOf("\")
		If n > 0 AndAlso n < model.PathName.Length Then
			itsOutputDir = model.PathName.Substring(0, n)
		Else
			itsOutputDir = model.PathName
		End If

		' For each graph currently attached to this model, add
		' an entry in the itsGraphTemplates list.
		itsGraphTemplates = model.GetGraphsForModelRun()

		itsSimThread = Nothing
		itsModelThread = Nothing
	End Sub

	Public Function addGraph() As Integer
		' Create a new Graph object and add a page to the charts tab
		Dim theGraph As New APRuntimeGraph(servDataIn)
		AddHandler theGraph.Samples.HasExcludedSamplesChanged, AddressOf OnHasExcludedSamplesChanged

		theGraph.File.DirectoryName = outputDir
		theGraph.ApplyTemplate(itsGraphTemplates)
		theGraph.ChartData.SetDateRange(itsModel.GetStartDate, itsModel.GetTotalRunLength())
		APRunForm.AddGraphTab(runWindow, theGraph)

		'  add the graph to the new collection
		Return itsGraphs.Add(theGraph)
	End Function


	Public Sub addDataToGraph()
		' Add the data pair to the specified graph.
		Dim itsData As Integer
		Dim graphNum As Integer
		Dim theGraph As APRuntimeGraph

		itsData = servDataIn.ReadInt()
		graphNum = servDataIn.ReadInt()

		' SimController data is zero based.  Adjust graphNum
		graphNum -= 1
		theGraph = CType(itsGraphs(graphNum), APRuntimeGraph)

		theGraph.AddData(servDataIn)
	End Sub

	Public Event finished As simulationFinished

	Public Sub killSimulation()
		' Provides a thread to use for aborting the simulation
		Dim abortThread As New System.Threading.Thread(AddressOf abortSimulation)
		abortThread.Start()
		Thread.Sleep(0)

	End Sub

	Public Overrides Function Equals(ByVal theSim As Object) As Boolean
		Return CBool(model.PathName.ToLower = theSim.model.pathName.ToLower)
	End Function

	Public Sub abortSimulation()
		Static abortStarted As Boolean = False

		If abortStarted = True Then
			Exit Sub
		Else
			abortStarted = True
		End If

		abort = True

		Try
			modelThread.IsBackground = True
			modelThread.Abort()
		Catch ex As Exception

		End Try
		Try
			server.Stop()
		Catch ex As Exception
		End Try
		Try
			simThread.IsBackground = True
			simThread.Abort()
		Catch ex As Exception

		End Try
		Try
			disconnectFromProcServer()
		Catch ex As Exception

		End Try
		Try
			closeCommunication()
		Catch ex As Exception

		End Try
		Try
			closeAllFiles()
		Catch ex As Exception

		End Try
		Try
			APRun.simFinished(runWindow, True)
		Catch ex As Exception

		End Try

		OnFinished(model.PathName)

	End Sub

	Public Function HasNonRuntimeGraphs() As Boolean
		' Returns True if the run includes any APContinuousReportGraphDef's that are
		' not runtime graphs; False, otherwise.

		Dim graphDef As Graphs.APContinuousReportGraphDef

		For Each graphDef In itsGraphTemplates
			If Not graphDef.RuntimeGraph Then
				Return True
			End If
		Next

		Return False
	End Function


	Public Sub MakeAllGraphsRuntimeGraphs()
		' Makes all graphs part of the run runtime graphs.

		Dim graphDef As Graphs.APContinuousReportGraphDef

		For Each graphDef In itsGraphTemplates
			graphDef.RuntimeGraph = True
		Next
	End Sub


	Public Sub RemoveNonRuntimeGraphs()
		' Removes any non-runtime graphs from the run.

		Dim gdList As ArrayList = New ArrayList
		Dim graphDef As Graphs.APContinuousReportGraphDef

		For Each graphDef In itsGraphTemplates
			If Not graphDef.RuntimeGraph Then
				gdList.Add(graphDef)
			End If
		Next

		For Each graphDef In gdList
			itsGraphTemplates.Remove(graphDef)
		Next
	End Sub


	Private Sub initializeGraphsForRun()
		Dim writer As StreamWriter = Nothing

		Try
			Dim graphDefPath As String = Path.Combine(model.PathName, "graph.def")
			writer = New StreamWriter(graphDefPath, False, EncodingFormat)
			Dim graphDef As Graphs.APContinuousReportGraphDef

			For Each graphDef In itsGraphTemplates
				' write the graphDef out, then add the file name to graph.def
				graphDef.WriteReportDefinition(model)
				writer.WriteLine(graphDef.ReportDefinitionFileName)
			Next
		Catch ex As Exception
			Dim str As String
			str = "Error setting up graphs for run" + Chr(13) + _
				   "==== Unable to set up graphs for run ===========================================" + Chr(13) + _
				   ex.Message + Chr(13) + _
				   "============================================================================="
			APRun.updateUI(runWindow, str, APRun.Control.OutputAndWarning)
		Finally
			If Not IsNothing(writer) Then
				writer.Flush()
				writer.Close()
			End If
		End Try
	End Sub


	Private Sub saveGraphsForRun()
		' Saves graphs for the run if we have any graphs in our itsGraphTemplates graph collection.

		If Me.itsGraphTemplates.Count > 0 Then
			Dim fileName As String
			Dim graphDefFileName As String
			Dim g As Graphs.APContinuousReportGraph
			Dim graphDef As Graphs.APContinuousReportGraphDef
			Dim str As String

			Try
				' make graphs if any graphs were added but not exported
				' export the added graph to it's graph def file ONLY if the controller was
				' able to write it during the run
				If Not abort And Not halt Then
					str = "Saving graphs..."
					APRun.updateUI(runWindow, str, APRun.Control.Status)
					APRun.updateUI(runWindow, Chr(13) + str, APRun.Control.Output)

					' Flush any remaining buffered data from runtime graphs to disk
					For Each g In itsGraphs
						g.Flush()
					Next

					'  look through the graph def collection, if the file exists
					'  and not included in the graph collection, add it
					For Each graphDef In itsGraphTemplates
						If Not itsGraphs.Contains(graphDef) Then
							' Is there an existing graph file for the graph definition.
							' If so, read in the file and add the graph to the runview
							graphDefFileName = Path.Combine(Me.outputDir, graphDef.ReportDefinitionFileName)
							If File.Exists(graphDefFileName) Then

								' create a new grpahTemplate, set the appropriate properites, and read in the file
								g = New Graphs.APContinuousReportGraph()
								AddHandler g.Samples.HasExcludedSamplesChanged, AddressOf OnHasExcludedSamplesChanged
								g.ApplyTemplate(graphDef)
								g.ChartData.Start = Me.itsModel.GetStartDate()
								g.File.DirectoryName = Me.outputDir

								g.Import(graphDefFileName)

								' add the graph to the graphCollection
								Me.itsGraphs.Add(g)
							End If
						End If
					Next

					For Each g In itsGraphs
						If g.ChartData.HasChart Then g.ChartData.Import(g.ChartData.Chart)

						g.File.Save()
					Next
					APRun.updateUI(runWindow, Chr(13) + "Done saving graphs.", APRun.Control.Output)
				End If

			Catch ex As Exception
				str = "An error occured while saving graphs for model run: " + ex.Message
				APRun.updateUI(runWindow, Chr(13) + str, APRun.Control.OutputAndWarning)
			Finally
				For Each graphDef In itsGraphTemplates
					graphDefFileName = Path.Combine(Me.outputDir, graphDef.ReportDefinitionFileName)
					fileName = Path.Combine(itsModel.PathName, graphDef.ReportDefinitionFileName)

					If File.Exists(graphDefFileName) Then
						Try
							File.Delete(graphDefFileName)
						Catch ex As Exception
						End Try
					End If

					If File.Exists(fileName) Then
						Try
							File.Delete(fileName)
						Catch ex As Exception
						End Try
					End If
				Next
			End Try

		End If

		Me.itsGraphs.Clear()
	End Sub

	Private Sub OnHasExcludedSamplesChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim c As Graphs.APGraph.SampleCollection = CType(sender, APGraph.SampleCollection)
		Dim g As Graphs.APGraph = c.Graph

		If c.HasExcludedSamples Then
			Dim str As String

			str = String.Format("WARNING- Unable to add more samples to '{0},' the limit of {1} sample times has been reached.{2}", g.Name, g.SampleTimes.Count, ControlChars.Cr)

			APRun.updateUI(runWindow, str, APRun.Control.Warning)
			If Not IsNothing(Me.itsWarningFile) Then
				Me.itsWarningFile.Write(str)
			End If
		End If
	End Sub

	Public Sub simulate()
		' Can be called using thread so it will not hang the UI.
		Dim strMsg As String

		Dim numRuns As Integer = 1
		Dim run As Integer
		Dim seed As Long
		If model.RunType = APRuntype.ConfidenceRun Then
			numRuns = model.numberOfRuns
		End If

		' Start SimController the number of times requested
		seed = -model.seedIncrement
		For run = 1 To numRuns
			If abort Then Exit For
			If halt Then Exit For
			'  reset the connection
			server = Nothing
			runNumber = run
			If model.RunType = APRuntype.ConfidenceRun Then
				seed += model.seedIncrement
				'  write out the seed and update the execution output.
				Dim writer As New StreamWriter(model.PathName + "\autostat.def", False, EncodingFormat)
				writer.WriteLine("STARTSEED" + Chr(9) + seed.ToString() + Chr(9) + (runNumber - 1).ToString())
				writer.Close()

				If runNumber > 1 Then APRun.updateUI(runWindow, Chr(13) + Chr(13), APRun.Control.OutputAndWarning)
				strMsg = "Making run " + model.confRunName + " " + numRuns.ToString() + " " + model.seedIncrement.ToString() + "_" + runNumber.ToString() + Chr(13)
				APRun.updateUI(runWindow, strMsg, APRun.Control.OutputAndWarning)
				Thread.Sleep(0)
			End If

			If localRun = False Then
				If connectToProcServer() = False Then
					APRun.updateUI(runWindow, "Run failed:  Unable to Connect to the Process Server.", APRun.Control.OutputAndWarning)

					Me.halt = True
					Exit For
				End If
			End If

			' Initialize the list of graphs we'll be creating data for during the run
			Me.initializeGraphsForRun()

			' Create a thread for the model
			modelThread = New System.Threading.Thread(AddressOf startModel)
			modelThread.Start()

			startServer()

			processSimulationIO()

			' close the connection
			closeCommunication()
			closeAllFiles()

			' Save information about any runtime graphs
			Me.saveGraphsForRun()

		Next run

		'  if a model was aborted because authorization failed,
		'   and retries are enabled, wait and try again
		If abort AndAlso retry AndAlso Me.authRetryCount < 5 Then
			Me.authRetryCount += 1
			abort = False
			retry = False
			runWindow.Visible = True
			runWindow.Activate()
			Dim str As String = vbCr + "==== Attempting to re-start simulation ======================================" + vbCr + vbCr
			APRun.updateUI(runWindow, str, APRun.Control.OutputAndWarning)
			simulate()
			Exit Sub
		End If

		' Move the 'replications' to their final resting place.
		If model.RunType = APRuntype.ConfidenceRun AndAlso Not abort AndAlso Not halt Then
			MakeMReps()
		End If

		' make sure the cancel button is diasabled and the execution status is not set to paused
		APRun.updateCmdBtns(runWindow, False, False, False)

		' Provide the user with a place to click on the results.
		strMsg = "Finished"

		If Not abort AndAlso Not halt Then
			strMsg = strMsg + ". To view all results for this run, go to the model's Results tab."
		End If

		APRun.updateUI(runWindow, strMsg, APRun.Control.Status)

		OnFinished(model.PathName)
		Try
			APRun.simFinished(runWindow, abort)
		Catch ex As Exception
			'called by an external agent.
		End Try
	End Sub

	Protected Sub OnFinished(ByVal modelPath As String)
		RaiseEvent finished(modelPath, Me)
	End Sub
	'---------------------------------------------------------
	'	Private Methods
	'---------------------------------------------------------

	Public Function MakeMReps() As Boolean
		'  if this is a mutlirep run, move the nrds to their final resting place


		APRun.updateUI(runWindow, Chr(13) + Chr(13) + "Finished making all runs.", APRun.Control.Output)
		APRun.updateUI(runWindow, "Making summary reports", APRun.Control.Status)
		APRun.updateUI(runWindow, Chr(13) + Chr(13) + "Making summary reports.", APRun.Control.Output)

		' we originally sent the reports to the root of the model directory in order for SimController to find them.
		' now that SimController is finished the reports need to be moved to the nrd folder.  If the folder is not
		' there it is created for the user.

		Dim excelApplication As Excel.Application = Nothing

		Try

			excelApplication = New Excel.ApplicationClass()
			excelApplication.Application.Visible = False
			Dim excelversion As Double = XLVersion.ConvertExcelVersion(excelApplication.Version)
			' Open the workbook
			Dim workbook As Excel.Workbook
			workbook = excelApplication.Workbooks.Open(APAddIn.ReportViewer(excelversion))
			workbook.RunAutoMacros(Excel.XlRunAutoMacro.xlAutoOpen)

			' run the macro
			excelApplication.Run(APAddIn.GetOLEAction(APAddIn.AddInType.ASIMain, APAddIn.OLEAction.MakeCfdFromAllNRDs, excelversion), _
										model.pathWithoutASD, confidenceRunPath(True), _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
										Missing.Value, Missing.Value, Missing.Value, Missing.Value)

			workbook.Saved = True
			workbook.Close()

			'Release the sheet manager com object
			APExcelMgr.releaseExcelObject(excelApplication, True)

			excelApplication = Nothing

		Catch ex As Exception

			APRun.updateUI(runWindow, Chr(13) + "Failed to make summary reports.", APRun.Control.Output)
			APRun.updateUI(runWindow, "Failed to make summary reports.", APRun.Control.Status)
			If Not IsNothing(excelApplication) Then
				APExcelMgr.releaseExcelObject(excelApplication, True)
			End If
			Return False
		End Try

		APRun.updateUI(runWindow, Chr(13) + "Done making summary reports.", APRun.Control.Output)

		'Fire the garbage collector to clear up the excel objects
		APExcelMgr.garbageCollector()
		Thread.Sleep(0)

		Return True

	End Function

	Private Sub startModel()
		' Start the model in a separate thread
		Dim processToRun As String = ""
		Dim argString As String = ""

		' Fill in the path to asap.exe
		If itsModel.runDebug Then
			If itsModel.runTimeChecks Then
				processToRun = processToRun + "asapgc"
			Else
				processToRun = processToRun + "asapg"
			End If

			If itsModel.breakPoint Then
				' turn on breakpoints,
				argString = argString + " -B"
			End If
		Else
			processToRun = processToRun + "asap"
		End If

		If itsLocalRunFlag Then
			processToRun = (APEnvironment.ASIEnvVar + "\bin\" + processToRun + ".exe").Replace("\"c, Path.DirectorySeparatorChar)
			argString = argString + " -l"
		Else
			processToRun = "./" + processToRun

			'change control flags
			argString = argString + " -s"
		End If

		' Get the ip address and port number of the server from SimController
		' this assumes we have a server available and have made the connection
		' i'm not sure what happens if we are using the process server and don't
		' have a server.
		Do While IsNothing(server)
			Try
				Thread.Sleep(500)
			Catch ex As Exception
			End Try
		Loop

		Dim theIPAddress As String
		Dim thePort As String

		Try
			theIPAddress = CType(server.LocalEndpoint, IPEndPoint).Address.ToString()
			thePort = CType(server.LocalEndpoint, IPEndPoint).Port.ToString()
			argString = argString + theIPAddress + ":" + thePort
		Catch ex As Exception
			issueMessage("Unexpected error occurred when attempting to get IP address and port.", MsgBoxStyle.Critical, "Can't Start SimController run", 1003)
			killSimulation()
			Exit Sub
		End Try

		If itsModel.runLength > 0.0 Then
			argString = argString + " -d" + itsModel.runLength.ToString()
		End If

		'     pass the encoding format to our instance of SimController
		If itsModel.EncodingFormat = "UTF-16 Little Endian" Then
			argString += " -u16"
		Else
			argString += " -u8"
		End If

		' pass in any comment the user wants to attach
		If itsModel.Comment.Trim <> "" Then
			argString = argString & " -c""" & itsModel.Comment.Replace("""", "") & """"
		End If

		Select Case itsModel.RunType
			Case APRuntype.NamedRun
				' Set the ouputDir to the namedRun path and set the outputDir to whatever
				' by appending the namedRun path to the model path
				outputDir = itsModel.namedRunPath()
				argString = argString + " " + Chr(34) + "-o" + outputDir + Chr(34)

			Case APRuntype.ConfidenceRun
				'  Add the control flag for multirep runs so AsiSim can generate
				'  upadtes made to the autostat.def
				'  set the output dir to the temp directory
				'  add arguments for the seed and run type
				argString = argString + " -M"
				argString = argString + " " + Chr(34) + "-o" + confidenceRunPath() + Chr(34)

				' there may be other model types we want to do something with here
			Case APRuntype.Standard
		End Select

		argString = argString + " " + Chr(34) + itsModel.pathWithoutASD + Chr(34)

		' given everything time to get ready
		Thread.Sleep(0)

		If localRun Then

			' create a new process startInfo object
			Dim startInfo As ProcessStartInfo = New ProcessStartInfo(processToRun, argString)
			startInfo.CreateNoWindow = True
			startInfo.UseShellExecute = False

			' create a process to run SimController
			Dim p As System.Diagnostics.Process

			' start the model in the new process
			Try
				p = System.Diagnostics.Process.Start(startInfo)
			Catch ex As Exception
				If TypeOf ex Is Win32Exception AndAlso APEnvironment.APX64Installed Then
					issueMessage(Global.ZalvaNexAP.Applications.Common.APMessages.CantRunX64OnWin32(ex.Message), MsgBoxStyle.Critical, "Can't Start Model Run", 1003)
				Else
					issueMessage(Global.ZalvaNexAP.Applications.Common.APMessages.CantStartModelRun(ex.Message), MsgBoxStyle.Critical, "Can't Start Model Run", 1003)
				End If
				killSimulation()
				Exit Sub
			End Try
		Else
			Try
				If IsNothing(procServDataOut) Then
					Throw New System.NotSupportedException("The Controller was unable to connect to the ZalvaNex AP Process Server." + vbCr + "Check the ZalvaNex AP Process Server to verify that it is running.")
				End If

				Dim theString As String = processToRun + argString + vbNullChar
				Dim strLength As Integer = theString.Length
				Dim strLengthComp As Integer = Not strLength

				Try
					procServDataOut.WriteInt(strLength)
					procServDataOut.WriteInt(strLengthComp)
					procServDataOut.WriteString(theString)
					procServDataOut.Flush()
				Catch ex As Exception
					Throw New System.NotSupportedException("The Controller was unable to write to the ZalvaNex AP Process Server.")
				End Try

				Dim returnCode As String


				Try
					returnCode = CStr(procServDataIn.Read())
					Thread.Sleep(0)
				Catch ex As Exception
					Throw New System.NotSupportedException("The ZalvaNex AP Process Server failed to respond to the run request.")
				End Try

				disconnectFromProcServer()
				If returnCode <> "0" Then
					' Something bad has happened
					Throw New System.NotSupportedException("The ZalvaNex AP Process Server failed to create a connection to the client.")
				End If

			Catch ex As Exception
				issueMessage(ex.Message, MsgBoxStyle.Critical, "Run Failed to Start", 1004)
				killSimulation()
				Exit Sub
			End Try
		End If

	End Sub


	Private Function disconnectFromProcServer() As Boolean
		If Not IsNothing(procServerSocket) Then
			Try
				procServDataIn = Nothing
				procServDataOut = Nothing
				procServerSocket.Close()
				procServerSocket = Nothing
			Catch ex As Exception
				Return False
			End Try
		End If
		Return True
	End Function

	Private Function connectToProcServer() As Boolean

		Try
			' First get the information about the process server
			Dim theName As String = String.Empty
			Dim thePort As String = String.Empty
			parseServerForNameAndPort(itsModel.server, theName, thePort)

			'   Retrieve the IPAddress for the server and connect the client via a socket
			procIPAddress = Dns.GetHostEntry(theName).AddressList(0)
			Dim endPoint As New IPEndPoint(procIPAddress, Convert.ToInt32(thePort))
			procServerSocket = New Socket(endPoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

			procServerSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveTimeout, 15000)
			procServerSocket.Connect(endPoint)

			procServDataIn = New APBinaryReader(New NetworkStream(procServerSocket))
			procServDataOut = New APBinaryWriter(New NetworkStream(procServerSocket))


		Catch ex As Exception
			issueMessage("Unable to connect to process server." + vbCr + ex.Message, MsgBoxStyle.Critical, "Connection Failed", 1005)
			Return False
		End Try

		' Everything worked
		Return True

	End Function

	Private Sub startServer()
		' Establish a server for SimController to contact when it starts
		Dim newServer As TCPListener


		Try
			' Set the server IPAddress to something bogus, so we know we didn't find a real one.
			IPAddress = Nothing

			If localRun OrElse Net.IPAddress.IsLoopback(procIPAddress) Then
				'Look for localhost to use when connecting to a local machine, or to a process server on the loopback
				IPAddress = IPAddress.Parse("127.0.0.1")
			Else
				'Look for the first InterNetwork Address
				Dim ip As IPAddress
				Dim AddressList() As IPAddress = Dns.GetHostEntry(Dns.GetHostName()).AddressList

				For Each ip In AddressList
					If ip.AddressFamily.ToString = "InterNetwork" Then
						IPAddress = ip
						Exit For
					End If
				Next

				If IsNothing(IPAddress) Then
					'No Internetwork address found, use the first address as a default
					IPAddress = Dns.GetHostEntry(Dns.GetHostName()).AddressList(0)
				End If
			End If

			' create a new server for SimController to call back to.
			' Listen on the next available port
			newServer = New TCPListener(IPAddress, 0)
			newServer.Start()
			server = newServer
			Me.serverSocket = newServer.AcceptSocket()
			newServer.Stop()
			Thread.Sleep(0)
		Catch ex As Exception
			If Not abort Then
				issueMessage("Unable to start socket: " + Chr(13) + ex.Message, MsgBoxStyle.Critical, "Can't Establish Connection", 1006)
				killSimulation()
			End If
		End Try
	End Sub

	Private Sub processSimulationIO()
		' Responds and send commands using the serverSocket
		Dim strText As String
		Dim ba() As Byte
		Dim bytesRead As Integer
		Dim cmd As Integer
		Dim curHandle As Integer
		Dim tempHandle As Integer
		Dim newFileName As String
		Dim objStream As NetworkStream
		Dim ioHandle As Integer
		Dim strlen As Integer
		Dim err As Integer
		Dim writeMessageFile As Boolean
		Dim modelName As String

		If IsNothing(Me.serverSocket) Then Exit Sub
		objStream = New NetworkStream(Me.serverSocket, System.IO.FileAccess.ReadWrite, True)
		Me.servDataIn = New APBinaryReader(objStream)
		Me.servDataOut = New APBinaryWriter(objStream)

		strText = ""
		curHandle = 0

		writeMessageFile = False
		Try
			If Not Directory.Exists(Me.outputDir) Then
				Directory.CreateDirectory(Me.outputDir)
			End If
			Dim fileName As String = Me.outputDir + "\" + modelNameFromPath(model.PathName)
			outputFile = New StreamWriter(fileName & ".output", False, EncodingFormat)
			warningFile = New StreamWriter(fileName & ".warning", False, EncodingFormat)

			If Not localRun Then
				messageFile = New StreamWriter(fileName & ".message", False, EncodingFormat)
				writeMessageFile = True
			End If

		Catch ex As Exception
			' This should never happen.  If it does we need to abort the run?
			MsgBox("Unable to create standard text files." + Chr(13) + ex.ToString(), MsgBoxStyle.Critical, "SimController")
			Exit Sub
		End Try

		Try
			While True
				Thread.Sleep(0)

				cmd = Me.servDataIn.ReadInt()

				Select Case cmd
					Case 0 'Output authorization status message
						strlen = Me.servDataIn.ReadInt()
						err = Me.servDataIn.ReadInt()

						If err = 0 Then ' authorization has failed
							issueMessage("Authorization has failed.", MsgBoxStyle.Critical, "SimController", 1007)
							Me.abort = True
							Exit Try

						ElseIf err = 1 OrElse err = 2 Then
							'authorization failure - report the machine ID and version
							Dim lenMAC As Integer = Me.servDataIn.ReadInt()
							ba = New Byte(lenMAC - 1) {}
							Dim MAC As String = Me.servDataIn.ReadUTF8(ba, lenMAC)

							Dim lenVersion As Integer = Me.servDataIn.ReadInt()
							ba = New Byte(lenVersion - 1) {}
							Dim Version As String = Me.servDataIn.ReadUTF8(ba, lenVersion)

							If Not runModelThenExit Then
								' make it so they see only what we want them to see
								runWindow.Visible = False
								If Me.localRun Then
									Beep()
									retry = AuthorizeZalvaNexAP(True, MAC, formatVersion(Version))
								Else
									If err = 1 Then
										issueMessage("Authorization has failed .  Bad PassWords." + Chr(13) + "Machine ID = " + MAC + Chr(13) + "Version = " + Version, MsgBoxStyle.Exclamation, "SimController", 0)
									Else
										issueMessage("Authorization has failed .  No passfile." + Chr(13) + "Machine ID = " + MAC + Chr(13) + "Version = " + Version, MsgBoxStyle.Exclamation, "SimController", 0)
									End If
								End If
							Else
								Environment.ExitCode = 1007
							End If
							Me.abort = True
							Exit Try
						ElseIf err = 3 Then
							issueMessage("Authorization has failed.  Server is not licensed for this product.", MsgBoxStyle.Exclamation, "SimController", 1007)
							Me.abort = True
							Exit Try
						ElseIf err = 4 Then
							issueMessage("Authorization has failed.  The license server machine could not be found on the network.", MsgBoxStyle.Exclamation, "SimController", 1007)
							Me.abort = True
							Exit Try
						ElseIf err = 5 Then
							issueMessage("Authorization has failed.  The license server machine was found on the network, but no connection was possible.", MsgBoxStyle.Exclamation, "SimController", 1007)
							Me.abort = True
							Exit Try
						ElseIf err = 7 Then
							issueMessage("Authorization has failed.  All licenses are in use.", MsgBoxStyle.Information, "SimController", 1007)
							Me.abort = True
							Exit Try
						ElseIf err = 8 Then
							issueMessage("Authorization has failed.  No key was found.", MsgBoxStyle.Exclamation, "SimController", 1007)
							Me.abort = True
							Exit Try
						ElseIf err = 10 Then
							' Net license is pooled - could not go in to the license pool
							strText = "Waiting for license to become available..." + vbCr
							APRun.updateUI(runWindow, strText, APRun.Control.OutputAndWarning)
						Else
							If err = 11 Then      'TQL hardware key unpooled - someone using it 
								strText = Chr(13) + _
									   "========================================================================" + Chr(13) + _
									   "Unable to Authorize at this time." + vbCrLf + _
									   Chr(9) + "All ZalvaNexAP Hardware Key Licenses (1) are currently in use." + Chr(13) + _
									   "========================================================================"
								APRun.updateUI(runWindow, strText, APRun.Control.OutputAndWarning)
								halt = True
								Exit Try
							Else
								' Should NEVER see this.
								Throw (New NotSupportedException("Unknown error received from server.  The simulation or server has failed."))
							End If
						End If

					Case 1 ' output stream
						ioHandle = Me.servDataIn.ReadInt() 'ioHandle - for now we know where to write both
						err = Me.servDataIn.ReadInt() ' Command type.
						If err = 1 Then 'output
							strlen = Me.servDataIn.ReadInt()
							ba = New Byte(strlen - 2) {}
							curHandle = Me.servDataIn.ReadByte()
							strText = Me.servDataIn.ReadUTF8(ba, strlen - 1)

							If curHandle = 1 Then
								APRun.updateUI(runWindow, strText, APRun.Control.Output)
								Me.outputFile.Write(strText)
							ElseIf curHandle = 2 Then
								If writeMessageFile Then
									Me.messageFile.Write(strText)
								End If
							ElseIf curHandle = 3 Then
								APRun.updateUI(runWindow, strText, APRun.Control.Warning)
								Me.warningFile.Write(strText)
							End If

						ElseIf err = 2 Then ' output a graph
							Me.addGraph()
						ElseIf err = 3 Then ' send graph data to a graph
							Me.addDataToGraph()
						ElseIf err = 4 Then ' progress update
							Dim ProgressCount As Integer = Me.servDataIn.ReadInt
							Dim ProgressVal As Integer = Me.servDataIn.ReadByte

							APRun.updateUI(runWindow, ProgressVal, APRun.Control.Progress)

						ElseIf err = 5 Then ' status text update.
							Dim statusCount As Integer = Me.servDataIn.ReadInt
							Dim status As String = Me.servDataIn.readASIString()
							APRun.updateUI(runWindow, status, APRun.Control.Status)
						End If

					Case 6, 7
						' nothing to do

					Case 8 'clean finish
						'  update UI writes to the Console box
						APRun.updateUI(runWindow, "Simulation complete." + Chr(13), APRun.Control.OutputAndWarning)
						Exit Try

					Case 13 ' early finish
						'  update UI writes to the Console box
						strText = Chr(13) + "ZalvaNexAP has exited the simulation early.  Please review the warnings to determine why."
						APRun.updateUI(runWindow, strText + Chr(13), APRun.Control.OutputAndWarning)
						Exit Try

					Case 21 ' SimController request a file pointer for an input file, we should try to open it and give them a file ptr
						While (paused) ' wait while the run is paused
							Try
								Thread.Sleep(1000)
							Catch ex As Exception
							End Try
						End While

						strlen = Me.servDataIn.ReadInt()
						ba = New Byte(strlen - 1) {}

						'Read the file name.  This may include a leading slash '\' or forward slash '/'.  If there is no leading
						'slash, assume that the file is located in the modelPath.

						modelName = servDataIn.ReadUTF8(ba, strlen)
						newFileName = convertForwardToBackSlashes(modelName)

						Dim lastSlash As Integer = newFileName.LastIndexOf("\")
						If lastSlash < 1 Then
							newFileName = model.pathWithoutASD + "\" + newFileName
						End If

						tempHandle = 0
						If File.Exists(newFileName) Then

							tempHandle = openFileList.add(newFileName, modelName, FileMode.Open)

						End If

						waitAndSetSending()
						' write out the command set, file found and the temp handle in case the file didn't open
						Me.servDataOut.WriteInt(20)
						Me.servDataOut.WriteInt(1)
						Me.servDataOut.WriteByte(tempHandle)
						Me.servDataOut.Flush()
						Me.sendingData = False

					Case 22, 23 'create (22) or append to (23) a file for a cfd file or a report file, in the run's output folder
						While (paused) ' wait while the run is paused
							Try
								Thread.Sleep(1000)
							Catch ex As Exception
							End Try
						End While

						strlen = Me.servDataIn.ReadInt()
						ba = New Byte(strlen - 1) {}

						modelName = servDataIn.ReadUTF8(ba, strlen)
						modelName = convertForwardToBackSlashes(modelName)
						newFileName = modelName

						'any path is dropped: the file goes in the output folder (the nrd folder of a named or confidence run)
						Dim lastSlash As Integer = newFileName.LastIndexOf("\")
						newFileName = outputDir + "\" + newFileName.Substring(lastSlash + 1)

						If cmd = 22 Then
							tempHandle = openFileList.add(newFileName, modelName, FileMode.Create)
						Else
							tempHandle = openFileList.add(newFileName, modelName, FileMode.Append)
						End If
						'  write out a zero for the file handle name and zero for length if we failed to create the file
						'  this error will happen when the .nrd file already exists, a previous run of the same confidence interval
						'  was stopped without being deleted then re-run
						If tempHandle < 1 Then
							waitAndSetSending()
							' write out the command set, file found and the temp handle in case the file didn't open
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.Flush()
							Me.sendingData = False
							Dim errMess As String = "processSimulationIO() - Invalid Request received, file already open " + cmd.ToString + "." + Chr(13)
							APRun.updateUI(runWindow, errMess, APRun.Control.OutputAndWarning)
						Else
							waitAndSetSending()
							' write out the command set, file found and the temp handle in case the file didn't open
							Me.servDataOut.WriteInt(20)
							Me.servDataOut.WriteInt(1)
							Me.servDataOut.WriteByte(tempHandle)
							Me.servDataOut.Flush()
							Me.sendingData = False

						End If
					Case 24 ' Read data from an open file and send it to SimController
						While (paused) ' wait while the run is paused
							Try
								Thread.Sleep(1000)
							Catch ex As Exception
							End Try
						End While

						Dim readlen As Integer
						readlen = Me.servDataIn.ReadInt()
						curHandle = Me.servDataIn.ReadByte()
						Dim bytesToRead As Integer = Me.servDataIn.ReadInt()
						Dim inputFile As FileStream = openFileList.getFile(curHandle) ' gets the open file for the handle.

						' notify SimController
						' set it now so that we can turn it off no matter what.
						waitAndSetSending()

						If Not IsNothing(inputFile) AndAlso inputFile.CanRead Then

							'create what will be my byte array of data 
							Try
								'  read the data from the current position of the file
								ba = New Byte(bytesToRead - 1) {}
								bytesRead = inputFile.Read(ba, 0, bytesToRead)

								If bytesRead < 0 Then
									bytesRead = 0
								End If

								If bytesRead < bytesToRead Then
									ReDim Preserve ba(bytesRead - 1)
								End If

								Me.servDataOut.WriteInt(19) 'file data command
								Me.servDataOut.WriteInt(bytesRead) 'write out the response from reading the file
								Me.servDataOut.WriteBytes(ba) 'write out the bytes.
								Me.servDataOut.Flush()
								Me.sendingData = False
							Catch ex As Exception
								APRun.updateUI(runWindow, "File read failed." + Chr(13) + ex.ToString() + "." + Chr(13), APRun.Control.OutputAndWarning)
								Me.servDataOut.WriteInt(0)
								Me.servDataOut.WriteInt(0)
								Me.servDataOut.Flush()
							End Try
						Else
							'  can't find the file or read from it, send back 0 bytes
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.Flush()

							APRun.updateUI(runWindow, "Unable to read from handle " + curHandle.ToString + "." + Chr(13), APRun.Control.OutputAndWarning)
						End If
						Me.sendingData = False
					Case 25 ' Write data to an existing file. 
						strlen = Me.servDataIn.ReadInt() ' the length of all of the data we will be writing 
						curHandle = Me.servDataIn.ReadByte() ' the file handle we should be writing to 

						ba = New Byte(strlen - 2) {} ' make my byte array
						Me.servDataIn.ReadBytes(ba, strlen - 1) ' fill my byte array up
						' now write it to the fileHandle
						Dim outputFile As FileStream = openFileList.getFile(curHandle)
						Try
							If IsNothing(outputFile) Then
								Throw New NotSupportedException
							End If
							outputFile.Write(ba, 0, ba.Length) ' write the bytes to the file
						Catch ex As Exception
							waitAndSetSending()
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.Flush()
							Me.sendingData = False
							Dim errMess As String = "Error attempting to write to file.  The file handle """ + curHandle.ToString + """ is invalid." + vbCr
							APRun.updateUI(runWindow, errMess, APRun.Control.OutputAndWarning)
							If writeMessageFile Then
								Me.messageFile.Write(errMess)
							End If
						End Try

					Case 26 ' Close an open file.
						' - if the handle belongs to a file that we opened, close it
						' - otherwise report the invalid handle

						strlen = Me.servDataIn.ReadInt() ' should be zero.
						curHandle = Me.servDataIn.ReadByte() 'the handle number

						Try
							If Not openFileList.closeFile(curHandle) Then
								'file not found, error condition
								Throw New NotSupportedException
							End If
						Catch ex As Exception
							waitAndSetSending()
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.WriteInt(0)
							Me.servDataOut.Flush()
							Me.sendingData = False
							Dim errMess As String = "Error attempting to cloase a file.  The file handle """ + curHandle.ToString + """ is invalid." + vbCr
							APRun.updateUI(runWindow, errMess, APRun.Control.OutputAndWarning)
							If writeMessageFile Then
								Me.messageFile.Write(errMess)
							End If
						End Try

						'Make directory request.
					Case 31

						APRun.updateUI(runWindow, "WARNING: Recieved Make Directory Request" + Chr(13), APRun.Control.OutputAndWarning)

						strlen = Me.servDataIn.ReadInt()
						ba = New Byte(strlen - 1) {}

						Dim dirName As String = Me.servDataIn.ReadUTF8(ba, strlen)

						'This command no longer supported

					Case 34
						APRun.updateUI(runWindow, "WARNING: Recieved Copy File Request" + Chr(13), APRun.Control.OutputAndWarning)
						Dim temp2 As Integer = Me.servDataIn.ReadInt

						Dim inFileNameLen As Integer = Me.servDataIn.ReadInt()
						ba = New Byte(inFileNameLen - 1) {}
						Dim InFileName As String = Me.servDataIn.ReadUTF8(ba, inFileNameLen)

						Dim outFileNameLen As Integer = Me.servDataIn.ReadInt()
						ba = New Byte(outFileNameLen - 1) {}
						Dim OutFileName As String = Me.servDataIn.ReadUTF8(ba, outFileNameLen)

						'This command no longer supported

					Case 37 ' SimController tests to see if a file exists.
						While (paused)
							Try
								Thread.Sleep(1000)
							Catch ex As Exception
							End Try
						End While

						Dim ExistsVal As Byte

						strlen = Me.servDataIn.ReadInt()
						ba = New Byte(strlen - 1) {}
						modelName = Me.servDataIn.ReadUTF8(ba, strlen)
						newFileName = convertForwardToBackSlashes(modelName)


						Dim lastSlash As Integer = newFileName.LastIndexOf("\")
						If lastSlash < 1 Then
							newFileName = outputDir + "\" + newFileName
						End If

						ExistsVal = CByte(IIf(System.IO.File.Exists(newFileName), 1, 0))

						' notify SimController
						' set it now so that we can turn it off no matter what.
						waitAndSetSending()

						servDataOut.WriteInt(37)
						Me.servDataOut.WriteInt(1)
						Me.servDataOut.WriteByte(ExistsVal)
						Me.servDataOut.Flush()
						Me.sendingData = False

					Case 2, 4, 5, 9, 11, 12, 14, 16 To 20, 27, 29, 30, 32, 33, 35, 36
						Throw (New NotSupportedException("Illegal command recieved from server."))
					Case Else
						Throw (New NotSupportedException("Illegal command recieved from server."))
				End Select
			End While
		Catch ex As Exception
			'are we stopping and need to cleanup or did something go wrong?
			If Me.abort = False AndAlso Me.halt = False Then
				If model.runDebug AndAlso model.breakPoint Then
					strText = Chr(13) + "DEBUG SESSION TERMINATED.  The simulation has been stopped."
				Else
					strText = Chr(13) + "==== ERROR ========================================================================================" + Chr(13) + "The ZalvaNexAP Executable has terminated abnormally.  The connection to the controller is closed." + Chr(13) + "==================================================================================================="
				End If

				APRun.updateUI(runWindow, strText, APRun.Control.OutputAndWarning)
			End If
			Me.halt = True
		End Try
	End Sub

	Private Sub waitAndSetSending()
		' wait until I'm not sending data, then claim the stream
		Do
			SyncLock sendLock
				If Not Me.sendingData Then
					Me.sendingData = True
					Exit Sub
				End If
			End SyncLock
			Thread.Sleep(0)
		Loop
	End Sub

	Private Sub closeCommunication()

		If Not IsNothing(Me.serverSocket) Then

			Try
				Me.servDataIn = Nothing
				Me.servDataOut = Nothing
				Me.serverSocket.Close()
				Me.serverSocket = Nothing
			Catch ex As Exception
			End Try

		End If
	End Sub

	Private Sub closeAllFiles()

		If Not IsNothing(Me.messageFile) Then
			Me.messageFile.Close()
			messageFile = Nothing
		End If

		If Not IsNothing(Me.warningFile) Then
			Me.warningFile.Close()
			warningFile = Nothing
		End If

		If Not IsNothing(Me.outputFile) Then
			Me.outputFile.Close()
			outputFile = Nothing
		End If

		'Closes all the open files
		Me.openFileList.closeAllFiles()

	End Sub

	Public Function confidenceRunPath(Optional ByVal cfdOnly As Boolean = False) As String
		'given a pathname, get the name of the file (parent dir) and make the cfd file name,
		'if prompt to save is false then add the nrd
		Dim cfdFilename As String
		cfdFilename = ""
		Dim lastSlash As Integer
		Dim path As String = model.PathName
		lastSlash = convertForwardToBackSlashes(path).LastIndexOf("\")
		'make the file path for simcontroller to write to.

		If lastSlash > 0 AndAlso lastSlash < path.Length Then

			cfdFilename = path.Substring(0, lastSlash + 1) 'File path model name
			cfdFilename += model.confRunName 'Model Name
			cfdFilename += "_" 'numReps
			cfdFilename += model.numberOfRuns.ToString()
			cfdFilename += "_"
			cfdFilename += model.seedIncrement.ToString() 'seed incriment
			cfdFilename += ".cfd"

			' should we append the nrd to the folder name
			If cfdOnly Then Return cfdFilename

			'Assume nrd only now
			cfdFilename += "\" 'directory slash
			cfdFilename += model.confRunName 'model 
			cfdFilename += "_" ' _
			cfdFilename += model.numberOfRuns.ToString() 'num reps
			cfdFilename += "_"
			cfdFilename += model.seedIncrement.ToString() 'seed
			cfdFilename += "_"
			cfdFilename += runNumber.ToString() 'run number
			cfdFilename += ".nrd"

			outputDir = cfdFilename
		End If

		Return cfdFilename

	End Function

	Public Sub resumeRun()
		'sends resume

		If Not IsNothing(Me.servDataOut) Then
			If Me.paused = False Then Exit Sub

			' wait until I'm not sending data
			waitAndSetSending()

			Try

				Me.sendingData = True
				Me.servDataOut.WriteInt(11)
				Me.servDataOut.WriteInt(0)
				Me.servDataOut.Flush()
			Catch ex As Exception
			Finally
				Me.sendingData = False
				APRun.updateUI(runWindow, "Running ...", APRun.Control.Status)
				APRun.updateCmdBtns(runWindow, False, True, True)
			End Try

			Me.paused = False
		End If
	End Sub
	Public Sub pauseRun()
		'sends pause

		If Not IsNothing(Me.servDataOut) Then
			If Me.paused = True Then Exit Sub

			waitAndSetSending() 'wait until I'm not sending data

			Me.paused = True

			Try

				Me.sendingData = True
				Me.servDataOut.WriteInt(10)
				Me.servDataOut.WriteInt(0)
				Me.servDataOut.Flush()
			Catch ex As Exception
			Finally
				Me.sendingData = False
				APRun.updateUI(runWindow, "Paused", APRun.Control.Status)
				APRun.updateCmdBtns(runWindow, True, False, True)
			End Try
		End If
	End Sub

	Public Sub stopRun()
		'sends stop; a paused run is resumed first so it can exit properly
		Me.halt = True
		If Not IsNothing(Me.servDataOut) Then
			If Me.paused = True Then
				Me.resumeRun() 'continue execution so we can properly exit
			End If

			waitAndSetSending() '  wait until I'm not sending data

			Try
				Me.sendingData = True
				Me.servDataOut.WriteInt(12)
				Me.servDataOut.WriteInt(0)
				Me.servDataOut.Flush()
			Catch ex As Exception
			Finally
				Me.sendingData = False
				APRun.updateCmdBtns(runWindow, False, False, False)
			End Try
		End If
	End Sub

	Public Shared Sub removeRunningModel(ByVal modelPath As String, ByVal simulation As APSimulation)
		Dim runningSims As ArrayList = ZalvaNexAP.RunningModels
		SyncLock runningSims.SyncRoot
			runningSims.Remove(simulation)
		End SyncLock

		If runModelThenExit Then
			mainForm.BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
		Else
			mainForm.RefreshModelFormIfNecessary(True)
		End If
	End Sub

	Public Shared Sub runAPModel(ByVal theTreeNode As APTreeNode)
		' Runs the model in a separate thread if necessary.

		Try
			mainForm.Cursor = Cursors.WaitCursor

			' Get the model to rerun and set up the command line to execute
			If IsNothing(theTreeNode) OrElse Not (TypeOf theTreeNode Is APModelNode) Then
				Exit Sub
			End If

			Dim theModel As APModel

			theModel = CType(theTreeNode, APModelNode).model

			theModel.SetPreferredResultsNodeName()

			Dim runningSims As ArrayList = ZalvaNexAP.RunningModels

			Dim runningAlready As Boolean
			Dim server As APServer
			Dim maxSupportedVersion As Integer
			Dim localRun As Boolean
			Dim unsupportedGraphs As Boolean

			runningAlready = False
			server = Nothing
			unsupportedGraphs = False
			maxSupportedVersion = 0

			' check for file names with non-ASCII characters
			If Not theModel.OptionsDef.AllAsciiFileNames Then
				issueMessage("The model contains a non-ASCII file name." + ControlChars.CrLf + _
							"ZalvaNex AP does not support non-ASCII characters in path and file names.", _
							MsgBoxStyle.Critical, "Unable to Run Model """ & theModel.Name & """", 1009)
				Exit Sub
			End If

			' this should be one last check that we are a valid model
			Dim itsAPModel As APModel = CType(theModel.Clone, APModel)
			Dim theSim As APSimulation = New APSimulation(itsAPModel)

			If theModel.server = "None" OrElse theModel.server = "" Then 'no server can reduce to openfilelist
				localRun = True
			Else
				localRun = False
			End If


			If Not localRun Then

				' look up the model's server in our list of available servers

				' did we specify a quoted option file somewhere in the path to .asd file and the server is also specified
				' if so, throw an error.

				If theModel.OptionsFile.IndexOf(" ") > 0 Then
					issueMessage("Models that contain spaces in the path name can't be run on a remote server." + vbCrLf + vbCrLf + "Model:   " + theModel.PathName + vbCrLf + "Server:   " + theModel.server, MsgBoxStyle.Exclamation, "SimController", 0)
					Exit Sub
				End If

				server = APServer.getServer(theModel.server, ZalvaNexAP.servers)
				Try
					Dim tempArray() As String = server.version.Split("."c)

					maxSupportedVersion = Integer.Parse(tempArray(0))
				Catch ex As Exception
				End Try

				If maxSupportedVersion < 8 AndAlso theSim.HasNonRuntimeGraphs Then
					unsupportedGraphs = True
				End If
			End If

			'   check to see if the model is in the simulation before we start it again

			If Not ZalvaNexAP.runModelThenExit Then ' If we aren't exiting after this model, or there will be no other models running
				SyncLock runningSims.SyncRoot
					If runningSims.Contains(theSim) Then
						runningAlready = True
						issueMessage("This simulation is currently running and may not be launched again until it is complete or is cancelled.", MsgBoxStyle.Information, "Simulation is already running", 0)
					End If
				End SyncLock

				If runningAlready Then
					' simulation is already running - do nothing
					Exit Sub
				End If

				If localRun Then
					If Not theModel.runDebug Then
						If Not IO.File.Exists(APEnvironment.ASIEnvVar + "\bin\asap.exe") Then
							issueMessage("Unable to start ZalvaNex AP run.  The '$ASI' environment variable is set" + vbCr + "to a directory that does not contain a complete ZalvaNex AP Installation." + vbCr + "The executable ""asap.exe"" is missing.", MsgBoxStyle.Critical, "$ASI = " + APEnvironment.ASIEnvVar, 0)
							Exit Sub
						End If
					End If
				Else
					If IsNothing(server) Then
						issueMessage("Could not find server """ + theModel.server + """ in server list.", MsgBoxStyle.Critical, "Server Not Defined", 0)
						Exit Sub
					End If


					If theModel.runDebug Then
						Dim question As String = "You have chosen to run the model in debug mode on the remote server """ + theModel.server + """." + vbCr + "Debug messages and breakpoints will display on the remote server but not on this local computer." + vbCr + "If the debug version of ZalvaNex AP is not installed on the remote server, the run will fail." + vbCr + vbCr + "Do you want to continue?"

						If issueMessage(question, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "SimController", 0) = MsgBoxResult.No Then
							Exit Sub
						End If
					End If 'debug and running on a remote server

					If unsupportedGraphs Then
						'Give the user a chance to not create any graphs in the run
						Dim result As DialogResult = MessageBox.Show(String.Format("You have at least one graph that cannot be generated. The remote server '{0}' that you are attempting to run the model with either does not support creating graphs that are not displayed at runtime or its version cannot be determined. " + vbCr + vbCr + _
										 "What would you like to do?" + vbCr + _
										 "     Yes:      " + vbTab + "Display all graphs as runtime graphs." + vbCr + _
										 "     No:       " + vbTab + "Only create the runtime graphs." + vbCr + _
										 "     Cancel:" + vbTab + "Abort the run." + vbCr, server.nameAndPort()), _
										 "SimController", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

						Select Case result
							Case DialogResult.Yes
								theSim.MakeAllGraphsRuntimeGraphs()
							Case DialogResult.No
								theSim.RemoveNonRuntimeGraphs()
							Case DialogResult.Cancel
								Exit Sub
						End Select
					End If
				End If

				If APExcel.ModelEditorOpenWithUnsavedChanges(theModel) AndAlso _
							   issueMessage("This model has been changed but not exported." + vbCr + _
										 "If you continue, it will run without the changes being used." + vbCr + _
										 "Do you want to continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "SimController", 0) = MsgBoxResult.No Then
					Exit Sub
				End If


				Dim resultsFolder As String

				If theModel.warnIfReportsExist Then
					resultsFolder = ""
					Dim strQuestion As String = """ already exists." & vbCr & "Rerunning will overwrite the previous results." & vbCr & "Do you want to continue?"

					If theModel.RunType = APRuntype.NamedRun Then
						resultsFolder = theModel.namedRunPath
						strQuestion = "The named run """ + resultsFolder + strQuestion
					ElseIf theModel.RunType = APRuntype.ConfidenceRun Then
						resultsFolder = theSim.confidenceRunPath(True)
						strQuestion = "The confidence run """ + resultsFolder + strQuestion
					End If

					If resultsFolder <> "" Then
						If Not Global.ZalvaNexAP.Applications.SimAppsSharedDefs.Common.EncodingFormats.IsASCII(resultsFolder) Then
							issueMessage(IIf(theModel.RunType = APRuntype.NamedRun, "The named run path is non-ASCII.", "The confidence run path is non-ASCII.") & ControlChars.CrLf & _
										 "ZalvaNex AP does not support non-ASCII characters in path and file names.", MsgBoxStyle.Critical, "Unable to Run Model """ & theModel.Name & """", 1009)
							Exit Sub
						End If

						If IO.Directory.Exists(resultsFolder) Then
							If issueMessage(strQuestion, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "SimController", 0) = MsgBoxResult.No Then
								Exit Sub
							End If
						End If

						theModel.warnIfReportsExist = False
					End If
				End If

				If APEnvironment.WarnIfGraphsToBuildNotFound(theModel, True) = DialogResult.Cancel Then
					Exit Sub
				End If

				'Verify that the static report viewer is not holding a file open before we run the model.
				'If the model is attempting to use it while it is open, errors could occur.
				If APExcel.CloseReportViewer(theModel) = MsgBoxResult.Cancel Then
					issueMessage("Unable to run the model while its static report viewer is open.", MsgBoxStyle.Exclamation, "SimController", 0)
					Exit Sub
				End If
			ElseIf unsupportedGraphs Then
				Environment.ExitCode = 1008
				Exit Sub
			End If

			' This code expects the model to be on a local file and not a network
			SyncLock runningSims.SyncRoot
				runningSims.Add(theSim)
			End SyncLock

			AddHandler theSim.finished, AddressOf APSimulation.removeRunningModel
			theSim.runWindow.Show()

			theSim.simThread = New System.Threading.Thread(AddressOf theSim.simulate)
			theSim.simThread.Start()

		Catch ex As Exception
			issueMessage("Exception encountered in runAPModel." & vbCr & ex.Message, MsgBoxStyle.Exclamation, "SimController", 1003)
		Finally
			mainForm.Cursor = Cursors.Default
		End Try

	End Sub

	Public Shared Sub parseServerForNameAndPort(ByVal theServer As String, ByRef theName As String, ByRef thePort As String)
		'Given a server string, parseServerForNameAndPort parses it into the server name and port number
		theName = ""
		thePort = ""

		Dim dashPos As Integer = theServer.LastIndexOf("-")

		'If no dash is found, no port is listed in the string, so just ignore the name
		If (dashPos > 0 AndAlso dashPos < theServer.Length) Then
			theName = theServer.Substring(0, dashPos)
			thePort = theServer.Substring(dashPos + 1)
		End If

	End Sub

End Class 'APSimulation
