' Defines a statistic response whose values come from a report data file at a given row and
' column. The data file is set by the full constructor, by the DataFile setter, or by the FileName
' setter, which looks it up in DataFileContainer as an AM_Report. ReadXML loads the properties,
' then rejects a response that has no name or no data file. During a run, the sample method sets
' how many samples are wanted, and GetNewSamples takes that many values from the end of the run's
' data for this response.
Imports System.IO
Imports System.Xml

Public Class UserResponse
    Inherits AutoStat.Response
#Region "Member Variables"
    Private m_DataFile As DataFile = Nothing
    Private m_RepFileName As String = String.Empty
    Private m_StaticticType As String = String.Empty
    Private m_Row As Integer = 0
    Private m_Col As Integer = 0
#End Region
#Region "Construction"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal theName As String)
        MyBase.New(theName)
    End Sub

    Public Sub New(ByVal theName As String, ByVal theDataFile As DataFile, ByVal theRow As Integer, ByVal theCol As Integer, ByVal theStatisticType As String)
        MyBase.New(theName)
        m_DataFile = theDataFile
        ' theDataFile is dereferenced here, so this constructor needs a non-null data file.
        m_RepFileName = theDataFile.FileName
        m_Row = theRow
        m_Col = theCol
        m_StaticticType = theStatisticType
    End Sub
#End Region

#Region "File I/O"
    Public Overrides Function ReadXML( ByVal aNode As System.Xml.XmlNode ) As Boolean
        Try
            If Not ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode) Then
                Return False
            End If
            ' The checks run after the properties are loaded, so they test the values that were
            ' read rather than the defaults.
            If Name = String.Empty Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.NoObjectName("User Response"), ASConst.MsgType.eERROR)
                Return False
            End If
            ' This fails when reading left no data file set, for example when no FileName was read
            ' or the FileName lookup gave nothing. The message uses the stored report file name.
            If IsNothing(m_DataFile) Then
                ASConst.Messages.RaiseOnError(ASConst.Messages.UserReportFileNotDefined("User Response", Name, ReportFileName), ASConst.MsgType.eERROR)
                Return False
            End If
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function WriteXML( ByVal OutFile As XmlTextWriter ) As Boolean
        Try
            If Not ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True) Then
                Return False
            End If

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return True

    End Function
#End Region

#Region "Properties"

    Public Overrides ReadOnly Property ReportFileName() As String
        Get
            Return m_RepFileName
        End Get
    End Property

    Public Property FileName() As String
        Get
            ' A linked data file's own name takes priority over the stored string, which is only a
            ' fallback when no file is set.
            If Not IsNothing(m_DataFile) Then
                Return m_DataFile.FileName
            End If
            Return m_RepFileName
        End Get
        Set(ByVal value As String)
            m_DataFile = DataFileContainer.Get(value, AutoStat.DataFile.Type.AM_Report)
            m_RepFileName = value
        End Set
    End Property

    <SkipXMLReadWrite()> _
    Public Property DataFile() As AutoStat.DataFile
        Get
            Return m_DataFile
        End Get
        Set(ByVal value As AutoStat.DataFile)
            ' Nothing is ignored, so this setter cannot clear the file. Only ClearAllRefs does
            ' that.
            If Not IsNothing(value) Then
                m_DataFile = value
            End If
        End Set
    End Property

    Public Property StatisticType() As String
        Get
            Return m_StaticticType
        End Get
        Set(ByVal Value As String)
            m_StaticticType = Value
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Return m_Row
        End Get
        Set(ByVal Value As Integer)
            m_Row = Value
        End Set
    End Property

    Public Property Col() As Integer
        Get
            Return m_Col
        End Get
        Set(ByVal Value As Integer)
            m_Col = Value
        End Set
    End Property

#End Region

#Region "Utility Functions"
    Public Overrides Sub ClearAllRefs()
        Me.ClearAllBaseRefs()
        m_DataFile = Nothing
    End Sub

    Public Overrides Function CanDoConfidenceIntervals() As Boolean
        Dim statType As String = m_StaticticType
        ' The match is exact and case-sensitive, so only the strings "Average" and "Total" allow
        ' confidence intervals.
        If statType = "Average" OrElse statType = "Total" Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function GetNewNumSamples(ByVal thisRun As Run, ByVal sm As AutoStat.SampleMethod) As Integer
        Return sm.GetNumSamples(thisRun.RunControl)
    End Function

    Protected Overrides Function GetNewSamples(ByVal thisRun As Run, ByVal sm As AutoStat.SampleMethod, ByVal result As System.Collections.Generic.List(Of Double)) As Integer
        Dim snapCnt As Integer = thisRun.RunControl.SnapCount()
        Dim vals As IList(Of Double) = thisRun.GetResponseData(Me)
        ' A missing data list returns -1. It is checked before the null result, which returns 0.
        If IsNothing(vals) Then Return -1
        If result Is Nothing Then Return 0
        Dim n As Integer = sm.GetNumSamples(thisRun.RunControl)
        ' st is the start offset, so the last n values are taken. With 10 values and n = 4, st = 6
        ' and vals(6) to vals(9) are added.
        Dim st As Integer = vals.Count - n
        If st < 0 Then st = 0
        For i As Integer = 0 To n - 1
            ' When there are fewer values than n, st is 0 and the gap is padded. With 3 values and
            ' n = 5, vals(0) to vals(2) are added, then two VAL_UNDEFINED entries.
            If i < vals.Count Then
                result.Add(vals(i + st))
            Else
                result.Add(Response.VAL_UNDEFINED)
            End If
        Next
        ' The result is n, the number of entries added, even when some of them are padding.
        Return n
    End Function
#End Region

End Class
