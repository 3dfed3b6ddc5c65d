Namespace ZalvaNexAP.Applications.Gantt.Controls
    Public Class APListViewSubItem
        Inherits System.Windows.Forms.ListViewItem.ListViewSubItem
        Implements IComparable

        ''' <summary>
        ''' Kept as text, built from the Long passed in.
        ''' </summary>
        Private mySeconds As String
        Private myDateTime As String

#Region " Component Designer generated code "
        'Required by the Component Designer
        Private components As System.ComponentModel.IContainer
        'NOTE: The following procedure is required by the Component Designer
        'It can be modified using the Component Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
            Me.Text = "APListViewSubItem"
        End Sub
#End Region

        Public Sub New(ByVal theSeconds As Long, ByVal theDateTime As String)
            MyBase.New()
            InitializeComponent()
            mySeconds = theSeconds.ToString()
            myDateTime = theDateTime
        End Sub

        Public ReadOnly Property Seconds() As String
            Get
                Return mySeconds
            End Get
        End Property

        Public ReadOnly Property DateTime() As String
            Get
                Return myDateTime
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return myDateTime
        End Function

        ''' <summary>
        ''' Orders by the Seconds value, so the order is chronological.
        ''' obj must be an APListViewSubItem.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return Long.Parse(mySeconds).CompareTo(Long.Parse(CType(obj, APListViewSubItem).Seconds))
        End Function
    End Class

End Namespace
