' Keeps one shared registry of factors keyed by name, plus per-kind lists that Add and Delete keep
' in step with the name dictionary. Factors enter through ReadXML when a model file is loaded or
' through Add, and leave through Delete or through ResetContainer, which the shared constructor
' hooks to model closing. Factor.Name's setter routes renames here so the dictionary key follows
' the new name. Events announce creation, deletion, renaming and the end of loading. Dependencies
' walks combination factors, analyses and combination responses to gather everything tied to a
' factor or a data file.
Option Explicit On 

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports AutoStat.ASEnvironment.TextTypedef
Imports AutoStat.ASEnvironment.MathFunctions
Imports AutoStat.ASEnvironment.XML


''' <summary>
''' Stores the references to dynamically created factors:
''' </summary>
''' <remarks>
''' Currently this will include factors that are created dynamically by adding files to datafiles
''' </remarks>
Public NotInheritable Class FactorContainer

    ''' <summary>
    ''' Every member is Shared, so no instance is ever created.
    ''' </summary>
    Private Sub New()
    End Sub

#Region "variable declarations"
    ''' <summary>
    ''' Keyed by Factor.Name with the default string comparer, so lookups are case-sensitive and
    ''' each name maps to at most one factor.
    ''' </summary>
    Private Shared m_AllFactors As New Dictionary(Of String, Factor)
    ''' <summary>
    ''' Each added factor also goes into at most one of these typed lists, chosen by the first
    ''' TypeOf branch in Add that matches; other kinds live only in the dictionary.
    ''' </summary>
    Private Shared m_AutoModFactors As New List(Of AMFactor)
    Private Shared m_ZalvaNexFactors As New List(Of APFactor)
    Private Shared m_CombinationFactors As New List(Of CombinationFactor)
    Private Shared m_DataFileCellFactors As New List(Of DataFileCellFactor)
    Private Shared m_DataFileFactors As New List(Of DataFileFactor)

    Public Delegate Sub OnFactorCreatedDelegate(ByVal theNewFactor As Factor)
    Public Delegate Sub OnFactorDeletedDelegate(ByVal theFactors As List(Of Object))
    Public Delegate Sub OnFactorNameChangedDelegate(ByVal theFactor As Factor, ByVal theOrginalName As String)
    Public Delegate Sub OnReadFactorsFinishedDelegate()

    ''' <summary>
    ''' Raised by Add unless SkipEvent is True, which ReadXML always passes.
    ''' </summary>
    Public Shared Event OnFactorCreated As OnFactorCreatedDelegate

    ''' <summary>
    ''' Receives the whole list given to Delete, including entries that were not registered.
    ''' </summary>
    Public Shared Event OnFactorDeleted As OnFactorDeletedDelegate


    ''' <summary>event to notify listening objects that factors have been read in from .ams file</summary>
    Public Shared Event OnReadFactorsFinished As OnReadFactorsFinishedDelegate

    ''' <summary>event to notify listening objects that factor name has been changed</summary>
    Public Shared Event OnFactorNameChanged As OnFactorNameChangedDelegate

#End Region

    ''' <summary>
    ''' Called by Factor.Name's setter after the name has already changed, and only when the old
    ''' name was non-empty and different. The new name must not already be a key, or Dictionary.Add
    ''' throws after the old key is gone.
    ''' </summary>
    Public Shared Sub RaiseFactorNameChangedEvent(ByVal theFactor As Factor, ByVal theOrginalName As String)
        m_AllFactors.Remove(theOrginalName)
        m_AllFactors.Add(theFactor.Name, theFactor)
        RaiseEvent OnFactorNameChanged(theFactor, theOrginalName)
    End Sub

#Region " read/write "

    ''' <summary>
    ''' Runs once before the class is first used, so every model close empties the registry through
    ''' ResetContainer.
    ''' </summary>
    Shared Sub New()
        AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
    End Sub

    ''' <summary>
    ''' Zero container elements under the root reads nothing and returns True; exactly one is read;
    ''' more than one throws and is reported below. Nodes that fail their own ReadXML, or whose name
    ''' is already registered, are dropped silently.
    ''' </summary>
    Public Shared Function ReadXML(ByVal InFile As Xml.XmlDocument) As Boolean
        Try
            Dim xmlNodeList As Xml.XmlNodeList
            Dim NewFactor As Factor
            ' The element name is the namespace-qualified type name, the same one WriteXML opens.
            xmlNodeList = InFile.DocumentElement.SelectNodes(GetType(FactorContainer).ToString)
            If xmlNodeList.Count = 1 Then
                Dim xmlNode As Xml.XmlNode = xmlNodeList.Item(0)
                Dim factorNodeList As Xml.XmlNodeList
                'read automod factors
                If ASModel.Type = ASModel.ModelType.AutoMod Then
                    factorNodeList = xmlNode.SelectNodes(GetType(AMFactor).ToString)
                    For Each factorNode As Xml.XmlNode In factorNodeList
                        NewFactor = New AMFactor
                        If NewFactor.ReadXML(factorNode) Then Add(NewFactor, True)
                    Next
                End If
                'read zalvanex factors
                If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                    factorNodeList = xmlNode.SelectNodes(GetType(APFactor).ToString)
                    For Each factorNode As Xml.XmlNode In factorNodeList
                        NewFactor = New APFactor
                        If NewFactor.ReadXML(factorNode) Then Add(NewFactor, True)
                    Next
                End If
                'read data file cell factors
                factorNodeList = xmlNode.SelectNodes(GetType(DataFileCellFactor).ToString)
                For Each factorNode As Xml.XmlNode In factorNodeList
                    NewFactor = New DataFileCellFactor
                    If NewFactor.ReadXML(factorNode) Then Add(NewFactor, True)
                Next
                'read data file factors
                factorNodeList = xmlNode.SelectNodes(GetType(DataFileFactor).ToString)
                For Each factorNode As Xml.XmlNode In factorNodeList
                    NewFactor = New DataFileFactor
                    If NewFactor.ReadXML(factorNode) Then Add(NewFactor, True)
                Next
                'read combination factors
                factorNodeList = xmlNode.SelectNodes(GetType(CombinationFactor).ToString)
                ' Combination factors are read last, after every other kind has been added.
                For Each factorNode As Xml.XmlNode In factorNodeList
                    NewFactor = New CombinationFactor
                    If NewFactor.ReadXML(factorNode) Then Add(NewFactor, True)
                Next
                ' Raised once, after all kinds are read, and only in the single-container case.
                RaiseEvent OnReadFactorsFinished()
            ElseIf xmlNodeList.Count > 1 Then
                Throw New NotSupportedException(ASConst.Messages.INVALID_FORMAT(Path.GetFileName(InFile.BaseURI)))
            End If
        Catch ex As Exception
            ' Reading stops at the first exception, but factors added before it stay registered.
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes factors in dictionary enumeration order, ignores each factor's result and always
    ''' returns True; exceptions are not caught here.
    ''' </summary>
    Public Shared Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim theFactor As Factor
        OutFile.WriteStartElement(GetType(FactorContainer).ToString)
        For Each theFactor In m_AllFactors.Values
            theFactor.WriteXML(OutFile)
        Next
        OutFile.WriteEndElement()
        Return True
    End Function

#End Region

#Region " properites "
    ''' <summary>
    ''' A live view of the dictionary: it reflects later adds and deletes, and changing the
    ''' container while enumerating it makes the enumeration throw.
    ''' </summary>
    Public Shared ReadOnly Property AllFactors() As Dictionary(Of String, Factor).ValueCollection
        Get
            Return m_AllFactors.Values
        End Get
    End Property

    ''' <summary>
    ''' Returns a read-only snapshot copy, so later container changes do not show in it.
    ''' </summary>
    Public Shared ReadOnly Property AllDataFileCellFactors() As IList(Of DataFileCellFactor)
        Get
            Dim theFactors As New List(Of DataFileCellFactor)
            theFactors.AddRange(m_DataFileCellFactors)
            Return theFactors.AsReadOnly
        End Get
    End Property


    ''' <summary>
    ''' Keeps factors whose DataType is addable, sorted by CompareTo, which is case-insensitive by
    ''' name; a new list each call.
    ''' </summary>
    Public Shared ReadOnly Property AllFactorsForComboResponseForm() As List(Of Factor)
        Get
            Dim theListOfFactors As New List(Of Factor)
            Dim theFactor As Factor
            For Each theFactor In AllFactors
                If theFactor.IsNumeric Then
                    theListOfFactors.Add(theFactor)
                End If
            Next
            theListOfFactors.Sort()
            Return theListOfFactors
        End Get
    End Property

    ''' <summary>
    ''' Linear scan that keeps AP factors whose DataFile Equals the given one.
    ''' </summary>
    Public Shared ReadOnly Property AllAPFactorsForDataFile(ByVal theDF As DataFile) As List(Of APFactor)
        Get
            Dim theFactors As New List(Of APFactor)
            For Each apFactor As APFactor In m_ZalvaNexFactors
                If apFactor.DataFile.Equals(theDF) Then theFactors.Add(apFactor)
            Next
            Return theFactors
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Does nothing and returns False when the name is taken, even by a different object.
    ''' </summary>
    Public Shared Function Add(ByVal theFactor As Factor, Optional ByVal SkipEvent As Boolean = False) As Boolean
        If Not m_AllFactors.ContainsKey(theFactor.Name) Then
            m_AllFactors.Add(theFactor.Name, theFactor)
            If TypeOf (theFactor) Is AMFactor Then
                m_AutoModFactors.Add(CType(theFactor, AMFactor))
            ElseIf TypeOf (theFactor) Is APFactor Then
                m_ZalvaNexFactors.Add(CType(theFactor, APFactor))
            ElseIf TypeOf (theFactor) Is CombinationFactor Then
                m_CombinationFactors.Add(CType(theFactor, CombinationFactor))
            ElseIf TypeOf (theFactor) Is DataFileCellFactor Then
                m_DataFileCellFactors.Add(CType(theFactor, DataFileCellFactor))
            ElseIf TypeOf (theFactor) Is DataFileFactor Then
                m_DataFileFactors.Add(CType(theFactor, DataFileFactor))
            End If
            If Not SkipEvent Then RaiseEvent OnFactorCreated(theFactor)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown or differently cased name.
    ''' </summary>
    Public Shared Function [Get](ByVal theFactorName As String) As Factor
        If m_AllFactors.ContainsKey(theFactorName) Then Return m_AllFactors.Item(theFactorName)
        Return Nothing
    End Function

    ''' <summary>
    ''' Wraps the single factor so both overloads raise the same list-based event.
    ''' </summary>
    Public Shared Function Delete(ByVal theFactor As Factor) As Boolean
        Dim theFactorList As New List(Of Object)
        theFactorList.Add(theFactor)
        Return Delete(theFactorList)
    End Function

    ''' <summary>
    ''' Every element must be a Factor, or the loop cast throws. Removal goes by Name, and the typed
    ''' lists remove by Factor.Equals, which also compares names. The event fires once, and only if
    ''' at least one factor was registered.
    ''' </summary>
    Public Shared Function Delete(ByVal theFactors As List(Of Object)) As Boolean
        Dim foundFactor As Boolean = False
        For Each theFactor As Factor In theFactors
            If m_AllFactors.ContainsKey(theFactor.Name) Then
                foundFactor = True
                m_AllFactors.Remove(theFactor.Name)
                If TypeOf (theFactor) Is AMFactor Then
                    m_AutoModFactors.Remove(CType(theFactor, AMFactor))
                ElseIf TypeOf (theFactor) Is APFactor Then
                    m_ZalvaNexFactors.Remove(CType(theFactor, APFactor))
                ElseIf TypeOf (theFactor) Is CombinationFactor Then
                    m_CombinationFactors.Remove(CType(theFactor, CombinationFactor))
                ElseIf TypeOf (theFactor) Is DataFileCellFactor Then
                    m_DataFileCellFactors.Remove(CType(theFactor, DataFileCellFactor))
                ElseIf TypeOf (theFactor) Is DataFileFactor Then
                    m_DataFileFactors.Remove(CType(theFactor, DataFileFactor))
                End If

            End If
        Next
        If foundFactor Then
            RaiseEvent OnFactorDeleted(theFactors)
            Return True
        End If
        Return False

    End Function

    Public Shared Function FactorExists(ByVal theName As String) As Boolean
        Return m_AllFactors.ContainsKey(theName)
    End Function

    ''' <summary>
    ''' given a factor, returns the factors and analyses that either depend on the incoming factor
    ''' can return the dependent factors for any kind of analysis
    ''' </summary>
    ''' <param name="IncludeFactor">flag to tell whether to include the input factor in the returned dependencies or not</param>
    Public Shared Function Dependencies(ByVal theFactor As Factor, Optional ByVal IncludeFactor As Boolean = True) As List(Of Object)
        ' Result order is the factor (if included), the combination factors holding it,
        ' combination responses, then analyses with their own dependencies. For example, factor F
        ' in combo C, with analysis A using only C, gives F, C, C's and F's responses, A, then A's
        ' dependencies.
        Dim theDepList As New List(Of Object)

        ' The factor itself is searched for combination responses below, and the analysis search
        ' checks it, whether or not it is included.
        If IncludeFactor Then theDepList.Add(theFactor)

        'combo factors
        If Not TypeOf (theFactor) Is CombinationFactor Then
            For Each theCombo As CombinationFactor In m_CombinationFactors
                If theCombo.Factors.Contains(theFactor) Then
                    If Not theDepList.Contains(theCombo) Then theDepList.Add(theCombo)
                End If
            Next
        End If

        'analyses
        Dim aListOfAnalysis As New List(Of Analysis)
        ' An analysis qualifies if it uses the factor or any item gathered so far; Exit For keeps
        ' it from being listed twice in this pass.
        For Each theAnalysis As Analysis In AnalysisContainer.AllAnalyses
            If theAnalysis.UsesFactor(theFactor) Then
                aListOfAnalysis.Add(theAnalysis)
            Else
                For Each theDepFac As Factor In theDepList
                    If theAnalysis.UsesFactor(theDepFac) Then
                        aListOfAnalysis.Add(theAnalysis)
                        Exit For
                    End If
                Next
            End If
        Next

        'combination response factors
        Dim theCombinationResponseList As New List(Of CombinationResponse)
        ' Responses are gathered for the factor and for each gathered item, deduplicated before
        ' merging.
        For Each theCombinationResponse As CombinationResponse In ResponseContainer.Dependencies(theFactor)
            If Not theCombinationResponseList.Contains(theCombinationResponse) Then theCombinationResponseList.Add(theCombinationResponse)
        Next
        For Each theDepFac As Factor In theDepList
            For Each theCombinationResponse As CombinationResponse In ResponseContainer.Dependencies(theDepFac)
                If Not theCombinationResponseList.Contains(theCombinationResponse) Then theCombinationResponseList.Add(theCombinationResponse)
            Next
        Next
        For Each theCombinationResponse As CombinationResponse In theCombinationResponseList
            If Not theDepList.Contains(theCombinationResponse) Then theDepList.Add(theCombinationResponse)
        Next

        'analysis
        'for each analysis: add all own analysis dependencies
        For Each theAnalysis As Analysis In aListOfAnalysis
            ' Contains uses Equals, so factors already present by name, and analyses already
            ' added, are not repeated.
            If Not theDepList.Contains(theAnalysis) Then
                theDepList.Add(theAnalysis)
                ' Passing False leaves out the analysis itself, which was just added.
                For Each theObject As Object In AnalysisContainer.Dependencies(theAnalysis, False)
                    If Not theDepList.Contains(theObject) Then theDepList.Add(theObject)
                Next
            End If
        Next
        Return theDepList
    End Function

    ''' <summary>
    ''' given a list of factors, returns a list of factors, analyses and response that depend on those factors
    ''' can return the dependent factors for any kind of analysis
    ''' </summary>
    Public Shared Function Dependencies(ByVal theFactorList As List(Of Factor)) As List(Of Object)
        ' Union of each factor's dependencies in order of first appearance; each factor includes
        ' itself because IncludeFactor defaults to True.
        Dim theDepList As New List(Of Object)

        For Each theFactor As Factor In theFactorList
            Dim theDeps As List(Of Object) = Dependencies(theFactor)
            For Each dep As Object In theDeps
                If Not theDepList.Contains(dep) Then
                    theDepList.Add(dep)
                End If
            Next
        Next
        Return theDepList
    End Function

    ''' <summary>
    ''' given a datafile, returns the factors and analyses that either depend on the incoming factor
    ''' can be used for any kind of analysis
    ''' </summary>
    Public Shared Function Dependencies(ByVal theDataFile As DataFile) As List(Of Object)
        ' Only data file factors and data file cell factors are matched directly; other kinds are
        ' reached through the per-factor search. No match yields an empty list.
        Dim theFactorList As New List(Of Factor)
        For Each theFactor As DataFileFactor In m_DataFileFactors
            If theFactor.DataFile.Equals(theDataFile) Then theFactorList.Add(theFactor)
        Next
        For Each theFactor As DataFileCellFactor In m_DataFileCellFactors
            If theFactor.DataFile.Equals(theDataFile) Then theFactorList.Add(theFactor)
        Next
        Return Dependencies(theFactorList)
    End Function

#Region " reset "

    ''' <summary>
    ''' ClearAllRefs runs on every factor before the lists are emptied, so factors still held
    ''' elsewhere keep their names but lose their references. No deletion event is raised.
    ''' </summary>
    Private Shared Sub ResetContainer()
        For Each theFactor As Factor In m_AllFactors.Values
            theFactor.ClearAllRefs()
        Next
        m_AllFactors.Clear()
        m_AutoModFactors.Clear()
        m_ZalvaNexFactors.Clear()
        m_CombinationFactors.Clear()
        m_DataFileCellFactors.Clear()
        m_DataFileFactors.Clear()
    End Sub


#End Region

End Class
