Option Explicit On 
Imports System.IO
Imports System.Runtime.InteropServices
Imports AutoStat.ASEnvironment.TextTypedef
Imports AutoStat.ASConst.Messages

''' <summary>
''' defines Data file data used in autostat
''' </summary>
Public Class DataFileFactor
    Inherits Factor

    ''' <summary>
    ''' Starts as an empty DataFile rather than Nothing. m_DataFile is Nothing only after the
    ''' FileName setter found no match, or after ClearAllRefs.
    ''' </summary>
    Private m_DataFile As New DataFile
    Private m_FileNameInError As String = String.Empty
    Private m_AltContents As New List(Of DataFile)

    Public Sub New()
        MyBase.New(String.Empty)
        DataType = New DataFileType(DataFile.Type.AM_Input)
    End Sub

    ''' <summary>
    ''' The list is stored by reference, not copied. Later additions and ClearAllRefs therefore
    ''' change the caller's list too.
    ''' </summary>
    Public Sub New(ByVal theName As String, ByVal theDataFile As DataFile, ByVal theAltContents As List(Of DataFile))
        MyBase.New(theName)
        m_DataFile = theDataFile
        m_AltContents = theAltContents
        ' DataType is set first because the DataFileValue below is built from it. Once
        ' DefaultValue is set, the DataType setter has no effect.
        DataType = New DataFileType(DataFile.Type.AM_Input)
        DefaultValue = New FactorValuePair(Me, New DataFileValue(DataType, m_DataFile))
    End Sub

    ''' <summary>
    ''' Clears the shared alternative-contents list before dropping it, so any other holder of that
    ''' list sees it emptied.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        ClearAllBaseRefs()
        If Not IsNothing(m_DataFile) Then
            m_DataFile = Nothing
        End If
        If Not IsNothing(m_AltContents) Then
            m_AltContents.Clear()
            m_AltContents = Nothing
        End If
    End Sub

    Public Overloads Overrides Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then Return False
            If Name = String.Empty Then
                RaiseOnError(NoObjectName("Data File Factor"), ASConst.MsgType.eERROR)
                Return False
            End If
            ' A failed lookup in the FileName setter leaves m_DataFile Nothing and keeps the name
            ' in FileNameInError for this message.
            If (IsNothing(m_DataFile)) Then
                RaiseOnError(DataFileNotDefined("Data File Factor", Name, FileNameInError), ASConst.MsgType.eERROR)
                Return False
            End If
            ' Each child node must read as a DataFile, and the first one that does not aborts the
            ' whole read. An error is raised only when that file has no name or does not exist on
            ' disk; otherwise False is returned with no message.
            For Each aNode2 As Xml.XmlNode In aNode.ChildNodes
                Dim theDataFile As New DataFile
                If theDataFile.ReadXML(aNode2) Then
                    AddAltContent(theDataFile)
                Else
                    If theDataFile.FileName = String.Empty OrElse Not File.Exists(theDataFile.FullFileName) Then
                        RaiseOnError(NoDataFile("Data File Factor", Name, theDataFile.FullFileName), ASConst.MsgType.eERROR)
                    End If
                    Return False
                End If
            Next
            ' A factor with no alternative contents is rejected without a message.
            If AltContents.Count < 1 Then Return False
            ' Built only after the file has been resolved, so the default value refers to the
            ' DataFile found by the lookup.
            DefaultValue = New FactorValuePair(Me, New DataFileValue(DataType, m_DataFile))
        Catch ex As Exception
            RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) Then Return False
            For Each theDataFile As DataFile In m_AltContents
                theDataFile.WriteXML(OutFile)
            Next
            ' Closes the factor element after the alternative contents, which ReadXML reads back
            ' as its child nodes.
            OutFile.WriteEndElement()
        Catch ex As Exception
            RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

#Region "properties"

    Public Overrides Property UserInfo() As String
        Get
            If Not IsNothing(m_DataFile) Then
                ' Rebuilt on every read, so a value given to the setter is replaced. For example,
                ' the file name C:\runs\orders.txt gives "Change orders.txt".
                m_UserInfo = "Change " & Path.GetFileName(m_DataFile.FileName)
            Else
                m_UserInfo = String.Empty
            End If
            Return m_UserInfo
        End Get
        Set(ByVal value As String)
            m_UserInfo = value
        End Set
    End Property

    Public Property FileName() As String
        Get
            If Not IsNothing(m_DataFile) Then
                Return m_DataFile.FileName
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            ' ZalvaNexAP models look files up as AP_Input, all others as AM_Input.
            Dim theDF_Type As DataFile.Type = IIf(ASModel.Type = Autostat.ASModel.ModelType.ZalvaNexAP, _
                DataFile.Type.AP_Input, DataFile.Type.AM_Input)
            m_DataFile = DataFileContainer.Get(value, theDF_Type)
            ' The failed name is kept for the error message in ReadXML. A later successful
            ' assignment does not clear it.
            If IsNothing(m_DataFile) Then m_FileNameInError = value
        End Set
    End Property

    ''' <summary>file name that could not be converted to m_datafile</summary>
    Public ReadOnly Property FileNameInError() As String
        Get
            Return m_FileNameInError
        End Get
    End Property

    <SkipXMLReadWrite()> _
    Public Property DataFile() As DataFile
        Get
            Return m_DataFile
        End Get
        Set(ByVal value As DataFile)
            ' Nothing is ignored here, unlike the FileName setter, which can leave the factor
            ' without a file.
            If Not IsNothing(value) Then m_DataFile = value
        End Set
    End Property
    <SkipXMLReadWrite()> _
    Public Property AltContents() As List(Of DataFile)
        Get
            Return m_AltContents
        End Get
        Set(ByVal value As List(Of DataFile))
            m_AltContents = value
        End Set
    End Property

    ''' <summary>select the data file if it is in altcontents</summary>
    ''' <param name="theFileName">name of the data file to be selected if found in altcontents</param>
    ''' <value>selected data file</value>
    ''' <returns>selected data file or nothing if file is not in altcontents</returns>
    Default ReadOnly Property GetDataFileFromAltContents(ByVal theFileName As String) As DataFile
        Get
            For Each theDataFile As DataFile In m_AltContents
                ' The first entry with the same FileName wins; no match returns Nothing.
                If theDataFile.FileName = theFileName Then Return theDataFile
            Next
            Return Nothing
        End Get
    End Property

    Private Sub AddAltContent(ByVal theDataFile As DataFile)
        ' Entries already in the list by its equality test are not added again, so the same
        ' content read twice is kept once.
        If Not m_AltContents.Contains(theDataFile) Then m_AltContents.Add(theDataFile)
    End Sub

#End Region

    Public Overrides Function GetImplementor(ByVal fval As FactorValuePair) As FactorImplementor
        ' Every value of this factor uses the current data file's implementor. Throws when no data
        ' file is set.
        Return m_DataFile.Implementor
    End Function

    Public Overrides Function Overlaps(ByVal fac As Factor) As Boolean
        Dim theDataFileFac As DataFileFactor = TryCast(fac, DataFileFactor)
        ' Overlap means both factors refer to an equal DataFile. Any other factor type, or a
        ' missing file on either side, falls through to False.
        If Not IsNothing(theDataFileFac) AndAlso Not IsNothing(m_DataFile) AndAlso Not IsNothing(theDataFileFac.m_DataFile) Then
            Return m_DataFile.Equals(theDataFileFac.m_DataFile)
        End If
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function

    Public Sub New(ByVal thisDatafile As DataFile, ByVal thisType As ASType, ByVal defVal As FactorValuePair)
        ' Name stays empty and no DefaultValue is built, so DataType keeps the AM_Input type set
        ' by the parameterless constructor.
        MyClass.new()
        m_DataFile = thisDatafile
    End Sub

    ''' <summary>
    ''' virtual function for stgsieve data saving interface.  Note that all save info fns must be overridden for Is type to
    ''' actually save/read/recalc the info...  just a virtual function here.
    ''' </summary>
    Public Overridable Function SaveInfo(ByVal writer As System.Xml.XmlTextWriter) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' virtual function for stgsieve data reading interface.  Note that all save info fns must be overridden for Is type to
    ''' actually save/read/recalc the info...  just a virtual function here.
    ''' </summary>
    Public Overridable Sub ReadInfo(ByVal node As System.Xml.XmlNode)
        'do nothing
    End Sub

    ''' <summary>
    ''' virtual function to do a recalc of saved data which is not "normal" analysis data (ie used in reopt)
    ''' </summary>
    Public Overridable Sub RecalcSaveInfo()
    End Sub
End Class
