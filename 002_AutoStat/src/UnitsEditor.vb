Public Class UnitsEditor

#Region "Constructors"
    ''' <summary>
    ''' Items must be loaded before Value is set, since selection looks them up.
    ''' </summary>
    Public Sub New(ByVal ParentControl As Windows.Forms.Control, ByVal Units1() As String, ByVal Units2() As String, ByVal CurValue As String)
        InitializeComponent()
        'This object structure is used when the measure unit is simple, hence no division needed
        ' e.g: Minutes
        Label2.Visible = False
        lstUnit3.Visible = False
        lstUnit3.Enabled = False
        'Set dimensions
        Me.Size = New Size(188, 144)
        'Ensure the editor gets displayed in the correct location on the screen
        SetScreenLocation(ParentControl)
        'Add the unit groups to the list controls
        InitializeListBoxItems(Units1, Units2, Nothing)
        'Ensure its set to the correct current value
        Me.Value = CurValue
    End Sub

    Public Sub New(ByVal ParentControl As Windows.Forms.Control, ByVal Units1() As String, ByVal Units2() As String, ByVal Units3() As String, ByVal CurValue As String)
        InitializeComponent()
        Me.Size = New Size(289, 144)
        ' Ensure the editor gets displayed in the correct location on the screen
        SetScreenLocation(ParentControl)

        'Add the unit groups to the list controls
        InitializeListBoxItems(Units1, Units2, Units3)

        'Ensure its set to the correct current value
        Me.Value = CurValue
    End Sub

#End Region

#Region "Properties"
    Public Property Value() As String
        Get
            ' Every active list needs a selection, or SelectedItem is Nothing and ToString throws.
            ' Example: "ml", "min", "kg" give "ml/min/kg".
            Dim Ret As String = lstUnit1.SelectedItem.ToString & "/" & lstUnit2.SelectedItem.ToString

            ' Enabled, not Visible, marks three-list mode; only the two-list constructor turns it
            ' off, and both getter and setter follow it.
            If lstUnit3.Enabled Then
                Ret &= "/" & lstUnit3.SelectedItem.ToString
            End If

            Return Ret
        End Get
        Set(ByVal Value As String)
            ' Empty text picks each first entry, so the lists must not be empty.
            If Value = String.Empty Then
                lstUnit1.SelectedIndex = 0
                lstUnit2.SelectedIndex = 0
                If lstUnit3.Enabled Then lstUnit3.SelectedIndex = 0
                Exit Property
            End If

            ' The text needs at least one part per active list; "ml" alone makes Units(1) out of
            ' range.
            Dim Units() As String = Value.Split("/"c)
            Me.lstUnit1.SelectedItem = Units(0)
            Me.lstUnit2.SelectedItem = Units(1)

            If lstUnit3.Enabled Then
                Me.lstUnit3.SelectedItem = Units(2)
            End If
        End Set
    End Property
#End Region

#Region "Private Methods"
    Private Sub SetScreenLocation(ByVal ParentControl As Windows.Forms.Control)
        'Ensure that the editor gets displayed in the correct location
        Dim LastPoint As Point = ParentControl.PointToScreen(New Point(0, 0))
        ' Parent at screen Y 200, height 20, gives top 221.
        LastPoint.Y += ParentControl.Height + 1 'Add the offset so that its placed directly under the parent
        Me.Location = LastPoint
    End Sub

    Private Sub InitializeListBoxItems(ByVal Units1() As String, ByVal Units2() As String, ByVal Units3() As String)
        'Add the item to the list boxes
        lstUnit1.BeginUpdate()
        For Each Unit As String In Units1
            lstUnit1.Items.Add(Unit)
        Next
        lstUnit1.EndUpdate()

        lstUnit2.BeginUpdate()
        For Each Unit As String In Units2
            lstUnit2.Items.Add(Unit)
        Next
        lstUnit2.EndUpdate()

        If Not IsNothing(Units3) Then
            lstUnit3.BeginUpdate()
            For Each Unit As String In Units3
                lstUnit3.Items.Add(Unit)
            Next
            lstUnit3.EndUpdate()
        End If
    End Sub
#End Region

End Class
