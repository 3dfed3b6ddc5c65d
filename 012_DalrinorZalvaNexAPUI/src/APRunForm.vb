Imports System.ComponentModel
Imports System.Threading
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.OutputGen
Imports Dalrinor.ZalvaNexAP.Graphs
Imports Dalrinor.SimGUISharedDefs
Imports Dalrinor.SimGUISharedDefs.Diagnostics

''' <summary> the window for displaying run status and handling user run commands </summary>
Public Class APRunForm
	Inherits System.Windows.Forms.Form

	Private Delegate Sub AddGraphTabHandler(ByVal runWin As APRunForm, ByVal graph As APRuntimeGraph)

#Region " Properties "

	Private itsSimulation As APSimulation
	''' <summary> The simulation being run in the window </summary>
	Public Property simulation() As APSimulation
		Get
			Return itsSimulation
		End Get
		Set(ByVal value As APSimulation)
			itsSimulation = value
		End Set
	End Property

#End Region

#Region " Methods "
	Public Sub New(ByRef theSimulation As APSimulation)
		MyBase.New()

		itsSimulation = theSimulation

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		cmdEject.Enabled = True
		cmdPause.Enabled = True
		cmdStop.Enabled = True
		cmdPlay.Enabled = False
		' theSimulation must not be Nothing, because its model name is read here.
		lblStatus.Text = "Model """ & theSimulation.model.Name & """ Started...ZalvaNex AP Initializing."
	End Sub

	Private Sub cmdPlay_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlay.MouseUp
		' Only left-button releases act, and keyboard presses raise no MouseUp.
		If e.Button = MouseButtons.Left AndAlso Not IsNothing(simulation) Then
			simulation.resumeRun()
		End If
	End Sub

	Private Sub cmdPause_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPause.MouseUp
		If e.Button = MouseButtons.Left AndAlso Not IsNothing(simulation) Then
			simulation.pauseRun()
		End If
	End Sub

	Private Sub cmdStop_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdStop.MouseUp
		If e.Button = MouseButtons.Left AndAlso Not IsNothing(simulation) Then
			simulation.stopRun()
		End If
	End Sub

	Private Sub cmdEject_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdEject.MouseUp
		If e.Button = MouseButtons.Left Then
			' With a run attached, Eject stops it and sets abort but leaves the window open. Only
			' without a simulation does it close here.
			If Not IsNothing(simulation) Then
				simulation.stopRun()
				simulation.abort = True
			Else
				Me.Close()
			End If
		End If
	End Sub

	''' <summary>
	''' Whenever a simulation is attached, closing only asks it to die and cancels the close, so the
	''' window stays open. It can close only once simulation is Nothing.
	''' </summary>
	Private Sub APRunForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		If Not IsNothing(simulation) Then
			simulation.killSimulation()
			e.Cancel = True
		End If
	End Sub

#Region " Delegate Visible control support "

	''' <summary> Use a delegate to keep the visble property thread safe </summary>
	Delegate Function ThreadSafeVisibleGetDelegate() As Boolean

	''' <summary> Use a delegate to keep the visble property thread safe </summary>
	Delegate Sub ThreadSafeVisibleSetDelegate(ByVal value As Boolean)


	''' <summary> Visible is a common property/function called by other threads </summary>
	Public Property Visible() As Boolean
		Get
			' This property hides Form.Visible, so only calls made through an APRunForm reference
			' are marshalled. Calls through a Form or Control reference bypass it.
			Return ThreadSafeGetVisible()
		End Get
		Set(ByVal value As Boolean)
			ThreadSafeSetVisible(value)
		End Set
	End Property

	''' <summary> Use a delegate to keep the visble property thread safe </summary>
	Private Function ThreadSafeGetVisible() As Boolean
		If Me.InvokeRequired Then
			' Invoke blocks the caller and reruns this method on the UI thread, where
			' InvokeRequired is False and the base property is read. The Static delegate is built
			' once and reused.
			Static td As ThreadSafeVisibleGetDelegate = AddressOf ThreadSafeGetVisible
			Return CBool(Me.Invoke(td))
		Else
			Return MyBase.Visible
		End If
	End Function

	''' <summary> Use a delegate to keep the visble property thread safe </summary>
	Private Sub ThreadSafeSetVisible(ByVal value As Boolean)
		If Me.InvokeRequired Then
			Static td As ThreadSafeVisibleSetDelegate = AddressOf ThreadSafeSetVisible
			Me.Invoke(td, value)
		Else
			MyBase.Visible = value
		End If
	End Sub

	''' <summary> Use a delegate to keep the activate thread safe </summary>
	Delegate Sub ThreadSafeActivateDelegate()


	''' <summary> Activate is called by other threads </summary>
	Overloads Sub Activate()
		If Me.InvokeRequired Then
			Static td As ThreadSafeActivateDelegate = AddressOf Activate
			Me.Invoke(td)
		Else
			MyBase.Activate()
		End If
	End Sub

#End Region

	''' <summary> thread safe method to add a graph to a run window. </summary>
	Public Shared Sub AddGraphTab(ByVal runWin As APRunForm, ByVal graph As APRuntimeGraph)
		' runWin must not be Nothing. A graph whose name matches an existing graph tab, ignoring
		' case, is added to that tab. Only a newly created tab gets selected.
		If Not runWin.InvokeRequired Then
			Dim tp As APRuntimeGraphTabPage = Nothing
			For Each t As TabPage In runWin.TabControl1.TabPages
				If TypeOf t Is APRuntimeGraphTabPage AndAlso _
				 String.Compare(t.Text, graph.Name, True) = 0 Then
					tp = DirectCast(t, APRuntimeGraphTabPage)
					Exit For
				End If
			Next
			runWin.SuspendLayout()
			runWin.TabControl1.SuspendLayout()
			If tp Is Nothing Then
				tp = New APRuntimeGraphTabPage
				tp.Add(graph, Nothing)
				runWin.TabControl1.TabPages.Add(tp)
				runWin.TabControl1.SelectedTab = tp
			Else
				tp.Add(graph, Nothing)
			End If
			runWin.TabControl1.ResumeLayout()
			runWin.ResumeLayout()
		Else
			' Invoke blocks the calling thread until the tab has been added on the UI thread.
			Dim d As New AddGraphTabHandler(AddressOf AddGraphTab)
			runWin.Invoke(d, New Object() {runWin, graph})
		End If
	End Sub


#End Region


	Private Sub txtOutput_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtRunOutput.LinkClicked, txtWarnOutput.LinkClicked
		' A file link such as file:C:/My%20Dir/a.txt is first opened as file:C:/My Dir/a.txt, then
		' retried as written. The failure message shows the spaced form with the first error's
		' text.
		Dim hasSpaces As Boolean = e.LinkText.Contains("%20")
		Dim isFile As Boolean = e.LinkText.StartsWith("file:")
		Try
			If isFile AndAlso hasSpaces Then
				System.Diagnostics.Process.Start(e.LinkText.Replace("%20", " "))
				Exit Sub
			End If
			System.Diagnostics.Process.Start(e.LinkText)
		Catch ex As Exception
			If isFile AndAlso hasSpaces Then
				Try
					System.Diagnostics.Process.Start(e.LinkText)
					Exit Sub
				Catch ex1 As Exception
					MsgBox("Can't open link """ & e.LinkText.Replace("%20", " ") & """" & vbCrLf & vbCrLf & ex.Message, _
							 MsgBoxStyle.Exclamation, "Link Failed")
					Exit Sub
				End Try
			End If
			MsgBox("Can't open link """ & e.LinkText & """" & vbCrLf & vbCrLf & ex.Message, _
						MsgBoxStyle.Exclamation, "Link Failed")
		End Try
	End Sub

End Class
