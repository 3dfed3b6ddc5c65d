''' <summary>
''' A single shared progress window that worker code creates on demand, then retitles, updates and
''' closes from any thread. Instance builds and shows the form lazily, and the setters marshal calls
''' from other threads onto the UI thread. Closing clears the shared reference, and an OnModelClosed
''' event from ASModel closes the form.
''' </summary>
Public Class ProgressDialogFrm

    Private Delegate Sub NothingDelegate()
    Private Delegate Sub StringDelegate(ByVal Value As String)
    Private Delegate Sub InitProgressBarDelegate(ByVal MaxValue As Integer, ByVal CurValue As Integer)
    Private Delegate Sub IntegerDelegate(ByVal Value As Integer)
    Private Shared m_Instance As ProgressDialogFrm = Nothing

    Private Sub New(Optional ByVal Title As String = "AutoStat")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.Text = Title
    End Sub

    Public Shared Function Instance(ByVal CreateInstance As Boolean) As ProgressDialogFrm

        ' With CreateInstance False, this returns Nothing when no dialog is open, so callers must
        ' check the result.
        If IsNothing(m_Instance) Then
            If CreateInstance Then
                ShowProgressDialog()
            End If
        End If

        Return m_Instance

    End Function

    Private Shared Sub ShowProgressDialog()

        If IsNothing(m_Instance) Then
            m_Instance = New ProgressDialogFrm("AutoStat")
        End If

        m_Instance.Show()
        If m_Instance.WindowState = FormWindowState.Minimized Then
            m_Instance.WindowState = FormWindowState.Normal
        End If
        m_Instance.Activate()
        Application.DoEvents()

    End Sub

    Private Sub ModelPropertiesFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleCreated

        ' This pairs with the RemoveHandler in FormClosing, so the shared event stops holding a
        ' closed form.
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler

    End Sub

    Private Sub ModelPropertiesFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Clearing the field lets the next Instance(True) build a fresh form.
        m_Instance = Nothing
        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler

    End Sub

    Private Sub ModelClosed_Handler()

        Me.Close()

    End Sub

    Public Sub CloseInstance()

        If Me.InvokeRequired Then
            Static Dlg As NothingDelegate = AddressOf CloseInstance
            Me.BeginInvoke(Dlg, New Object() {})
        Else
            Me.Close()
        End If

    End Sub

    Public Sub SetTitle(ByVal Value As String)

        If Me.InvokeRequired Then
            Static Dlg As StringDelegate = AddressOf SetTitle
            Me.BeginInvoke(Dlg, New Object() {Value})
        Else
            Me.Text = Value
        End If

    End Sub

    Public Sub SetProgressText(ByVal Value As String)

        If Me.InvokeRequired Then
            Static Dlg As StringDelegate = AddressOf SetProgressText
            ' Invoke blocks the caller until the label is set, unlike the BeginInvoke setters.
            Me.Invoke(Dlg, New Object() {Value})
        Else
            Me.lblProgress.Text = Value
            Application.DoEvents()
        End If

    End Sub


End Class
