Option Strict Off

Imports System.Reflection
Imports AutoStat.AutoModSchema

''' <summary>
''' What an AutoMod model offers AutoStat, read from the definition (.automodxml) and response
''' (.automodresponse) files the model writes: its systems, the entity types and entities of each
''' system, the attributes that factors can change and the statistics that responses can read.
''' An entity type is the name of a system property that holds entities (Queue, Resource ...);
''' its statistics are those of the response object type of the same name.
''' </summary>
Public Class AMModelDefinition

  ''' <summary>
  ''' Content of the definition file. It is Nothing until set, and the lookups below only see it
  ''' after CompleteFinalInitializationAfterRead has run.
  ''' </summary>
  Private m_AMConfig As AutoModConfiguration = Nothing
  Private m_AMResConfig As AutoModResponses = Nothing
  ''' <summary>
  ''' Systems by name, nested ones included, filled by AddSystem. When two systems share a name, the
  ''' first one found is kept.
  ''' </summary>
  Private m_Systems As New Dictionary(Of String, ASEntity)
  ''' <summary>
  ''' Response object types by name. An entity type has statistics only when its name is a key here,
  ''' so the two files must use the same names.
  ''' </summary>
  Private m_ObjectTypes As New Dictionary(Of String, ObjectType)

  Public Property AMConfig As AutoModConfiguration
    Get
      Return m_AMConfig
    End Get
    Set(ByVal value As AutoModConfiguration)
      m_AMConfig = value
    End Set
  End Property

  Public Property AMResConfig As AutoModResponses
    Get
      Return m_AMResConfig
    End Get
    Set(ByVal value As AutoModResponses)
      m_AMResConfig = value
    End Set
  End Property

  Public ReadOnly Property ModifVersion As String
    Get
      ' Returns an empty string rather than failing when no definition has been assigned.
      If IsNothing(m_AMConfig) Then Return String.Empty
      Return m_AMConfig.ModifVersion
    End Get
  End Property

  ''' <summary>Indexes the systems (nested ones too) and the response object types.</summary>
  Public Sub CompleteFinalInitializationAfterRead()
    ' Both indexes are rebuilt from scratch, so calling this again after new files are read leaves
    ' no stale systems or types behind.
    m_Systems.Clear()
    m_ObjectTypes.Clear()
    If Not IsNothing(m_AMConfig) AndAlso Not IsNothing(m_AMConfig.ProcessSystem) Then
      For Each ps As ProcessSystem In m_AMConfig.ProcessSystem
        AddSystem(ps)
      Next
    End If
    If Not IsNothing(m_AMResConfig) AndAlso Not IsNothing(m_AMResConfig.ObjectType) Then
      For Each ot As ObjectType In m_AMResConfig.ObjectType
        ' A repeated type name keeps the first type in the index, but the responses of the later
        ' one are still linked below.
        If Not m_ObjectTypes.ContainsKey(ot.Name) Then m_ObjectTypes.Add(ot.Name, ot)
        If Not IsNothing(ot.Response) Then
          For Each r As AutoModSchema.Response In ot.Response
            ' Links each response back to its object type, so a response alone can tell which type
            ' it belongs to.
            r.Type = ot
          Next
        End If
      Next
    End If
  End Sub

  Private Sub AddSystem(ByVal theSystem As ASEntity)
    ' A system with no name is skipped together with everything nested in it, since the recursion
    ' stops here.
    If IsNothing(theSystem) OrElse String.IsNullOrEmpty(theSystem.Name) Then Return
    If Not m_Systems.ContainsKey(theSystem.Name) Then m_Systems.Add(theSystem.Name, theSystem)
    Dim ps As ProcessSystem = TryCast(theSystem, ProcessSystem)
    If Not IsNothing(ps) Then
      ' Subsystems are read by property name through EntitiesOf, so a name the class lacks is
      ' simply skipped. Each one found recurses, which indexes process systems nested inside
      ' process systems at any depth.
      For Each sub1 As ASEntity In EntitiesOf(ps, "PathMoverSystem", "ConveyorSystem", "PowerFreeSystem", "ASRSSystem", "RobotSystem", "ProcessSystem1")
        AddSystem(sub1)
      Next
      ' BridgeCraneSystem is passed as is; a Nothing value is dropped by the first check of
      ' AddSystem.
      AddSystem(ps.BridgeCraneSystem)
    End If
  End Sub

  ''' <summary>
  ''' For each named property, a single entity value is added and each entity element of an array
  ''' value is added. Anything else (no such property, Nothing, another type) adds nothing. The
  ''' order follows theTypes, then array order.
  ''' </summary>
  Private Shared Function EntitiesOf(ByVal theSystem As ASEntity, ByVal ParamArray theTypes As String()) As List(Of ASEntity)
    Dim l As New List(Of ASEntity)
    For Each t As String In theTypes
      Dim p As PropertyInfo = theSystem.GetType.GetProperty(t)
      If IsNothing(p) Then Continue For
      Dim v As Object = p.GetValue(theSystem, Nothing)
      If TypeOf v Is ASEntity Then l.Add(CType(v, ASEntity))
      If TypeOf v Is Array Then
        For Each o As Object In CType(v, Array)
          If TypeOf o Is ASEntity Then l.Add(CType(o, ASEntity))
        Next
      End If
    Next
    Return l
  End Function

  Private Shared Function TypeName(ByVal theType As Object) As String
    ' Entity types and statistics come in as AMString or as other objects. An AMString gives its
    ' Value, Nothing gives an empty string, and anything else gives its ToString text.
    If TypeOf theType Is AMString Then Return CType(theType, AMString).Value
    If IsNothing(theType) Then Return String.Empty
    Return theType.ToString
  End Function

  ''' <summary>The entity types a system holds: its properties that hold arrays of entities.</summary>
  Private Shared Function EntityTypeNames(ByVal theSystem As ASEntity) As List(Of String)
    Dim l As New List(Of String)
    If IsNothing(theSystem) Then Return l
    ' DeclaredOnly keeps inherited properties out, so only those the system's own class declares
    ' count as entity types.
    For Each p As PropertyInfo In theSystem.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
      ' A property counts when it is an array whose elements derive from ASEntity, except arrays
      ' of ProcessSystem, which hold nested systems rather than entities. A single-entity property
      ' or an array of a non-entity class never counts.
      If p.PropertyType.IsArray AndAlso GetType(ASEntity).IsAssignableFrom(p.PropertyType.GetElementType) AndAlso _
         p.PropertyType.GetElementType IsNot GetType(ProcessSystem) Then
        l.Add(p.Name)
      End If
    Next
    Return l
  End Function

  ''' <summary>The attributes of an entity type that a factor can set: its own simple or unit-valued properties.</summary>
  Private Shared Function AttributeProperties(ByVal theEntityClass As Type) As List(Of PropertyInfo)
    Dim l As New List(Of PropertyInfo)
    For Each p As PropertyInfo In theEntityClass.GetProperties(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
      ' A property is skipped when it can't be written, holds an array, has a name ending in
      ' Specified, or is named nonfactor in any letter case. Everything else the class declares is
      ' offered, whatever its type.
      If Not p.CanWrite OrElse p.PropertyType.IsArray OrElse p.Name.EndsWith("Specified") OrElse _
         String.Compare(p.Name, "nonfactor", True) = 0 Then Continue For
      l.Add(p)
    Next
    Return l
  End Function

  Public ReadOnly Property Systems() As Dictionary(Of String, ASEntity)
    Get
      Return m_Systems
    End Get
  End Property

  ''' <summary>A system by name, or Nothing.</summary>
  Default Public ReadOnly Property Item(ByVal theSystemName As String) As ASEntity
    Get
      Dim s As ASEntity = Nothing
      ' A Nothing name gives Nothing instead of the exception a dictionary raises for a null key;
      ' an unknown name also gives Nothing.
      If Not IsNothing(theSystemName) Then m_Systems.TryGetValue(theSystemName, s)
      Return s
    End Get
  End Property

  Public ReadOnly Property Entities(ByVal theSystemName As String) As ASEntity
    Get
      ' Same lookup as the default Item property.
      Return Item(theSystemName)
    End Get
  End Property

  Public Function Entity(ByVal theSystemName As String) As ASEntity
    ' Same lookup as Item; the overload below searches inside a system instead.
    Return Item(theSystemName)
  End Function

  ''' <summary>An entity of a type in a system, by name, or Nothing.</summary>
  Public Function Entity(ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theName As String) As ASEntity
    ' The entity type names the property to read, and the first entity whose Name equals theName
    ' wins. A type the system doesn't have yields an empty list and so Nothing.
    For Each e As ASEntity In EntitiesOf(theSystem, theEntityType.Value)
      If e.Name = theName Then Return e
    Next
    Return Nothing
  End Function

  Public Function ValidEntityTypeForSystem(ByVal theSystem As ASEntity, ByVal theEntityType As Object) As Boolean
    ' True only when the type name is among the system's declared entity-array properties, so
    ' Nothing or an unknown name gives False.
    Return EntityTypeNames(theSystem).Contains(TypeName(theEntityType))
  End Function

  ''' <summary>Entity types of the system that have entities with attributes a factor can set.</summary>
  Public Function FactorEntityTypesForSystem(ByVal theSystem As ASEntity) As List(Of AMString)
    Dim l As New List(Of AMString)
    For Each t As String In EntityTypeNames(theSystem)
      Dim p As PropertyInfo = theSystem.GetType.GetProperty(t)
      ' A type is offered only when the system holds at least one entity of it and its element
      ' class has at least one attribute that AttributeProperties accepts.
      If EntitiesOf(theSystem, t).Count > 0 AndAlso AttributeProperties(p.PropertyType.GetElementType).Count > 0 Then l.Add(New AMString(t))
    Next
    Return l
  End Function

  Public Function FactorEntitiesForType(ByVal theSystem As ASEntity, ByVal theEntityType As AMString) As List(Of ASEntity)
    Return EntitiesOf(theSystem, TypeName(theEntityType))
  End Function

  Public Function AttributesForType(ByVal theSystem As ASEntity, ByVal theEntityType As AMString) As List(Of AMString)
    Dim l As New List(Of AMString)
    Dim p As PropertyInfo = theSystem.GetType.GetProperty(TypeName(theEntityType))
    ' A type name the system has no property for gives an empty list.
    If IsNothing(p) Then Return l
    For Each a As PropertyInfo In AttributeProperties(p.PropertyType.GetElementType)
      l.Add(New AMString(a.Name))
    Next
    Return l
  End Function

  ''' <summary>Entity types of the system that have entities and statistics.</summary>
  Public Function ResponseEntityTypesForSystem(ByVal theSystem As ASEntity) As List(Of AMString)
    Dim l As New List(Of AMString)
    For Each t As String In EntityTypeNames(theSystem)
      ' Both conditions are needed: a response object type of the same name, and at least one
      ' entity of it in the system. A type with statistics but an empty array is left out.
      If m_ObjectTypes.ContainsKey(t) AndAlso EntitiesOf(theSystem, t).Count > 0 Then l.Add(New AMString(t))
    Next
    Return l
  End Function

  Public Function ResponseEntitiesForType(ByVal theSystem As ASEntity, ByVal theEntityType As Object) As List(Of ASEntity)
    ' Entities are returned only for types that have statistics; any other type gives an empty
    ' list.
    If Not m_ObjectTypes.ContainsKey(TypeName(theEntityType)) Then Return New List(Of ASEntity)
    Return EntitiesOf(theSystem, TypeName(theEntityType))
  End Function

  ''' <summary>The statistics of an entity type (the entity does not narrow them).</summary>
  Public Function StatisticsForType(ByVal theSystem As ASEntity, ByVal theEntityType As Object, ByVal theEntity As ASEntity) As List(Of AutoModSchema.Response)
    Dim l As New List(Of AutoModSchema.Response)
    Dim ot As ObjectType = Nothing
    ' The result depends only on the type name; theSystem and theEntity don't change it. The
    ' responses are copied into a new list, so callers can add or remove items without touching
    ' the object type.
    If m_ObjectTypes.TryGetValue(TypeName(theEntityType), ot) AndAlso Not IsNothing(ot.Response) Then l.AddRange(ot.Response)
    Return l
  End Function

  Public Function StatisticsForTypeAndEntities(ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theEntities As List(Of ASEntity)) As List(Of AutoModSchema.Response)
    ' Nothing or an empty selection gives no statistics. Otherwise the result is every statistic
    ' of the type, whichever entities are chosen.
    If IsNothing(theEntities) OrElse theEntities.Count = 0 Then Return New List(Of AutoModSchema.Response)
    Return StatisticsForType(theSystem, theEntityType, Nothing)
  End Function

  ''' <summary>A statistic of an entity type by its name or display name, or Nothing.</summary>
  Public Function Statistic(ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theStatistic As Object, ByVal theEntity As ASEntity) As AutoModSchema.Response
    Dim name As String = TypeName(theStatistic)
    For Each r As AutoModSchema.Response In StatisticsForType(theSystem, theEntityType, theEntity)
      ' The first response wins whose Name equals the name text, or whose ToString text equals
      ' either the name text or theStatistic's own ToString. So both an internal name and a shown
      ' name find it.
      If r.Name = name OrElse r.ToString = name OrElse r.ToString = theStatistic.ToString Then Return r
    Next
    Return Nothing
  End Function

  ''' <summary>The value the model gives the factor's attribute, as the AutoStat value of its kind.</summary>
  Public Function AutoModFactorDefaultValue(ByVal theFactor As AMFactor) As ASValue
    If IsNothing(theFactor.Entity) Then Return Nothing
    ' The factor's Attribute names a property of its entity, which is read by reflection. No
    ' entity or no such property gives Nothing.
    Dim p As PropertyInfo = theFactor.Entity.GetType.GetProperty(theFactor.Attribute.Value)
    If IsNothing(p) Then Return Nothing
    Dim v As Object = p.GetValue(theFactor.Entity, Nothing)
    If TypeOf v Is AutoModSchema.Time Then
      Dim t As AutoModSchema.Time = CType(v, AutoModSchema.Time)
      ' Values that carry units become a NumberAndUnitValue of the matching kind. Each unit is
      ' turned from its enum text into a unit code by Units.FromString.
      Return New NumberAndUnitValue(New NumberAndUnitType(Units.TIME), t.Value, Units.FromString(t.Time_Unit.ToString))
    ElseIf TypeOf v Is Distance Then
      Dim d As Distance = CType(v, Distance)
      Return New NumberAndUnitValue(New NumberAndUnitType(Units.DISTANCE), d.Value, Units.FromString(d.Dist_Unit.ToString))
    ElseIf TypeOf v Is Velocity Then
      Dim ve As Velocity = CType(v, Velocity)
      ' Velocity takes its number from Multiplier, not from Value as the other kinds do.
      Return New NumberAndUnitValue(New NumberAndUnitType(Units.VELOCITY), ve.Multiplier, Units.FromString(ve.Dist_Unit.ToString), Units.FromString(ve.Time_Unit.ToString))
    ElseIf TypeOf v Is Acceleration Then
      Dim a As Acceleration = CType(v, Acceleration)
      ' Acceleration is built with the distance unit and then the time unit twice.
      Return New NumberAndUnitValue(New NumberAndUnitType(Units.ACCEL), a.Value, Units.FromString(a.Dist_Unit.ToString), Units.FromString(a.Time_Unit.ToString), Units.FromString(a.Time_Unit.ToString))
    ElseIf TypeOf v Is Distribution Then
      Dim di As Distribution = CType(v, Distribution)
      ' A distribution keeps its type, all three arguments and its time unit as text.
      Return New DistributionValue(New DistributionType(), di.Type, di.Arg1, di.Arg2, di.Arg3, di.Time_Unit.ToString)
    ElseIf TypeOf v Is Integer Then
      Return New IntegerValue(New IntegerType(), CInt(v))
    ElseIf TypeOf v Is Double Then
      Return New DoubleValue(New DoubleType(), CDbl(v))
    ElseIf TypeOf v Is Boolean Then
      Return New BooleanValue(New BooleanType(), CBool(v))
    End If
    ' Other values (enums, strings, Nothing) go by their text: text that parses as an integer
    ' gives an IntegerValue, and anything else gives a StringValue. For example, "12" gives
    ' IntegerValue 12, "1.5" and "Yes" give a StringValue, and Nothing gives an empty StringValue.
    Dim s As String = If(IsNothing(v), String.Empty, v.ToString)
    Dim i As Integer
    If Integer.TryParse(s, i) Then Return New IntegerValue(New IntegerType(), i)
    Return New StringValue(New StringType(), s)
  End Function
End Class
