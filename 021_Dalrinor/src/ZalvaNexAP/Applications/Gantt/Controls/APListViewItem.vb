' List view row that wraps either an APEntity or an APSchedEntity, whichever constructor was used.
' The other field stays Nothing. Both the row text and the sort order come from the entity's
' ToString. Rows compare by plain string ordering of that text.
Imports ZalvaNexAP.Applications.SchedMgr
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Gantt.Controls
    Public Class APListViewItem
        Inherits System.Windows.Forms.ListViewItem
        Implements IComparable

        ''' <summary>
        ''' Exactly one of these two fields is set.
        ''' </summary>
        Private myEntity As APEntity = Nothing
        Private mySchedEntity As APSchedEntity = Nothing

#Region " Component Designer generated code "
        'Required by the Component Designer
        Private components As System.ComponentModel.IContainer
        'NOTE: The following procedure is required by the Component Designer
        'It can be modified using the Component Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
            Me.Text = "APListViewItem"
        End Sub
#End Region

        Public Sub New(ByVal aEntity As APEntity)
            MyBase.New()
            InitializeComponent()
            Me.Text = aEntity.ToString()
            myEntity = aEntity
        End Sub

        Public Sub New(ByVal aEntity As APSchedEntity)
            MyBase.New()
            InitializeComponent()
            ' Only the scheduling-entity row filters invalid file-name characters out of its text.
            ' ToString still returns the unfiltered entity text.
            Me.Text = APConstants.ReplaceInvalidFileNameChars(aEntity.ToString())
            mySchedEntity = aEntity
        End Sub

        Public ReadOnly Property Entity() As APEntity
            Get
                Return myEntity
            End Get
        End Property

        Public ReadOnly Property SchedEntity() As APSchedEntity
            Get
                Return mySchedEntity
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Uses whichever entity was passed to the constructor.
            If myEntity Is Nothing Then
                Return mySchedEntity.ToString()
            End If
            Return myEntity.ToString()
        End Function

        ''' <summary>
        ''' obj must be an APListViewItem, or the cast throws. Ordering uses VB string comparison of
        ''' the two ToString values, so "B" sorts before "a" under binary comparison.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If Me.ToString() = CType(obj, APListViewItem).ToString() Then
                Return 0
            End If
            If Me.ToString() < CType(obj, APListViewItem).ToString() Then
                Return -1
            End If
            Return 1
        End Function
    End Class

End Namespace
