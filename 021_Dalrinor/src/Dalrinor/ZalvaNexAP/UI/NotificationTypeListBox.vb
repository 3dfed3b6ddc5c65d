Imports System.ComponentModel
Imports System.Windows.Forms
Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.UI

    <Description("A custom list box that displays on notification types."), _
    DesignTimeVisible(True), _
    ToolboxItem(True)> _
    Public Class NotificationTypeListBox
        Inherits ListBox

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <param name="Container"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            MyClass.New()
            Container.Add(Me)
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            'This call is required by the Windows.Forms Component Designer.
            InitializeComponent()
            Me.InitializeData()
        End Sub

        Private itsEntityType As APEntityType = Nothing
        Private itsNameType As NameType
        ''' <summary>
        ''' Shared by all instances and filled by the first one. It maps a NameType to the
        ''' APNotificationType property used for ValueMember and DisplayMember.
        ''' </summary>
        Private Shared itsNameTypeLookup As New System.Collections.Specialized.ListDictionary(New CaseInsensitiveComparer)


        ''' <summary>
        ''' Initializes supporting data structures.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitializeData()
            With itsNameTypeLookup
                ' The lookup is filled only while it is empty, so later instances reuse it.
                If .Count = 0 Then
                    .Add(NameType.Abbreviated, "ShortName")
                    .Add(NameType.LongName, "LongName")
                End If
            End With

            ' Loads every type with no entity filter, until EntityType is set.
            Me.BeginUpdate()
            Me.LoadNotificationTypes()

            ' ValueMember is always the short name; only DisplayMember follows NameType.
            Me.ValueMember = itsNameTypeLookup(NameType.Abbreviated)
            Me.itsNameType = NameType.LongName
            Me.DisplayMember = itsNameTypeLookup(Me.itsNameType)
            Me.EndUpdate()
        End Sub

        ''' <summary>
        ''' Get/set the entity type for which to display codes.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("Entity type that bases which notification types are displayed")> _
        Public Property EntityType() As APEntityType
            Get
                Return Me.itsEntityType
            End Get
            Set(ByVal value As APEntityType)
                ' Compares references: assigning the same instance does not reload. Assigning
                ' Nothing reloads all types.
                If value IsNot Me.itsEntityType Then
                    Me.itsEntityType = value
                    Me.LoadNotificationTypes(Me.itsEntityType)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Overrides the default ListBox selected item.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Property SelectedItem() As APNotificationType
            Get
                Return CType(MyBase.SelectedItem, APNotificationType)
            End Get
            Set(ByVal value As APNotificationType)
                MyBase.SelectedItem = value
            End Set
        End Property

        <Description("Name type that is used for data displayed in this control.")> _
        Public Property NameType() As NameType
            Get
                Return Me.itsNameType
            End Get
            Set(ByVal value As NameType)
                Me.itsNameType = value

                Me.DisplayMember = itsNameTypeLookup(Me.itsNameType)
            End Set
        End Property

        ''' <summary>
        ''' Gets data source
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property DataSource() As Object

            Get
                ' Always Nothing to callers; binding is done only through MyBase.DataSource in
                ' LoadNotificationTypes.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Get the items as a list.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property Items() As System.Collections.IList
            Get
                ' A read-only wrapper, so callers cannot add to the bound list.
                Return ArrayList.ReadOnly(MyBase.Items)
            End Get
        End Property

        ''' <summary>
        ''' Loads the notification types that have the same mode code type as the
        ''' given entity type.
        ''' </summary>
        ''' <param name="theEntityType">Entity type on which to base notification types to load.</param>
        ''' <remarks></remarks>
        Private Sub LoadNotificationTypes(Optional ByVal theEntityType As APEntityType = Nothing)
            Dim oldItem As APNotificationType = Me.SelectedItem

            If Not IsNothing(theEntityType) Then
                MyBase.DataSource = APNotificationType.GetAll(theEntityType)
            Else
                MyBase.DataSource = APNotificationType.GetAll
            End If

            ' The previous selection is kept only if the new list still contains it; otherwise the
            ' first item is selected. An empty list leaves no selection.
            If (Not IsNothing(oldItem)) AndAlso (MyBase.Items.Contains(oldItem)) Then
                Me.SelectedItem = oldItem
            ElseIf MyBase.Items.Count > 0 Then
                Me.SelectedIndex = 0
            End If
        End Sub

    End Class

End Namespace
