''' <summary>
''' Defines chart-data types and two response kinds. LineGraph is an abstract series of indexed X/Y
''' points, with Double.MaxValue reserved as an invalid-value marker, and SeriesInfo holds a fixed
''' name, colour and line flag for one series. AMResponse ties a named Response to a system, entity
''' type, entity and statistic looked up in ASModel.AutoModModel.Definition. Its ReadXML resolves
''' those four from attributes, and they must be set before WriteXML, ReportFileName or
''' CanDoConfidenceIntervals run, since all three dereference them. GetNewSamples pulls a run's data
''' through Run.GetResponseData and aligns it to the sample method's count; APResponse adds entity
''' and field names to UserResponse.
''' </summary>
Public MustInherit Class LineGraph
	Public Const InvalidValue As Double = Double.MaxValue

	Public MustOverride ReadOnly Property Name() As String
	Public MustOverride ReadOnly Property NumPoints() As Integer
	Default Public MustOverride ReadOnly Property getXValue(ByVal thePoint As Integer) As Double
	Public MustOverride ReadOnly Property getYValue(ByVal thePoint As Integer) As Double
End Class

''' <summary>
''' Immutable description of one plotted series: the values are fixed at construction and exposed
''' only through read-only properties.
''' </summary>
Public Class SeriesInfo
	Private m_Name As String = String.Empty
	Private m_Color As System.Drawing.Color = New System.Drawing.Color
	Private m_IsLine As Boolean = True

	Public Sub New(ByVal theName As String, ByVal theColor As System.Drawing.Color, ByVal theIsLineFlag As Boolean)
		m_Name = theName
		m_Color = theColor
		m_IsLine = theIsLineFlag
	End Sub

	Public ReadOnly Property Name() As String
		Get
			Return m_Name
		End Get
	End Property

	Public ReadOnly Property Color() As System.Drawing.Color
		Get
			Return m_Color
		End Get
	End Property

	Public ReadOnly Property IsLine() As Boolean
		Get
			Return m_IsLine
		End Get
	End Property
End Class

Public Class AMResponse
	Inherits Response

	''' <summary>
	''' Set by the constructor or by ReadXML. ClearAllRefs resets it to Nothing, after which
	''' ReportFileName and WriteXML cannot be used.
	''' </summary>
	Private m_System As ASEntity = Nothing
	Private m_EntityType As AMString = Nothing
	Private m_Entity As ASEntity = Nothing
	Private m_Statistic As AutoModSchema.Response = Nothing

	''' <summary>
	''' Report settings default to a report time of 1 in "Days" and are changed only through the
	''' constructor or the public setters.
	''' </summary>
	Private m_ReportAs As String = ""
	Private m_ReportTime As Double = 1
	Private m_ReportUnits As String = "Days"

	Public Sub New()
	End Sub

	''' <summary>
	''' The optional arguments repeat the field defaults, so omitting them gives the same state as a
	''' default-constructed instance.
	''' </summary>
	Public Sub New(ByVal theName As String, ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theEntity As ASEntity, ByVal theStatistic As AutoModSchema.Response, Optional ByVal theReportAs As String = "", Optional ByVal theReportTime As Double = 1, Optional ByVal theReportUnits As String = "Days")
		MyBase.New(theName)
		InitAutoModResponse(theSystem, theEntityType, theEntity, theStatistic, theReportAs, theReportTime, theReportUnits)
	End Sub

	Private Sub InitAutoModResponse(ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theEntity As ASEntity, ByVal theStatistic As AutoModSchema.Response, ByVal theReportAs As String, ByVal theReportTime As Double, ByVal theReportUnits As String)

		m_System = theSystem
		m_EntityType = theEntityType
		m_Entity = theEntity
		m_Statistic = theStatistic

		m_ReportAs = theReportAs
		m_ReportTime = theReportTime
		m_ReportUnits = theReportUnits

	End Sub

	''' <summary>
	''' Unlike the seven-argument overload, this one leaves ReportAs, ReportTime and ReportUnits as
	''' they are, so ReadXML keeps whatever report settings the object already holds.
	''' </summary>
	Private Sub InitAutoModResponse(ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theEntity As ASEntity, ByVal theStatistic As AutoModSchema.Response)

		m_System = theSystem
		m_EntityType = theEntityType
		m_Entity = theEntity
		m_Statistic = theStatistic

	End Sub

	''' <summary>
	''' Validates in a fixed order: base properties, then SystemName, EntityType, EntityName and
	''' StatisticName. The system must be resolved first because the entity and statistic lookups
	''' are scoped by it. Any missing attribute or failed lookup returns False before the fields are
	''' touched, so a failed read leaves the previous references in place.
	''' </summary>
	Public Overrides Function ReadXML(ByVal aNode As Xml.XmlNode) As Boolean
		Try
			' This reads attributes from the response
			If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
				Return False
			End If

			Dim theSystemName As String = ASEnvironment.XML.GetStringAttribute(aNode, "SystemName", String.Empty)

			' If we don't have system name -> invalid.
			If theSystemName = String.Empty Then
				Return False
			End If

			' The Definition lookup can return Nothing for an unknown name. That case is reported
			' as an error, which a missing attribute is not.
			Dim theSystem As ASEntity = ASModel.AutoModModel.Definition(theSystemName)

			If IsNothing(theSystem) Then
				ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("System", theSystemName, "AutoMod Response", Name), ASConst.MsgType.eERROR)
				Return False
			End If

			Dim theEntityType As String = ASEnvironment.XML.GetStringAttribute(aNode, "EntityType", String.Empty)

			' If we don't have entity type -> invalid.
			If theEntityType = String.Empty Then
				Return False
			End If

			Dim theEntityName As String = ASEnvironment.XML.GetStringAttribute(aNode, "EntityName", String.Empty)

			' If we don't have entity name -> invalid.
			If theEntityName = String.Empty Then
				Return False
			End If

			Dim theEntity As ASEntity = ASModel.AutoModModel.Definition.Entity(theSystem, New AMString(theEntityType), theEntityName)

			If IsNothing(theEntity) Then
				ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined(theEntityType, theEntityName, "AutoMod Response", Name), ASConst.MsgType.eERROR)
				Return False
			End If

			Dim theStatisticName As AMString = New AMString(ASEnvironment.XML.GetStringAttribute(aNode, "StatisticName", String.Empty))
			Dim theStatistic As AutoModSchema.Response = Nothing

			' A blank StatisticName is reported as an undefined statistic named "n/a" rather than
			' silently accepted, because every AMResponse needs a statistic.
			If theStatisticName.Value <> String.Empty Then
				theStatistic = ASModel.AutoModModel.Definition.Statistic(theSystem, New AMString(theEntityType), theStatisticName, theEntity)

				If IsNothing(theStatistic) Then
					ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("Statistic", theStatisticName.ToString, "AutoMod Response", Name), ASConst.MsgType.eERROR)
					Return False
				End If
			Else
				ASConst.Messages.RaiseOnError(ASConst.Messages.ReadErrorObjectNotDefined("Statistic", "n/a", "AutoMod Response", Name), ASConst.MsgType.eERROR)
				Return False
			End If

			InitAutoModResponse(theSystem, New AMString(theEntityType), theEntity, theStatistic)
		Catch Ex As Exception
			ASConst.Messages.RaiseOnError_Exception(Ex, False, ASConst.MsgType.eERROR)
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Writes the base properties and then the four reference names as attributes on the current
	''' element before closing it. All four fields must be non-Nothing or the catch returns False.
	''' </summary>
	Public Overrides Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean
		Try
			If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then
				Return False
			End If

			OutFile.WriteAttributeString("SystemName", m_System.Name)
			OutFile.WriteAttributeString("EntityType", m_EntityType.Value)
			OutFile.WriteAttributeString("EntityName", m_Entity.Name)
			OutFile.WriteAttributeString("StatisticName", m_Statistic.ToString)
			OutFile.WriteEndElement()
		Catch Ex As Exception
			ASConst.Messages.RaiseOnError_Exception(Ex, False, ASConst.MsgType.eERROR)
			Return False
		End Try

		Return True
	End Function

	Public Overrides ReadOnly Property ReportFileName() As String
		Get
			' Built as system name, a dot, the statistic type's table name and ".rep", so a system
			' "Sys1" with table "Loads" gives "Sys1.Loads.rep".
			Return Me.System.Name & "." & Statistic.Type.TableName & ".rep"
		End Get
	End Property

	''' <summary>
	''' Clears the base references first and then drops this class's four lookup references. Calling
	''' it more than once is harmless because each field is only reset to Nothing.
	''' </summary>
	Public Overrides Sub ClearAllRefs()
		ClearAllBaseRefs()

		If Not IsNothing(m_System) Then
			m_System = Nothing
		End If

		If Not IsNothing(m_EntityType) Then
			m_EntityType = Nothing
		End If

		If Not IsNothing(m_Entity) Then
			m_Entity = Nothing
		End If

		If Not IsNothing(m_Statistic) Then
			m_Statistic = Nothing
		End If

	End Sub

	Public ReadOnly Property System() As ASEntity
		Get
			Return m_System
		End Get
	End Property

	Public ReadOnly Property EntityType() As AMString
		Get
			Return m_EntityType
		End Get
	End Property

	Public ReadOnly Property Entity() As ASEntity
		Get
			Return m_Entity
		End Get
	End Property

	Public ReadOnly Property Statistic() As AutoModSchema.Response
		Get
			Return m_Statistic
		End Get
	End Property

	Public Property ReportAs() As String
		Get
			Return m_ReportAs
		End Get
		Set(ByVal Value As String)
			m_ReportAs = Value
		End Set
	End Property

	Public Property ReportTime() As Double
		Get
			Return m_ReportTime
		End Get
		Set(ByVal Value As Double)
			m_ReportTime = Value
		End Set
	End Property

	Public Property ReportUnits() As String
		Get
			Return m_ReportUnits
		End Get
		Set(ByVal Value As String)
			m_ReportUnits = Value
		End Set
	End Property

	''' <summary>
	''' Seven statistic types (Attribute, Average, Continuous, Current, Discrete, Total, TotalWait)
	''' allow confidence intervals, and every other type returns False. This needs m_Statistic to be
	''' set.
	''' </summary>
	Public Overrides Function CanDoConfidenceIntervals() As Boolean

		Select Case m_Statistic.StatType
			Case AutoModSchema.StatType.Attribute, AutoModSchema.StatType.Average, AutoModSchema.StatType.Continuous, AutoModSchema.StatType.Current, AutoModSchema.StatType.Discrete, AutoModSchema.StatType.Total, AutoModSchema.StatType.TotalWait
				Return True
			Case Else
				Return False
		End Select

	End Function

	''' <summary>Save AutoMod Response Snap data in cache.</summary>
	Protected Friend Sub SaveSnapSamples(ByVal thisRun As AutoStat.Run, ByVal result As System.Collections.Generic.List(Of Double))
		' Caches the values under the run-snaps sample method, using the run's SnapCount as the
		' sample count.
		AddToCache(thisRun, SampleMethod.RunSnapsSampleMethod, thisRun.RunControl.SnapCount, result)
	End Sub

	''' <summary>
	''' The sample count comes from the sample method's view of the run control, not from how much
	''' data the run actually holds.
	''' </summary>
	Public Overrides Function GetNewNumSamples(ByVal thisRun As Run, ByVal sm As SampleMethod) As Integer
		Return sm.GetNumSamples(thisRun.RunControl)
	End Function

	''' <summary>
	''' Returns -1 when the run has no data for this response, 0 when there is no list to fill, and
	''' otherwise the sample method's count. In that last case exactly that many values are appended
	''' to result.
	''' </summary>
	Protected Overrides Function GetNewSamples(ByVal thisRun As Run, ByVal sm As SampleMethod, ByVal result As System.Collections.Generic.List(Of Double)) As Integer
		Dim maxNumSnaps As Integer = thisRun.RunControl.SnapCount
		Dim numSnapsGotten As Integer
		Dim snapDiff As Integer
		Dim theResponseData As System.Collections.Generic.IList(Of Double) = Nothing
		theResponseData = thisRun.GetResponseData(Me)

		If IsNothing(theResponseData) Then
			Return -1
		End If

		If result Is Nothing Then
			Return 0 ' no room to store the data
		End If

		numSnapsGotten = sm.GetNumSamples(thisRun.RunControl)

		' The offset keeps the newest values. With 12 stored values and 10 wanted, snapDiff is 2,
		' so indices 2 to 11 are copied.
		snapDiff = theResponseData.Count - numSnapsGotten
		If snapDiff < 0 Then
			snapDiff = 0
		End If

		For curSnap As Integer = 0 To numSnapsGotten - 1
			If curSnap < theResponseData.Count Then
				result.Add(theResponseData.Item(curSnap + snapDiff))
			Else
				' When fewer values exist than wanted, snapDiff is 0 and the tail is padded. With
				' 4 stored and 6 wanted, indices 0 to 3 are copied, followed by two VAL_UNDEFINED
				' entries.
				result.Add(VAL_UNDEFINED)
			End If
		Next

		Return numSnapsGotten
	End Function
End Class

''' <summary>
''' A UserResponse that also records an entity name and a field name. Both start empty and are
''' freely settable.
''' </summary>
Public Class APResponse
	Inherits UserResponse

	Private m_EntityName As String = String.Empty
	Private m_FieldName As String = String.Empty

	''' <summary>
	''' Passes an empty name so the base is always built with a non-null name.
	''' </summary>
	Public Sub New()
		MyBase.New(String.Empty)
	End Sub

	Public Sub New(ByVal theName As String)
		MyBase.New(theName)
	End Sub

	Public Sub New(ByVal theName As String, ByVal theDataFile As DataFile, ByVal theRowOffset As Integer, ByVal theCol As Integer, ByVal theStatisticType As String, ByVal theEntityName As String, ByVal theFieldName As String)
		MyBase.New(theName, theDataFile, theRowOffset, theCol, theStatisticType)
		m_EntityName = theEntityName
		m_FieldName = theFieldName
	End Sub

	Public Property EntityName() As String
		Get
			Return m_EntityName
		End Get
		Set(ByVal Value As String)
			m_EntityName = Value
		End Set
	End Property

	Public Property FieldName() As String
		Get
			Return m_FieldName
		End Get
		Set(ByVal Value As String)
			m_FieldName = Value
		End Set
	End Property
End Class
