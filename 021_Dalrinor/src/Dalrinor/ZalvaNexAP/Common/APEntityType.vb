' Defines a fixed, enumeration-like set of simulation entity types, each with flags for statistics
' tracking, the file option and column it maps to, and the related entities it can be grouped
' with, plus a nested set of those related entities. Every instance registers itself by short name
' in a shared case-insensitive sorted list as its shared field is initialized, so lookups and
' GetAll only see instances created so far. Related entities hold the name of their entity type as
' a string and resolve it through APEntityType.FindType on first access, which lets the two
' classes refer to each other while their shared fields are still being built. Shared fields run
' in textual order, so the registries must stay above the instances, and an instance may only read
' from instances declared above it.
Option Strict On
Option Explicit On

Namespace Dalrinor.ZalvaNexAP.Common
''' <summary>
''' This class maps the entity types in simulation to useful information like
''' short name, long name, and the normal string repesntation of the type.
''' </summary>
Public Class APEntityType
    Inherits NamedEntity
    ''' <summary>
    ''' The three flags come from the constructor's third, fourth and fifth arguments; LOT passes
    ''' True, False, True, so it can track stats but not all entity stats of its type.
    ''' </summary>
    Private itsCanTrackStatsFlag As Boolean = True
    Private itsCanTrackAllEntStatsForThisTypeFlag As Boolean = True
    Private itsNeedsNameForStatsFlag As Boolean = True
    ''' <summary>
    ''' Never Nothing after construction, because a Nothing argument is replaced by a zero-length
    ''' array.
    ''' </summary>
    Private itsRelatedEntities() As RelatedEntity = Nothing
    ''' <summary>
    ''' Both default to the upper-cased long and short names when a type is built with both empty,
    ''' so OPER ends up with "OPERATOR" and "OPER".
    ''' </summary>
    Private itsFileOptionInModel As String = Nothing
    Private itsColumnInFile As String = Nothing
    ''' <summary>
    ''' Must be declared before the shared instances below, because each constructor adds to it and
    ''' shared initializers run top to bottom.
    ''' </summary>
    Private Shared itsAllEntityTypes As New SortedList(New CaseInsensitiveComparer)

    Public Shared ReadOnly GENRES As New APEntityType( _
        "Generic Resource", "GENRES", _
         True, True, True, "GENRES", "", Nothing)
    ''' <summary>
    ''' Reads GENRES.FileOptionInModel, so GENRES must be declared above; the same holds for every
    ''' later type that reuses another type's file option.
    ''' </summary>
    Public Shared ReadOnly GENRESFAM As New APEntityType("Generic Resource Family", "GENRESFAM", _
         True, True, True, GENRES.FileOptionInModel, "GENRESFAM", New RelatedEntity() {RelatedEntity.GENRESES})
    Public Shared ReadOnly LOT As New APEntityType( _
        "Lot", "LOT", True, False, True, "ORDER", "", Nothing)
    Public Shared ReadOnly ORDER As New APEntityType( _
        "Order", "ORDER", _
              True, True, True, LOT.FileOptionInModel, "ORDER", New RelatedEntity() {RelatedEntity.LOTS})
    Public Shared ReadOnly OPER As New APEntityType("Operator", "OPER", _
              True, True, True, "", "", Nothing)
    Public Shared ReadOnly OPERCLASS As New APEntityType("Operator Class", "OPERCLASS", _
              True, True, True, OPER.FileOptionInModel, "OPERCLASS", New RelatedEntity() {RelatedEntity.OPERS})
    Public Shared ReadOnly PART As New APEntityType( _
        "Part", "PART", _
        True, True, True, "", "", Nothing)
    Public Shared ReadOnly PARTFAM As New APEntityType( _
        "Part Family", "PARTFAM", _
         True, True, True, _
         PART.FileOptionInModel, _
         "PARTFAM", _
         New RelatedEntity() {RelatedEntity.PARTS})
    Public Shared ReadOnly PARTGRP As New APEntityType("Part Group", "PARTGRP", _
              True, True, True, PART.FileOptionInModel, "PARTGRP", New RelatedEntity() {RelatedEntity.PARTS})
    Public Shared ReadOnly STN As New APEntityType( _
        "Station", "STN", _
        True, True, True, "", "", Nothing)
    Public Shared ReadOnly STNFAM As New APEntityType( _
        "Station Family", "STNFAM", _
         True, True, True, _
         STN.FileOptionInModel, _
         "STNFAM", _
        New RelatedEntity() {RelatedEntity.STNS})
    Public Shared ReadOnly STNGRP As New APEntityType("Station Group", "STNGRP", _
              True, True, True, STN.FileOptionInModel, "STNGRP", New RelatedEntity() {RelatedEntity.STNS})
    ''' <summary>
    ''' The short name is "STORAGE" while the column is "STOR", and RelatedEntity.STORS names
    ''' "STORAGE", which is the key FindType must match.
    ''' </summary>
    Public Shared ReadOnly STOR As New APEntityType("Storage", "STORAGE", _
              True, True, True, "STORAGE", "STOR", _
              New RelatedEntity() {RelatedEntity.STORGRPS, RelatedEntity.SYSTEMS})
    Public Shared ReadOnly STORGRP As New APEntityType("Storage Group", "STORGRP", _
              True, True, True, STOR.FileOptionInModel, "STORGRP", New RelatedEntity() {RelatedEntity.STORS})
    Public Shared ReadOnly SYSTEM As New APEntityType("System", "SYSTEM", _
              True, True, True, STOR.FileOptionInModel, "SYSTEM", New RelatedEntity() {RelatedEntity.STORS})
    ''' <summary>
    ''' Both tracking flags are False; SET, SUBSET and SUPERSET below reuse the file option "ROUTE"
    ''' with an empty column, and since the two are not both empty, no default is applied.
    ''' </summary>
    Public Shared ReadOnly [ROUTE] As New APEntityType("Route", "ROUTE", _
              False, False, True, "ROUTE", "ROUTE", _
              New RelatedEntity() {RelatedEntity.SETS, _
                                   RelatedEntity.SUBSETS, _
                                   RelatedEntity.SUPERSETS})
    Public Shared ReadOnly [SET] As New APEntityType("Set", "SET", _
              True, True, True, ROUTE.FileOptionInModel, "", Nothing)
    Public Shared ReadOnly SUBSET As New APEntityType("Subset", "SUBSET", _
              True, True, True, ROUTE.FileOptionInModel, "", Nothing)
    Public Shared ReadOnly SUPERSET As New APEntityType("Superset", "SUPERSET", _
              True, True, True, ROUTE.FileOptionInModel, "", Nothing)
    ''' <summary>
    ''' Declared last because GetAll(True) resolves the type of every registered related entity
    ''' through FindType, so all the types they name must already be registered. With the flags
    ''' above, only LOTS is dropped (LOT's second flag is False), giving FACTORY 17 of the 18
    ''' registered related entities; its empty file option and column become "FACTORY" and
    ''' "FACTORY".
    ''' </summary>
    Public Shared ReadOnly FACTORY As New APEntityType("Factory", "FACTORY", _
              True, False, False, "", "", RelatedEntity.GetAll(True))

    '@ Hide public constructor to ensure the class is treated as an enumeration and that
    '@ types can only be created by this class.
    Private Sub New(ByVal theLongName As String, _
                    ByVal theShortName As String, _
                    Optional ByVal theCanTrackStatsFlag As Boolean = True, _
                    Optional ByVal theCanTrackAllEntStatsForThisTypeFlag As Boolean = True, _
                    Optional ByVal theNeedsNameForStatsFlag As Boolean = True, _
                    Optional ByVal theFileOptionInModel As String = "", _
                    Optional ByVal theColumnInFile As String = "", _
                    Optional ByVal theRelatedEntities() As RelatedEntity = Nothing)
        MyBase.New(theLongName, theShortName)
        itsCanTrackStatsFlag = theCanTrackStatsFlag
        itsCanTrackAllEntStatsForThisTypeFlag = theCanTrackAllEntStatsForThisTypeFlag
        itsNeedsNameForStatsFlag = theNeedsNameForStatsFlag
        itsRelatedEntities = theRelatedEntities
        itsFileOptionInModel = theFileOptionInModel
        itsColumnInFile = theColumnInFile
        ' Both empty means no mapping was given: PART passes "" and "" and gets "PART" for both,
        ' while LOT passes "ORDER" and "" and keeps them. Neither argument may be Nothing, because
        ' Length is read on both.
        If itsFileOptionInModel.Length = 0 AndAlso itsColumnInFile.Length = 0 Then
            itsFileOptionInModel = theLongName.ToUpper
            itsColumnInFile = theShortName.ToUpper
        End If
        ' A zero-length array lets HasRelatedEntities and IsRelatedEntity run without Nothing
        ' checks.
        If itsRelatedEntities Is Nothing Then
            itsRelatedEntities = _
            DirectCast(Array.CreateInstance(GetType(RelatedEntity), 0), RelatedEntity())
        End If

        ' SortedList.Add throws on a duplicate key, and the comparer ignores case, so no two types
        ' may share a short name, even one differing only in case.
        itsAllEntityTypes.Add(ShortName, Me)
    End Sub

    Public ReadOnly Property CanTrackStats() As Boolean
        Get
            Return itsCanTrackStatsFlag
        End Get
    End Property

    '@ The flag denotes whether we can track all StatEnt of this particular type
    Public ReadOnly Property CanTrackAllEntStatsForThisType() As Boolean
        Get
            Return itsCanTrackAllEntStatsForThisTypeFlag
        End Get
    End Property

    Public ReadOnly Property NeedsNameForStats() As Boolean
        Get
            Return itsNeedsNameForStatsFlag
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored array itself, so writing into its elements changes this type's related
    ''' entities.
    ''' </summary>
    Public ReadOnly Property RelatedEntities() As RelatedEntity()
        Get
            Return itsRelatedEntities
        End Get
    End Property
    Public ReadOnly Property FileOptionInModel() As String
        Get
            Return itsFileOptionInModel
        End Get
    End Property
    Public ReadOnly Property ColumnInFile() As String
        Get
            Return itsColumnInFile
        End Get
    End Property

    ''' <summary>
    ''' Obtain the number of names available.
    ''' </summary>
    ''' <returns>the number of names available.</returns>
    Public Shared ReadOnly Property Count() As Integer
        Get
            Return itsAllEntityTypes.Count
        End Get
    End Property

    ''' <summary>
    ''' Look up the type with the specified short name.
    ''' </summary>
    ''' <remarks>If no type is found, Nothing is returned.</remarks>
    Public Shared Function FindType(ByVal name As String) As APEntityType
        ' The lookup ignores case, so "stn" finds STN; the non-generic SortedList indexer yields
        ' Nothing for an absent key.
        Return CType(itsAllEntityTypes(name), APEntityType)
    End Function

    ''' <summary>
    ''' Obtain all types.
    ''' </summary>
    Public Overloads Shared Function GetAll() As IList
        ' Values come back sorted by short name, ignoring case, rather than in declaration order.
        Return itsAllEntityTypes.GetValueList()
    End Function
    ''' <summary>
    ''' obtain all types in a collection.
    ''' </summary>
    ''' <remarks>Place all types in the specified array.</remarks>
    Public Overloads Shared Sub GetAll(ByVal array() As APEntityType)
        ' The array must hold at least Count elements, or CopyTo throws; elements are written from
        ' index 0 in short-name order.
        itsAllEntityTypes.Values.CopyTo(array, 0)
    End Sub

    ''' <summary>
    ''' Returns true if this type has any related entities specified.
    ''' </summary>
    Public Function HasRelatedEntities() As Boolean
        Return itsRelatedEntities.Length > 0
    End Function

    ''' <summary>
    ''' Compares by reference with Is, so only the registered shared instances can match, and a type
    ''' with an empty array returns False without looping.
    ''' </summary>
    Public Function IsRelatedEntity(ByVal theRelatedEntity As RelatedEntity) As Boolean
        Dim lRes As RelatedEntity
        Dim lFound As Boolean = False
        For Each lRes In itsRelatedEntities
            lFound = lRes Is theRelatedEntity
            If lFound Then Exit For
        Next
        Return lFound
    End Function

    ''' <summary>
    ''' This class maps the Related Entities for stats to useful information like 
    ''' short name, long name, and the associated APEntityType.
    ''' </summary>
    Public Class RelatedEntity
        Inherits NamedEntity

#Region " Instance Vars "
        ''' <summary>
        ''' Set directly by the overload that takes an APEntityType, or filled lazily from
        ''' itsEntityTypeName by EntityType.
        ''' </summary>
        Private itsEntityType As APEntityType = Nothing
        ''' <summary>
        ''' Name of the entity type still to be resolved; cleared once EntityType has looked it up.
        ''' </summary>
        Private itsEntityTypeName As String = Nothing
        ''' <summary>
        ''' Cache for GetAll(); the same array is handed to every caller until Count no longer
        ''' matches its length.
        ''' </summary>
        Private Shared itsTempTypesList() As RelatedEntity
#End Region

#Region " Constructor "
        ''' <summary>
        ''' Must precede the shared instances, which register in it by ShortName as their
        ''' constructors run.
        ''' </summary>
        Private Shared itsAllRelatedEntityTypes As New SortedList(New CaseInsensitiveComparer)
#End Region

#Region " Constructors "
        ''' <summary>
        ''' Type names are strings because these may be built while APEntityType's shared instances
        ''' do not all exist yet; EntityType resolves them later.
        ''' </summary>
        Public Shared ReadOnly GENRESES As New RelatedEntity("generic resources", "GENRESES", "GENRES")
        Public Shared ReadOnly GENRESFAMS As New RelatedEntity("generic resource families", "GENRESFAMS", "GENRESFAM")
        Public Shared ReadOnly LOTS As New RelatedEntity("lots", "LOTS", "LOT")
        Public Shared ReadOnly ORDERS As New RelatedEntity("orders", "ORDERS", "ORDER")
        Public Shared ReadOnly OPERS As New RelatedEntity("operators", "OPERS", "OPER")
        Public Shared ReadOnly OPERCLASSES As New RelatedEntity("operator classes", "OPERCLASSES", "OPERCLASS")
        Public Shared ReadOnly PARTS As New RelatedEntity("parts", "PARTS", "PART")
        Public Shared ReadOnly PARTFAMS As New RelatedEntity("part families", "PARTFAMS", "PARTFAM")
        Public Shared ReadOnly PARTGRPS As New RelatedEntity("part groups", "PARTGRPS", "PARTGRP")
        Public Shared ReadOnly STNS As New RelatedEntity("stations", "STNS", "STN")
        Public Shared ReadOnly STNFAMS As New RelatedEntity("station families", "STNFAMS", "STNFAM")
        Public Shared ReadOnly STNGRPS As New RelatedEntity("station groups", "STNGRPS", "STNGRP")
        Public Shared ReadOnly STORS As New RelatedEntity("storages", "STORS", "STORAGE")
        Public Shared ReadOnly STORGRPS As New RelatedEntity("storage groups", "STORGRPS", "STORGRP")
        Public Shared ReadOnly SYSTEMS As New RelatedEntity("systems", "SYSTEMS", "SYSTEM")
        Public Shared ReadOnly SETS As New RelatedEntity("sets", "SETS", "SET")
        Public Shared ReadOnly SUBSETS As New RelatedEntity("subsets", "SUBSETS", "SUBSET")
        Public Shared ReadOnly SUPERSETS As New RelatedEntity("supersets", "SUPERSETS", "SUPERSET")
        ''' <summary>
        ''' Built with the public constructor, so it is not registered, is absent from Count,
        ''' FindType and GetAll, has no type name, and its EntityType stays Nothing; IsRelatedEntity
        ''' returns False for it on every type.
        ''' </summary>
        Public Shared ReadOnly NO_RELATION As New RelatedEntity()

        Public Sub New()
            MyBase.New(String.Empty, String.Empty)
            itsEntityType = Nothing
            itsEntityType = Nothing
        End Sub
        ''' <summary>
        ''' Registers under ShortName, so a duplicate short name, ignoring case, throws.
        ''' </summary>
        Private Sub New(ByVal theLongName As String, _
                        ByVal theShortName As String, _
                        ByVal theEntityType As String)
            MyBase.New(theLongName, theShortName)
            itsEntityTypeName = theEntityType
            itsEntityType = Nothing
            itsAllRelatedEntityTypes.Add(ShortName, Me)
        End Sub
        ''' <summary>
        ''' Takes the type directly, so EntityType needs no lookup.
        ''' </summary>
        Private Sub New(ByVal theLongName As String, _
                        ByVal theShortName As String, _
                        ByVal theEntityType As APEntityType)
            MyBase.New(theLongName, theShortName)
            itsEntityType = theEntityType
            itsEntityTypeName = Nothing
            itsAllRelatedEntityTypes.Add(ShortName, Me)
        End Sub
#End Region

#Region " Properites "
        Public ReadOnly Property EntityType() As APEntityType
            Get
                ' In VB, comparing a string with Nothing treats Nothing as empty, so this is True
                ' only for a non-empty name.
                If itsEntityTypeName <> Nothing Then
                    itsEntityType = APEntityType.FindType(itsEntityTypeName)
                    ' Clearing the name makes the lookup happen once; if FindType returned Nothing
                    ' because the type was not yet registered, later reads keep returning Nothing.
                    itsEntityTypeName = Nothing
                End If
                Return itsEntityType
            End Get
        End Property

        Public Shared ReadOnly Property Count() As Integer
            Get
                Return itsAllRelatedEntityTypes.Count
            End Get
        End Property

        Public Shared Function FindType(ByVal name As String) As RelatedEntity
            Return CType(itsAllRelatedEntityTypes(name), RelatedEntity)
        End Function
        Public Overloads Shared Function GetAll() As RelatedEntity()
            ' An upper bound of Count - 1 gives exactly Count elements, 18 for the instances
            ' above; a Count of 0 gives an empty array.
            If itsTempTypesList Is Nothing OrElse Count <> itsTempTypesList.Length Then
                itsTempTypesList = New RelatedEntity(Count - 1) {}
                itsAllRelatedEntityTypes.Values.CopyTo(itsTempTypesList, 0)
            End If
            Return itsTempTypesList
        End Function
        ''' <summary>
        ''' The array must hold at least Count elements, or CopyTo throws.
        ''' </summary>
        Public Overloads Shared Sub GetAll(ByVal array() As RelatedEntity)
            itsAllRelatedEntityTypes.Values.CopyTo(array, 0)
        End Sub
        ''' <summary>
        ''' Collects the related entities whose APEntityType allows tracking all entity stats;
        ''' passing False yields an empty array. Every registered entity's type must resolve, since
        ''' apType is used without a Nothing check.
        ''' </summary>
        Public Overloads Shared Function GetAll(ByVal canTrackStats As Boolean) As RelatedEntity()
            Dim entities As IList = itsAllRelatedEntityTypes.GetValueList()
            Dim re As RelatedEntity
            Dim apType As APEntityType
            Dim temp As New ArrayList

            For Each re In entities
                apType = re.EntityType
                ' And evaluates both sides, so EntityType is resolved for every entry even when
                ' canTrackStats is False.
                If apType.CanTrackAllEntStatsForThisType And canTrackStats Then
                    temp.Add(re)
                End If
            Next
            ' ToArray with the element type builds a typed RelatedEntity array, which makes the
            ' cast valid; the order follows the short-name sort.
            Dim tempArray As Array = temp.ToArray(GetType(RelatedEntity))
            Return CType(tempArray, RelatedEntity())
        End Function
#End Region
    End Class
End Class
End Namespace
