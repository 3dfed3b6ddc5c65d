' Holds the graph editor's display preferences and is serialized to XML under a GraphOptions root.
' Each property setter stores a value only when it differs from the current one, then raises the
' matching change event through its protected On... method, so listeners react only to real
' changes. Copy moves all five fields across without raising events.
' PromptForNonGenenicGraphIfNeeded reads the prompt flag and may rewrite it through its property.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI

Namespace Dalrinor.ZalvaNexAP.Graphs.UI
    <XmlRoot("GraphOptions")> _
    Public Class APGraphEditorOptions

    Private itsEntityStatisticNameType As NameType = NameType.LongName
    Private itsNotificationNameType As NameType = NameType.LongName
    ''' <summary>
    ''' "G" is the .NET general date/time format specifier, short date plus long time.
    ''' </summary>
    Private itsDateFormat As String = "G"
    Private itsPromptOnNonGenericCannedGraph As Boolean = True
    Private itsStatisticGroupAllOption As String = StatisticsGroupEditor.DEFAULT_ALL_OPTION

    Public Event EntityStatisticNameTypeChanged As EventHandler
    Public Event NotificationNameTypeChanged As EventHandler
    Public Event DateFormatChanged As EventHandler
    Public Event PromptOnNonGenericCannedGraphChanged As EventHandler
    Public Event StatisticGroupAllOptionChanged As EventHandler

#Region "Public Properties"

    Public Property EntityStatisticNameType() As NameType
      Get
        Return itsEntityStatisticNameType
      End Get
      Set(ByVal value As NameType)
        If Not value = itsEntityStatisticNameType Then
          itsEntityStatisticNameType = value
          OnEntityStatisticNameTypeChanged(EventArgs.Empty)
        End If
      End Set
    End Property

    Public Property NotificationNameType() As NameType
      Get
        Return itsNotificationNameType
      End Get
      Set(ByVal value As NameType)
        If Not value = itsNotificationNameType Then
          itsNotificationNameType = value
          OnNotificationNameTypeChanged(EventArgs.Empty)
        End If
      End Set
    End Property

    Public Property DateFormat() As String
      Get
        Return itsDateFormat
      End Get
      Set(ByVal value As String)
        ' VB string equality treats Nothing and "" as equal, so swapping one for the other raises
        ' no event.
        If Not value = itsDateFormat Then
          itsDateFormat = value
          OnDateFormatChanged(EventArgs.Empty)
        End If
      End Set
    End Property

    Public Property PromptOnNonGenericCannedGraph() As Boolean
      Get
        Return itsPromptOnNonGenericCannedGraph
      End Get
      Set(ByVal value As Boolean)
        If Not value = itsPromptOnNonGenericCannedGraph Then
          itsPromptOnNonGenericCannedGraph = value
          OnPromptOnNonGenericCannedGraphChanged(EventArgs.Empty)
        End If
      End Set
    End Property

    ''' <summary>
    ''' Renames only this property's XML element; the others serialize under their property names.
    ''' </summary>
    <XmlElement("AllOption")> _
     Public Property StatisticGroupAllOption() As String
      Get
        Return itsStatisticGroupAllOption
      End Get
      Set(ByVal value As String)
        If Not value = itsStatisticGroupAllOption Then
          ' The blank check sits inside the change test, so assigning the current value never
          ' throws, and a rejected value leaves the old one in place with no event.
          If value Is Nothing OrElse value.Length = 0 Then
            Throw New ArgumentException("All option cannot be blank", "value")
          End If
          itsStatisticGroupAllOption = value
          OnStatisticGroupAllOptionChanged(EventArgs.Empty)
        End If
      End Set
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Writes fields directly, bypassing the setters, so no change events fire and the blank check
    ''' on the all option is skipped; listeners must refresh themselves after a copy.
    ''' </summary>
    Public Sub Copy(ByVal options As APGraphEditorOptions)
      With options
        itsDateFormat = .itsDateFormat
        itsEntityStatisticNameType = .itsEntityStatisticNameType
        itsNotificationNameType = .itsNotificationNameType
        itsPromptOnNonGenericCannedGraph = .itsPromptOnNonGenericCannedGraph
        itsStatisticGroupAllOption = .itsStatisticGroupAllOption
      End With
    End Sub

    Public Function PromptForNonGenenicGraphIfNeeded( _
         ByVal graphT As APContinuousReportGraphDef) As DialogResult
      ' Yes is the default, so a graph with no specific entity, or prompting switched off,
      ' proceeds without a dialog.
      Dim rc As DialogResult = DialogResult.Yes
      If graphT.StatisticGroups.ContainsSpecificEntity AndAlso PromptOnNonGenericCannedGraph Then
        Using nonGenericMsgBox As New NonGenericGlobalGraphMessageBox
          rc = nonGenericMsgBox.ShowDialog()
          ' Cancel leaves the flag as it was; any other answer stores the box's ShowAgain value.
          ' For example, unticking it and answering Yes returns Yes, clears the flag, raises its
          ' event, and later calls return Yes at once.
          If rc <> DialogResult.Cancel Then
            PromptOnNonGenericCannedGraph = nonGenericMsgBox.ShowAgain
          End If
        End Using
      End If

      Return rc
    End Function

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' The raisers run only after the field has been updated, so handlers receiving this instance
    ''' as sender read the new value.
    ''' </summary>
    Protected Sub OnEntityStatisticNameTypeChanged(ByVal e As EventArgs)
      RaiseEvent EntityStatisticNameTypeChanged(Me, e)
    End Sub

    Protected Sub OnNotificationNameTypeChanged(ByVal e As EventArgs)
      RaiseEvent NotificationNameTypeChanged(Me, e)
    End Sub

    Protected Sub OnDateFormatChanged(ByVal e As EventArgs)
      RaiseEvent DateFormatChanged(Me, e)
    End Sub

    Protected Sub OnPromptOnNonGenericCannedGraphChanged(ByVal e As EventArgs)
      RaiseEvent PromptOnNonGenericCannedGraphChanged(Me, e)
    End Sub

    Protected Sub OnStatisticGroupAllOptionChanged(ByVal e As EventArgs)
      RaiseEvent StatisticGroupAllOptionChanged(Me, e)
    End Sub

#End Region
  End Class
End Namespace
