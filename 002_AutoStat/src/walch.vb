''' <summary>
''' Holds one model's run settings (warmup, sample length, random-number and seed options, long-run
''' limits, error-run handling and autosave) and persists them through reflection. ReadXML and
''' WriteXML each walk every public property that is both readable and writable, so read-only values
''' such as SampleMethod and RunTimeLimit are never stored. SampleMethod is built lazily from the
''' warmup and sample-time settings and cached. Each setter for those five inputs clears the cache
''' when the value changes, so the next read rebuilds it. CopyModelProperties copies settings
''' between any two IModelProperties, and the shared events notify listeners of property or
''' default-warmup changes.
''' </summary>
Public Class ModelProperties
	Implements IModelProperties

	' INTERFACE TO THE SIMULATION ACCESS FUNCTIONS

	Private m_Random As Boolean = True
	''' <summary>
	''' Defaults give a 1-day warmup and a 10-day sample period, and these feed the cached
	''' SampleMethod.
	''' </summary>
	Private m_Warmup As Boolean = True
	Private m_WarmupTime As Double = 1
	Private m_WarmupTimeUnits As String = "Days"
	Private m_SampleTime As Double = 10
	Private m_SampleTimeUnits As String = "Days"
	Private m_CRN As Boolean = True
	Private m_SeedIncrement As Integer = ASConst.Defaults.SeedIncrement
	Private m_StopLongRuns As Boolean = False
	Private m_MaximumExecutionTime As Double = 1
	Private m_MaximumExecutionTimeUnits As String = "Days"
	Private m_ErrorRunLimit As Integer = 5
	Private m_RepeatErrorRuns As Boolean = True
	Private m_AutoSave As Boolean = True
	Private m_AutoSaveTime As Double = 30
	Private m_AutoSaveTimeUnits As String = "Minutes"
	Private m_MessageFileViewer As String = "notepad.exe"
	''' <summary>
	''' Lazily built cache. It is reset to Nothing whenever Warmup, WarmupTime, WarmupTimeUnits,
	''' SampleTime or SampleTimeUnits changes value.
	''' </summary>
	Private m_SampleMethod As AutoStat.SampleMethod = Nothing

	''' <summary>
	''' Becomes True after copying from another IModelProperties or after a successful ReadXML. The
	''' parameterless constructor leaves it False.
	''' </summary>
	Private Initialized As Boolean = False

	Public Sub New(ByVal aIMP As IModelProperties)
		CopyModelProperties(aIMP, Me)
		Initialized = True
	End Sub

	Public Sub New()
		Initialized = False
	End Sub

	''' <summary>
	''' Copies each setting through the interface. When Dest is a ModelProperties, the timing
	''' setters clear its cached SampleMethod wherever a value differs. An empty WarmupTimeUnits in
	''' Src becomes "Days", so Dest always ends with a non-empty unit.
	''' </summary>
	Public Shared Sub CopyModelProperties(ByVal Src As IModelProperties, ByVal Dest As IModelProperties)
		Dest.AutoSave = Src.AutoSave
		Dest.AutoSaveTime = Src.AutoSaveTime
		Dest.AutoSaveTimeUnits = Src.AutoSaveTimeUnits
		Dest.CRN = Src.CRN
		Dest.ErrorRunLimit = Src.ErrorRunLimit
		Dest.MaximumExecutionTime = Src.MaximumExecutionTime
		Dest.MaximumExecutionTimeUnits = Src.MaximumExecutionTimeUnits
		Dest.Random = Src.Random
		Dest.RepeatErrorRuns = Src.RepeatErrorRuns
		Dest.MessageFileViewer = Src.MessageFileViewer
		Dest.SampleTime = Src.SampleTime
		Dest.SampleTimeUnits = Src.SampleTimeUnits
		Dest.SeedIncrement = Src.SeedIncrement
		Dest.StopLongRuns = Src.StopLongRuns
		Dest.Warmup = Src.Warmup
		Dest.WarmupTime = Src.WarmupTime
		If Src.WarmupTimeUnits <> String.Empty Then
			Dest.WarmupTimeUnits = Src.WarmupTimeUnits
		Else
			Dest.WarmupTimeUnits = "Days"
		End If
	End Sub

	''' <summary>
	''' Shared events, so a handler receives notifications raised for any instance. The
	''' changed-event passes the settings as they were before the change.
	''' </summary>
	Public Shared Event OnModelPropertiesChanged As OnModelPropertiesChangedDelegate

	Public Shared Sub RaiseOnModelPropertiesChanged(ByVal theOldProperties As IModelProperties)
		RaiseEvent OnModelPropertiesChanged(theOldProperties)
	End Sub

	Public Shared Event OnDefaultWarmupChanged As OnDefaultWarmupChangedDelegate

	Public Shared Sub RaiseOnDefaultWarmupChanged()
		RaiseEvent OnDefaultWarmupChanged()
	End Sub

	Public ReadOnly Property SampleMethod() As SampleMethod
		Get
			' Both branches use replication-deletion; with Warmup off, the warmup time is left out
			' of the sample method.
			If IsNothing(m_SampleMethod) Then
				Dim theRunLength As Time
				Dim theWarmupTime As New Time(WarmupTime, WarmupTimeUnits)
				theRunLength = New Time(SampleTime, SampleTimeUnits)
				If Warmup Then
					m_SampleMethod = New SampleMethod(theWarmupTime, theRunLength, AutoStat.SampleMethod.Type.ReplicationDeletion)
				Else
					m_SampleMethod = New SampleMethod(theRunLength, AutoStat.SampleMethod.Type.ReplicationDeletion)
				End If
			End If
			Return m_SampleMethod
		End Get
	End Property

	''' <summary>
	''' Returns 0 when StopLongRuns is off. Otherwise it converts the maximum execution time to
	''' seconds and multiplies by 1000.
	''' </summary>
	Public ReadOnly Property RunTimeLimit() As Double
		Get
			If StopLongRuns = True Then
				Return ASEnvironment.ConvertToSeconds(MaximumExecutionTime, MaximumExecutionTimeUnits) * 1000
			Else
				Return 0
			End If
		End Get
	End Property

	Public Property AutoSave() As Boolean Implements IModelProperties.AutoSave
		Get
			Return m_AutoSave
		End Get
		Set(ByVal Value As Boolean)
			m_AutoSave = Value
		End Set
	End Property

	Public Property AutoSaveTime() As Double Implements IModelProperties.AutoSaveTime
		Get
			Return m_AutoSaveTime
		End Get
		Set(ByVal Value As Double)
			m_AutoSaveTime = Value
		End Set
	End Property

	Public Property AutoSaveTimeUnits() As String Implements IModelProperties.AutoSaveTimeUnits
		Get
			Return m_AutoSaveTimeUnits
		End Get
		Set(ByVal Value As String)
			m_AutoSaveTimeUnits = Value
		End Set
	End Property

	Public Property CRN() As Boolean Implements IModelProperties.CRN
		Get
			Return m_CRN
		End Get
		Set(ByVal Value As Boolean)
			m_CRN = Value
		End Set
	End Property

	Public Property ErrorRunLimit() As Integer Implements IModelProperties.ErrorRunLimit
		Get
			Return m_ErrorRunLimit
		End Get
		Set(ByVal Value As Integer)
			m_ErrorRunLimit = Value
		End Set
	End Property

	Public Property MaximumExecutionTime() As Double Implements IModelProperties.MaximumExecutionTime
		Get
			Return m_MaximumExecutionTime
		End Get
		Set(ByVal Value As Double)
			m_MaximumExecutionTime = Value
		End Set
	End Property

	Public Property MaximumExecutionTimeUnits() As String Implements IModelProperties.MaximumExecutionTimeUnits
		Get
			Return m_MaximumExecutionTimeUnits
		End Get
		Set(ByVal Value As String)
			m_MaximumExecutionTimeUnits = Value
		End Set
	End Property

	Public Property Random() As Boolean Implements IModelProperties.Random
		Get
			Return m_Random
		End Get
		Set(ByVal Value As Boolean)
			m_Random = Value
		End Set
	End Property

	Public Property RepeatErrorRuns() As Boolean Implements IModelProperties.RepeatErrorRuns
		Get
			Return m_RepeatErrorRuns
		End Get
		Set(ByVal Value As Boolean)
			m_RepeatErrorRuns = Value
		End Set
	End Property

	Public Property MessageFileViewer() As String Implements IModelProperties.MessageFileViewer
		Get
			Return m_MessageFileViewer
		End Get
		Set(ByVal Value As String)
			m_MessageFileViewer = Value
		End Set
	End Property

	Public Property SampleTime() As Double Implements IModelProperties.SampleTime
		Get
			Return m_SampleTime
		End Get
		Set(ByVal Value As Double)
			' Changing the sample time invalidates the cached SampleMethod; setting the same value
			' keeps it.
			If m_SampleTime <> Value Then
				If m_SampleTime <> Value Then
					m_SampleTime = Value
					m_SampleMethod = Nothing
				End If
			End If
		End Set
	End Property

	Public Property SampleTimeUnits() As String Implements IModelProperties.SampleTimeUnits
		Get
			Return m_SampleTimeUnits
		End Get
		Set(ByVal Value As String)
			If m_SampleTimeUnits <> Value Then
				m_SampleTimeUnits = Value
				m_SampleMethod = Nothing
			End If
		End Set
	End Property

	Public Property SeedIncrement() As Integer Implements IModelProperties.SeedIncrement
		Get
			Return m_SeedIncrement
		End Get
		Set(ByVal Value As Integer)
			m_SeedIncrement = Value
		End Set
	End Property

	Public Property StopLongRuns() As Boolean Implements IModelProperties.StopLongRuns
		Get
			Return m_StopLongRuns
		End Get
		Set(ByVal Value As Boolean)
			m_StopLongRuns = Value
		End Set
	End Property

	Public Property Warmup() As Boolean Implements IModelProperties.Warmup
		Get
			Return m_Warmup
		End Get
		Set(ByVal Value As Boolean)
			If m_Warmup <> Value Then
				m_Warmup = Value
				m_SampleMethod = Nothing
			End If
		End Set
	End Property

	Public Property WarmupTime() As Double Implements IModelProperties.WarmupTime
		Get
			Return m_WarmupTime
		End Get
		Set(ByVal Value As Double)
			If m_WarmupTime <> Value Then
				m_WarmupTime = Value
				m_SampleMethod = Nothing
			End If
		End Set
	End Property

	Public Property WarmupTimeUnits() As String Implements IModelProperties.WarmupTimeUnits
		Get
			Return m_WarmupTimeUnits
		End Get
		Set(ByVal Value As String)
			If m_WarmupTimeUnits <> Value Then
				m_WarmupTimeUnits = Value
				m_SampleMethod = Nothing
			End If
		End Set
	End Property

	''' <summary>
	''' Expects exactly one child of the document element named after this type's full name, and
	''' returns False otherwise. Each readable and writable property is set from the attribute of
	''' the same name, with its current value as the fallback. Values are assigned through the
	''' property setters, so timing changes also clear the cached SampleMethod.
	''' </summary>
	Public Function ReadXML(ByVal InFile As System.Xml.XmlDocument) As Boolean
		Try
			Dim DocNodeList As System.Xml.XmlNodeList = InFile.DocumentElement.SelectNodes(Me.GetType.ToString)

			If DocNodeList.Count <> 1 Then
				Return False
			End If
			Dim currentNode As System.Xml.XmlNode = DocNodeList.Item(0)
			Dim MPProperties() As System.Reflection.PropertyInfo = GetType(ModelProperties).GetProperties
			Dim currentProperty As System.Reflection.PropertyInfo
			For Each currentProperty In MPProperties
				If currentProperty.CanRead AndAlso currentProperty.CanWrite Then
					' The current value is passed as the default, so an attribute missing from the
					' file leaves that property unchanged.
					currentProperty.SetValue(Me, ASEnvironment.XML.GetAttribute(currentNode, currentProperty.Name, currentProperty.PropertyType, currentProperty.GetValue(Me, Nothing)), Nothing)
				End If
			Next

			Initialized = True
		Catch Ex As System.Exception
			ASConst.Messages.RaiseOnError(Ex.Message, ASConst.MsgType.eERROR)
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Writes one element named after the type's full name, with one attribute per readable and
	''' writable property holding its ToString text. ReadXML reads back that same element and those
	''' attributes.
	''' </summary>
	Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
		OutFile.WriteStartElement(Me.GetType.ToString)

		Dim MPProperties() As System.Reflection.PropertyInfo = GetType(ModelProperties).GetProperties
		Dim currentProperty As System.Reflection.PropertyInfo
		For Each currentProperty In MPProperties
			If currentProperty.CanRead AndAlso currentProperty.CanWrite Then
				OutFile.WriteStartAttribute(currentProperty.Name)
				OutFile.WriteString(currentProperty.GetValue(Me, Nothing).ToString)
				OutFile.WriteEndAttribute()
			End If
		Next

		OutFile.WriteEndElement() ' ModelProperties
		Return True
	End Function

	Public Delegate Sub OnDefaultWarmupChangedDelegate()
	Public Delegate Sub OnModelPropertiesChangedDelegate(ByVal theOldProperties As IModelProperties)
End Class

''' <summary>
''' Derives the names of a model's related files and folders from its model path. Most folders come
''' from the model file's parent directory with its extension swapped.
''' </summary>
Public Class ModelPathInfo
	Private m_theModelPath As String = String.Empty
	Private m_ModelName As String = String.Empty

	Public Sub New(ByVal theModelPath As String)
		m_theModelPath = theModelPath

		' Get model name
		Dim modelType As ASModel.ModelType = ASModel.IsValidModelPath(theModelPath)
		' For the ZalvaNexAP model type, the name comes from the containing directory instead of
		' the file. With "base\Plant.asd\x.mod", that type gives "Plant", while other types give
		' "x".
		If modelType = ASModel.ModelType.ZalvaNexAP Then
			m_ModelName = IO.Path.GetFileNameWithoutExtension(IO.Path.GetDirectoryName(theModelPath))
		Else
			m_ModelName = IO.Path.GetFileNameWithoutExtension(theModelPath)
		End If
	End Sub

	Public ReadOnly Property FullPath() As String
		Get
			Return m_theModelPath
		End Get
	End Property

	Public ReadOnly Property ModelName() As String
		Get
			Return m_ModelName
		End Get
	End Property

	Public ReadOnly Property BasePath() As String
		Get
			' Goes up two levels from the model file, so "base\Plant.asd\Plant.mod" gives "base".
			Return IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(m_theModelPath))
		End Get
	End Property

	Public ReadOnly Property AStatPath() As String
		Get
			' Swaps the parent directory's extension, so "base\Plant.asd\Plant.mod" gives
			' "base\Plant.astat". DirPath, ArcPath and ASDPath follow the same pattern with their
			' own extensions.
			Return IO.Path.ChangeExtension(IO.Path.GetDirectoryName(m_theModelPath), ".astat")
		End Get
	End Property

	Public ReadOnly Property AStatModelXMLFileName() As String
		Get
			Return IO.Path.Combine(AStatPath, "astat.model.xml")
		End Get
	End Property

	Public ReadOnly Property AStatRunsXMLFileName() As String
		Get
			Return IO.Path.Combine(AStatPath, "astat.runs.xml")
		End Get
	End Property

	Public ReadOnly Property DirPath() As String
		Get
			Return IO.Path.ChangeExtension(IO.Path.GetDirectoryName(m_theModelPath), ".dir")
		End Get
	End Property

	Public ReadOnly Property ArcPath() As String
		Get
			Return IO.Path.ChangeExtension(IO.Path.GetDirectoryName(m_theModelPath), ".arc")
		End Get
	End Property

	Public ReadOnly Property ExeFileName() As String
		Get
			Return m_ModelName & ".exe"
		End Get
	End Property

	Public ReadOnly Property ModelExeFileName() As String
		Get
			' Unlike ExeFileName, which is only a bare name built from ModelName, this is a full
			' path next to the model folder, for example "base\Plant.exe".
			Return IO.Path.ChangeExtension(IO.Path.GetDirectoryName(m_theModelPath), ".exe")
		End Get
	End Property

	Public ReadOnly Property ModelExeDebugFileName() As String
		Get
			' The debug name inserts "g" before the extension, so "base\Plant.exe" becomes
			' "base\Plantg.exe"; the DLL debug names follow the same rule.
			Return ModelExeFileName.Replace(".exe", "g.exe")
		End Get
	End Property

	Public ReadOnly Property ModelDllx86FileName() As String
		Get
			' The x86 DLL sits beside the model file itself, while the x64 DLL is placed in the
			' .dir folder with "64" appended to the model name.
			Return IO.Path.ChangeExtension(m_theModelPath, ".dll")
		End Get
	End Property

	Public ReadOnly Property ModelDllx86DebugFileName() As String
		Get
			Return ModelDllx86FileName.Replace(".dll", "g.dll")
		End Get
	End Property

	Public ReadOnly Property ModelDllx64FileName() As String
		Get
			Return IO.Path.Combine(DirPath, ModelName & "64.dll")
		End Get
	End Property

	Public ReadOnly Property ModelDllx64DebugFileName() As String
		Get
			Return ModelDllx64FileName.Replace(".dll", "g.dll")
		End Get
	End Property

	Public ReadOnly Property AMModelDefsXMLFileName() As String
		Get
			Return IO.Path.Combine(AStatPath, m_ModelName & ".automodxml")
		End Get
	End Property

	Public ReadOnly Property AMModelRespXMLFileName() As String
		Get
			Return IO.Path.Combine(AStatPath, m_ModelName & ".automodresponse")
		End Get
	End Property

	Public ReadOnly Property MffFileName() As String
		Get
			Return m_ModelName & ".mff"
		End Get
	End Property

	Public ReadOnly Property ModelMffFileName() As String
		Get
			Return IO.Path.Combine(DirPath, MffFileName)
		End Get
	End Property

	Public ReadOnly Property ASDPath() As String
		Get
			Return IO.Path.ChangeExtension(IO.Path.GetDirectoryName(m_theModelPath), ".asd")
		End Get
	End Property

	Public ReadOnly Property PathWithoutASD() As String
		Get
			' Combines the two-levels-up base folder with ModelName, giving for example
			' "base\Plant" without any extension.
			Return IO.Path.Combine(BasePath, ModelName)
		End Get
	End Property

	Public ReadOnly Property RunTimex86FileName() As String
		Get
			' Both runtime file lists are found in the "lib" folder under ASEnvironment.ASIEnvVar,
			' not under the model's folders.
			Return IO.Path.Combine(IO.Path.Combine(ASEnvironment.ASIEnvVar, "lib"), "runtimefiles.txt")
		End Get
	End Property

	Public ReadOnly Property RunTimex64FileName() As String
		Get
			Return IO.Path.Combine(IO.Path.Combine(ASEnvironment.ASIEnvVar, "lib"), "runtimefiles64.txt")
		End Get
	End Property

	Public ReadOnly Property MessageFileName() As String
		Get
			Return m_ModelName & ".message"
		End Get
	End Property

	Public ReadOnly Property OutputFileName() As String
		Get
			Return m_ModelName & ".output"
		End Get
	End Property

	Public ReadOnly Property WarningFileName() As String
		Get
			Return m_ModelName & ".warning"
		End Get
	End Property

	Public ReadOnly Property PrintFileName() As String
		Get
			Return m_ModelName & ".print"
		End Get
	End Property

	Public ReadOnly Property OldReportFileName() As String
		Get
			Return m_ModelName & ".report"
		End Get
	End Property

	Public ReadOnly Property RepListFileName() As String
		Get
			Return m_ModelName & ".replist"
		End Get
	End Property

	Public ReadOnly Property DirVerFileName() As String
		Get
			Return IO.Path.Combine(DirPath, ModelName & "~ver.txt")
		End Get
	End Property

	Public ReadOnly Property ScriptMgrLogFileName() As String
		Get
			Return IO.Path.Combine(AStatPath, ModelName & ".log")
		End Get
	End Property
End Class
