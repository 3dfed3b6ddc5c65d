' Collects a warmup length and a snap length, each with a time unit, for a custom run. The
' constructor preloads the current values, and the caller reads them back through the read-only
' properties once the dialog returns OK. The dialog subscribes to the shared model-closed event so
' it shuts itself when the model closes, and it drops that subscription when disposed.
Option Explicit On
Option Strict On


Public Class CustomRunControlFrm

    Public Sub New(ByVal theWarmup As Double, ByVal theWarmupUnits As String, ByVal theSnap As Double, ByVal theSnapUnits As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler

        'set the form controls to the current values
        Me.numWarmup.Value = theWarmup
        ' The unit list is bound before SelectedItem is set, so the incoming unit string can be
        ' matched against the bound entries.
        Me.cboWarmupUnits.DataSource = ASConst.TimeUnits.AllTimeUnits
        Me.cboWarmupUnits.SelectedItem = theWarmupUnits

        Me.numSnap.Value = theSnap
        Me.cboSnapUnits.DataSource = ASConst.TimeUnits.AllTimeUnits
        Me.cboSnapUnits.SelectedItem = theSnapUnits
    End Sub

    Public ReadOnly Property WarmupLength() As Double
        Get
            Return Me.numWarmup.Value
        End Get
    End Property

    Public ReadOnly Property WarmupTimeUnits() As String
        Get
            ' A unit must be selected, because ToString is called on SelectedItem directly.
            Return Me.cboWarmupUnits.SelectedItem.ToString()
        End Get
    End Property
    Public ReadOnly Property SnapLength() As Double
        Get
            Return Me.numSnap.Value
        End Get
    End Property

    Public ReadOnly Property SnapTimeUnits() As String
        Get
            Return Me.cboSnapUnits.SelectedItem.ToString()
        End Get
    End Property

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    Private Sub CustomRuncontrolFrm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Unhooks the shared event so it no longer references this form after disposal.
        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
