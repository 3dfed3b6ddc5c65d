Namespace Dalrinor.ZalvaNexAP.Common

''' <summary>
''' One statistic tracking choice: an entity type, then either a single named entity, all entities
''' of the type, or entities through a related type, plus the statistic. IsComplete tells whether
''' enough has been chosen.
''' </summary>
Public Class APStatisticGroup

#Region "Private objects"
  ' These objects contains the information for statistic groups.
  ' Through the global namespace, these objects can be used by
  ' any classes.
  ' itsEntityType - contains the entity type for the statistic group.
  ' itsTrackAll - if this flag set to true, it indicates that this group
  '              is tracking all entities in the entity type that
  '              has assigned with this group.
  ' EntityName  - contains the entity name of the entity type
  ' itsRelatedEntity - for the group entity type other than factory. Such
  '              as stations, operators, general resources, and material
  '              handling systems, etc, it may relate to some other
  '              entity types: stations, storages, stations, or
  '              storages, respectively.
  ' itsStatistic - contains the statistic name for the group.
#End Region

#Region "Private item declarations"
  Private itsEntityType As APEntityType = Nothing
  Private itsTrackAllFlag As Boolean = False
  Private itsEntityName As String = String.Empty
  Private itsRelatedEntity As APEntityType.RelatedEntity = Nothing
  Private itsStatistic As APStatistic = Nothing
#End Region

#Region "Public Proeprties"
  <Xml.Serialization.XmlIgnore()> _
  Public Property EntityType() As APEntityType
    Get
      ' Colorscheme files are no longer dependent on
      ' being serialized, so we can now add this
      ' element to the xml file and still get back
      ' the entitytype
      Return itsEntityType
    End Get
    Set(ByVal Value As APEntityType)
      ' Changing the entity type discards every other choice, and track-all starts as whatever the
      ' type allows. Assign the type before the name, related entity and statistic, or they are
      ' lost.
      itsEntityType = Value
      itsTrackAllFlag = itsEntityType.CanTrackAllEntStatsForThisType
      itsEntityName = String.Empty
      itsRelatedEntity = Nothing
      itsStatistic = Nothing
    End Set
  End Property

  ''' <summary>
  ''' Saved XML lists the serialized properties in declaration order (type, track-all, name, related
  ''' entity, statistic) and reading assigns them in that order. The order matters because each
  ''' setter checks or clears state set by the earlier ones.
  ''' </summary>
  <Xml.Serialization.XmlElement("EntityType")> _
  Public Property EntityTypeID() As String
    Get
      If Not IsNothing(itsEntityType) Then
        Return itsEntityType.ShortName
      End If

      Return String.Empty
    End Get
    Set(ByVal Value As String)
      EntityType = APEntityType.FindType(Value)
    End Set
  End Property

  Public Property IsTrackAll() As Boolean
    Get
      Return itsTrackAllFlag
    End Get
    Set(ByVal Value As Boolean)
      ' Requires EntityType to be set. Turning track-all on clears the name and related entity;
      ' turning it off restores neither.
      If Value = True Then
        If itsEntityType.CanTrackAllEntStatsForThisType = False Then
          Throw New ArgumentException( _
           "Can not track all statistics for the entity type " & _
           Chr(34) & itsEntityType.ShortName & "." & Chr(34))
        End If  ' If StatGroup
      End If

      itsTrackAllFlag = Value

      If itsTrackAllFlag = True Then
        itsRelatedEntity = Nothing
        itsEntityName = String.Empty
      End If
    End Set
  End Property

  Public Property EntityName() As String
    Get
      Return itsEntityName
    End Get
    Set(ByVal Value As String)
      ' Nothing is stored as an empty string, so the name is never Nothing.
      If Value Is Nothing Then
        Value = String.Empty
      End If

      If (Value.Length > 0) AndAlso itsEntityType.NeedsNameForStats = False Then
        Throw New ArgumentException( _
         "The entity type " & Chr(34) & itsEntityType.ShortName & Chr(34) & _
                                     " does not need an entity name.")
      End If

      itsEntityName = Value
      ' A non-empty name switches track-all off; clearing the name does not switch it back on.
      If itsEntityName.Length > 0 Then
        itsTrackAllFlag = False
      End If
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property RelatedEntity() As APEntityType.RelatedEntity
    Get
      ' Colorscheme files are no longer dependent on
      ' being serialized, so we can now add this
      ' element to the xml file and still get back
      ' the related entitytype
      Return itsRelatedEntity
    End Get
    Set(ByVal Value As APEntityType.RelatedEntity)
      ' Nothing skips all checks and simply clears the related entity.
      If Not IsNothing(Value) Then
        If Not CanUseRelatedEntity() Then
          Throw New ArgumentException( _
              "Cannot use a related entity: " & _
              "EntityType=" & Chr(34) & itsEntityType.ShortName & Chr(34) & " " & _
              "EntityType.HasRelatedEntities=" & itsEntityType.HasRelatedEntities & " " & _
              "IsTrackAll=" & itsTrackAllFlag)

        ElseIf Value Is APEntityType.RelatedEntity.NO_RELATION Then
          ' NO_RELATION is stored as Nothing and is allowed only when the type can track
          ' statistics for itself.
          If itsEntityType.CanTrackStats = False Then
            Throw New ArgumentException("The entity type " & Chr(34) & _
                    itsEntityType.ShortName & Chr(34) & _
                    " needs a related entity because it cannot track statistics for itself.")
          End If
          ' if
          Value = Nothing

        ElseIf itsEntityType.IsRelatedEntity(Value) = False Then
          ' check to see if the related entity is derived from this
          ' statistic group entity type
          Throw New ArgumentException( _
           "The related entity type " & Chr(34) & Value.ShortName & Chr(34) & _
           " is not related to " & Chr(34) & itsEntityType.ShortName & Chr(34) & Chr(34))

        End If  ' If statgroup.CanTrackRelatedEntities()
      End If

      ' Only a real change clears the statistic; assigning the same related entity again keeps it.
      If Not Value Is itsRelatedEntity Then
        ' reset the statistic if the related entity has changed
        itsRelatedEntity = Value
        itsStatistic = Nothing
      End If  ' If Value 
    End Set  ' RelatedEntity
  End Property

  <Xml.Serialization.XmlElement("RelatedEntity")> _
  Public Property RelatedEntityID() As String
    Get
      If Not IsNothing(itsRelatedEntity) Then
        Return itsRelatedEntity.ShortName
      End If

      Return String.Empty
    End Get
    Set(ByVal Value As String)
      RelatedEntity = APEntityType.RelatedEntity.FindType(Value)
    End Set
  End Property

  <Xml.Serialization.XmlIgnore()> _
  Public Property Statistic() As APStatistic
    Get
      ' Colorscheme files are no longer dependent on
      ' being serialized, so we can now add this
      ' element to the xml file and still get back
      ' the statistic
      Return itsStatistic
    End Get
    Set(ByVal Value As APStatistic)
      Dim entType As APEntityType

      ' Checked against the absolute type, so RelatedEntity must be set first. Setting it
      ' afterwards would clear this statistic anyway.
      entType = Me.AbsoluteEntityType

      ' Nothing is always accepted and clears the statistic.
      If IsNothing(Value) = False Then
        If Value.IsApplicableTo(entType) = False Then
          Throw New ArgumentException( _
          "The statistic " & Chr(34) & Value.ShortName & _
              " is not applicable to the entity type " & _
                  Chr(34) & entType.ShortName & Chr(34))
        End If
      End If

      itsStatistic = Value
    End Set
  End Property

  <Xml.Serialization.XmlElement("Statistic")> _
  Public Property StatisticID() As String
    Get
      If Not IsNothing(itsStatistic) Then
        Return itsStatistic.ShortName
      End If

      Return String.Empty
    End Get
    Set(ByVal Value As String)
      Statistic = APStatistic.FindType(Value)
    End Set
  End Property
#End Region

  <Xml.Serialization.XmlIgnore()> _
  Public ReadOnly Property AbsoluteEntityType() As APEntityType
    Get
      Dim absEntityType As APEntityType

      ' For the related entity, find the absolute entity type (station or storage type).
      ' Or find the entity type for the group entity (if it is the factory type).
      absEntityType = itsEntityType

      ' A related entity replaces the type the statistic applies to. For example, a FACTORY group
      ' with a related entity of type T checks statistics against T.
      If (itsRelatedEntity IsNot Nothing) AndAlso _
            (itsRelatedEntity IsNot APEntityType.RelatedEntity.NO_RELATION) Then
        absEntityType = itsRelatedEntity.EntityType
      End If

      Return (absEntityType)
    End Get
  End Property  ' AbsoluteEntityType

  <Xml.Serialization.XmlIgnore()> _
  Public ReadOnly Property GroupEntityType() As APEntityType
    Get
      Dim grpEntityType As APEntityType

      ' For factory entity type, find the real group entity type, factory.
      grpEntityType = itsEntityType

      ' Track-all groups are grouped under FACTORY whatever their own type.
      If IsTrackAll = True Then
        grpEntityType = APEntityType.FACTORY
      End If
      ' if

      Return (grpEntityType)
    End Get
  End Property  ' GroupEntityType

  Public Function CanUseRelatedEntity() As Boolean
    ' Related entities are allowed only for types that have them, and never while tracking all.
    Dim canUseRelEnt As Boolean = _
      (itsEntityType.HasRelatedEntities = True) AndAlso (itsTrackAllFlag = False)

    Return (canUseRelEnt)
  End Function  ' CanUseRelatedEntity

  Public Function IsComplete() As Boolean
    Dim isCompleteFlag As Boolean = True

    isCompleteFlag = isCompleteFlag AndAlso (IsNothing(itsEntityType) = False)
    ' Track-all excuses the name. Otherwise a name must be present exactly when the type needs
    ' one, so a superfluous name also makes the group incomplete.
    isCompleteFlag = isCompleteFlag AndAlso _
        (itsTrackAllFlag = True OrElse _
        itsEntityType.NeedsNameForStats = (itsEntityName.Length > 0))
    ' A type that cannot track its own statistics needs a related entity.
    isCompleteFlag = isCompleteFlag AndAlso _
        (itsEntityType.CanTrackStats OrElse _
         IsNothing(itsRelatedEntity) = False)
    isCompleteFlag = isCompleteFlag AndAlso (IsNothing(itsStatistic) = False)

    Return (isCompleteFlag)
  End Function  ' IsComplete

  Public Function IsTrackingSingleEntity() As Boolean
    Dim isTracking As Boolean

    isTracking = IsComplete()
    ' For a complete group, exactly one of this and IsTrackingMultipleEntities is true. Multiple
    ' means track-all or a related entity; single means neither.
    isTracking = isTracking AndAlso (itsTrackAllFlag = False)
    isTracking = isTracking AndAlso _
        (itsEntityType.NeedsNameForStats = (itsEntityName.Length > 0))
    isTracking = isTracking AndAlso (itsRelatedEntity Is Nothing)

    Return (isTracking)
  End Function  ' IsTrackingSingleEntity

  Public Function IsTrackingMultipleEntities() As Boolean
    Dim isTracking As Boolean

    isTracking = IsComplete()
    isTracking = isTracking AndAlso _
        (itsTrackAllFlag OrElse (IsNothing(itsRelatedEntity) = False))

    Return (isTracking)
  End Function  ' IsTrackingMultipleEntities

  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim otherGroup As APStatisticGroup = TryCast(obj, APStatisticGroup)
    If otherGroup Is Nothing Then
      Return False
    End If
    Return (Equals(otherGroup))
  End Function

  Public Overloads Function Equals(ByVal statGroup As APStatisticGroup) As Boolean
    Dim matches As Boolean = True

    ' Both groups must share the same statistic object and absolute entity type before their
    ' tracking modes are compared.
    matches = matches AndAlso (statGroup.itsStatistic Is itsStatistic)
    matches = matches AndAlso (statGroup.AbsoluteEntityType Is AbsoluteEntityType)

    If matches = True Then
      If statGroup.IsTrackingMultipleEntities() AndAlso _
          Me.IsTrackingMultipleEntities() Then
        ' Both of these statistic groups are tracking multiple entities
        If statGroup.itsEntityType Is itsEntityType Then
          ' The two statistic groups contain the same entity type
          matches = statGroup.itsEntityName = itsEntityName AndAlso _
              statGroup.itsTrackAllFlag = itsTrackAllFlag AndAlso _
              statGroup.itsRelatedEntity Is itsRelatedEntity

        Else
          ' The statistic groups contain different entity types.
          ' At most one of these stat groups can track a group of
          ' one entity type, ie, if one statistic group is only tracking
          ' a single track, then the other must be tracking all of those
          ' entity types.

          Dim tempStatGroup As APStatisticGroup = Nothing
          Dim groupStatGroup As APStatisticGroup = Nothing

          ' Cross-type match: a FACTORY group with a related entity of type T equals a non-FACTORY
          ' track-all group whose type is T. Any other pair of different types does not match.
          If ((statGroup.itsEntityType Is APEntityType.FACTORY) AndAlso _
              (statGroup.itsRelatedEntity IsNot Nothing)) Then
            ' The other statistic group did not use track all, but the track
            ' single related entity option, trackingg factories ot <entity type>.
            tempStatGroup = statGroup

          ElseIf ((itsEntityType Is APEntityType.FACTORY) AndAlso _
                 (itsRelatedEntity IsNot Nothing)) Then
            ' This statistic group did not use the track all option, but the
            ' track single related entity option, tracking factories to <entity type>.
            tempStatGroup = Me
          End If

          If ((itsEntityType IsNot APEntityType.FACTORY) AndAlso _
            (itsTrackAllFlag = True)) Then
            ' This statistic group used the track all option, tracking
            ' all <entity type>s.
            groupStatGroup = Me

          ElseIf ((statGroup.itsEntityType IsNot APEntityType.FACTORY) AndAlso _
                  (statGroup.itsTrackAllFlag = True)) Then
            ' The other statistic group used the track all option,
            ' tracking all <entity type>s.
            groupStatGroup = statGroup
          End If

          If ((groupStatGroup IsNot Nothing) AndAlso (tempStatGroup IsNot Nothing) AndAlso _
              (groupStatGroup.itsEntityType Is tempStatGroup.itsRelatedEntity.EntityType)) Then
            matches = True

          Else
            matches = False
          End If  ' if
        End If  ' If statGroup.itsEntityType Is itsEntityType Then

      ElseIf statGroup.IsTrackingSingleEntity() AndAlso Me.IsTrackingSingleEntity() Then
        ' None of the statistic groups are tracking multiple entities,
        ' they are both tracking a single entity
        matches = (statGroup.itsEntityName = itsEntityName)

      Else
        ' One of the statistc groups is tracking an incomplete entity type
        matches = False
      End If  ' If statGroup.IsTrackingMultipleEntities() AndAlso Me.IsTrackingMultipleEntities()
    End If  ' If matches = True Then

    Return (matches)
  End Function  ' Equals

  Public Function GetEntTypeKeyword() As APContinuousReportDef.EntTypeKeyword
    ' Throws InvalidOperationException for an incomplete group.
    If IsComplete() = False Then
      Throw New System.InvalidOperationException( _
          "Statistic groups must be complete.")
    End If

    If IsTrackingSingleEntity() Then
      Return (APContinuousReportDef.GetEntTypeKeyword(itsEntityType.ShortName))
    End If

    ' Multiple-entity groups pass two names: the group type (FACTORY's short name when tracking
    ' all) and the absolute type.
    Return (APContinuousReportDef.GetEntTypeKeyword( _
        CStr(IIf(IsTrackAll, APEntityType.FACTORY.ShortName, itsEntityType.ShortName)), _
        AbsoluteEntityType.ShortName))
  End Function  ' GetEntTypeKeyword

End Class  ' APStatisticGroup

End Namespace
