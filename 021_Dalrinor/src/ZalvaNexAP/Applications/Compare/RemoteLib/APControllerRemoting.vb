' Holds the data exchanged with the comparison controller over .NET Remoting. APControllerInfo is
' passed by reference and keeps a list of root APControllerNode trees plus four selection strings,
' while the nodes are serializable values copied across. Model counts are computed recursively
' from the roots down. APRemoteConst supplies the shared names, a localhost TCP URL builder and a
' port derived from the current process id.
Namespace ZalvaNexAP.Applications.Compare.RemoteLib

	''' <summary>
	''' As a MarshalByRefObject, this instance is used by remote callers through a proxy rather than
	''' as a copy.
	''' </summary>
	Public Class APControllerInfo : Inherits MarshalByRefObject

#Region " Fields "
		Private MyAPControllerNodes As ArrayList = New ArrayList
		''' <summary>
		''' Four fixed slots: 0 left ID, 1 right ID, 2 left path, 3 right path; all start empty.
		''' </summary>
		Private MyAPComparSelInfo As String() = New String() {String.Empty, String.Empty, String.Empty, String.Empty}
#End Region ' Fields

#Region " Methods "

		''' <summary>
		''' Returns the live list, so callers that add to it or clear it change this object's
		''' contents.
		''' </summary>
		Public Function APControllerNodes() As ArrayList
			Return MyAPControllerNodes
		End Function

		Public Sub AddNode(ByVal theNode As APControllerNode)
			MyAPControllerNodes.Add(theNode)
		End Sub

		Public Sub Clear()
			MyAPControllerNodes.Clear()
		End Sub
#End Region ' Methods

#Region " Properties "

		''' <summary>
		''' Sum of each root node's ModelCount; zero when no nodes are held.
		''' </summary>
		Public ReadOnly Property ModelCount() As Integer
			Get
				Dim Result As Integer = 0
				Dim aNode As APControllerNode
				For Each aNode In MyAPControllerNodes
					Result += aNode.ModelCount
				Next
				Return Result
			End Get
		End Property

		Public Property SelectedLeftID() As String
			Get
				Return MyAPComparSelInfo(0)
			End Get
			Set(ByVal Value As String)
				MyAPComparSelInfo(0) = Value
			End Set
		End Property
		Public Property SelectedRightID() As String
			Get
				Return MyAPComparSelInfo(1)
			End Get
			Set(ByVal Value As String)
				MyAPComparSelInfo(1) = Value
			End Set
		End Property
		Public Property SelectedLeftPath() As String
			Get
				Return MyAPComparSelInfo(2)
			End Get
			Set(ByVal Value As String)
				MyAPComparSelInfo(2) = Value
			End Set
		End Property
		Public Property SelectedRightPath() As String
			Get
				Return MyAPComparSelInfo(3)
			End Get
			Set(ByVal Value As String)
				MyAPComparSelInfo(3) = Value
			End Set
		End Property
#End Region ' Properties

	End Class

	' Handed to the controller's information object as a value: its channel deserializes no remote
	' object references (TypeFilterLevel.Low).
	<Serializable()> Public Class APControllerNode

#Region " Constructors "

		Public Sub New()
		End Sub

		Public Sub New(ByVal theName As String, ByVal thePath As String, ByVal theType As NodeType)
			MyName = theName
			MyPath = thePath
			MyType = theType
		End Sub

#End Region ' Constructors

#Region " Enums "

		Public Enum NodeType
			Project
			Folder
			Model
			Unknown
		End Enum

#End Region ' Enums

#Region " Fields "

		Private MyName As String = String.Empty
		Private MyPath As String = String.Empty
		Private MyType As NodeType = NodeType.Unknown
		Private MyNodes As ArrayList = New ArrayList
		Private MyExpandedFlag As Boolean = False

#End Region ' Fields

#Region " Properties "

		Public Property Type() As NodeType
			Get
				Return MyType
			End Get
			Set(ByVal Value As NodeType)
				MyType = Value
			End Set
		End Property

		Public Property Name() As String
			Get
				Return MyName
			End Get
			Set(ByVal Value As String)
				MyName = Value
			End Set
		End Property

		Public Property Path() As String
			Get
				Return MyPath
			End Get
			Set(ByVal Value As String)
				MyPath = Value
			End Set
		End Property

#End Region ' Properties

#Region " Methods "

		''' <summary>
		''' Returns the name, so the node reads as its name wherever it is turned into text.
		''' </summary>
		Public Overloads Overrides Function ToString() As String
			Return MyName
		End Function

#End Region ' Methods

#Region " Properties "

		''' <summary>
		''' Children are added by changing this list; the property itself cannot be replaced.
		''' </summary>
		Public ReadOnly Property Nodes() As ArrayList
			Get
				Return MyNodes
			End Get
		End Property

		Public Property IsExpanded() As Boolean
			Get
				Return MyExpandedFlag
			End Get
			Set(ByVal Value As Boolean)
				MyExpandedFlag = Value
			End Set
		End Property

		Public ReadOnly Property ModelCount() As Integer
			Get
				' A model counts as 1 without its Nodes being examined; any other type sums its
				' children recursively. Example: a project holding one model and a folder with two
				' models gives 3, and an empty folder gives 0.
				If Type = NodeType.Model Then
					Return 1
				Else
					Dim Result As Integer = 0
					Dim aNode As APControllerNode
					For Each aNode In MyNodes
						Result += aNode.ModelCount()
					Next
					Return Result
				End If
			End Get
		End Property

#End Region ' Properties

	End Class

	Public Class APRemoteConst

		Public Const Port As String = "port"
		Public Const Name As String = "name"
		Public Const RemoteName As String = "ZalvaNexAPController"
		Public Const LaunchCode As String = "CPE-1704-TKS"
		Public Const MIN_PORT_NUM As Integer = 49200
		Public Const MAX_PORT_NUM As Integer = 65500
		''' <summary>
		''' 16300, the largest offset that keeps MIN_PORT_NUM plus the offset within MAX_PORT_NUM.
		''' </summary>
		Public Const PORT_RANGE As Integer = MAX_PORT_NUM - MIN_PORT_NUM

		Public Shared Function ServerURL(ByVal thePortNumber As String) As String
			Return String.Format("tcp://localhost:{0}/{1}", thePortNumber, RemoteName)
		End Function

		Public Shared Function GetPortNumber() As String
			Dim ProccessNumber As Integer = Diagnostics.Process.GetCurrentProcess.Id

			' Halves the process id until it fits PORT_RANGE; the Double from / is converted back
			' to Integer with rounding. Example: id 40000 goes to 20000 and then 10000, giving
			' port 59200. An id of 16300 or less is used unchanged.
			While ProccessNumber > PORT_RANGE
				ProccessNumber /= 2
			End While

			Return (MIN_PORT_NUM + ProccessNumber).ToString
		End Function

		''' <summary>
		''' The private constructor keeps the class from being instantiated, since it holds only
		''' constants and shared functions.
		''' </summary>
		Private Sub New()
		End Sub
	End Class

End Namespace
