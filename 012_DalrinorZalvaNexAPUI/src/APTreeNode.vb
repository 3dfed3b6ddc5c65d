' Base for tree nodes that each write their own data to an XML writer, keep a changed flag that
' can be frozen, and can test whether another node lies anywhere beneath them.
Option Strict On
Option Explicit On

#Region " Imports "
Imports System.Windows.Forms
Imports System.Xml
#End Region

Public MustInherit Class APTreeNode
    Inherits TreeNode

#Region " Constructors "
    Public Sub New(ByVal n As String)
        MyBase.New(n) 'always call sub class constructor of base class
    End Sub
#End Region

#Region " Inherited function "
    Public MustOverride Sub writeNodeData(ByRef writeFile As XmlTextWriter)
#End Region

#Region " Changed property "
    Private itsChangedFlag As Boolean = False  'To tell if the node has changed
    Private itsIgnoreChangeFlag As Boolean

    Public Property changed() As Boolean
        Get
            Return itsChangedFlag
        End Get
        Set(ByVal Value As Boolean)
            ' While ignoreChange is True, assignments to changed are dropped, so the flag keeps
            ' its earlier value until ignoring is switched off.
            If Not ignoreChange Then
                itsChangedFlag = Value
            End If
        End Set
    End Property

    Public Property ignoreChange() As Boolean
        Get
            Return itsIgnoreChangeFlag
        End Get
        Set(ByVal value As Boolean)
            itsIgnoreChangeFlag = value
        End Set
    End Property
#End Region

    Public Function theNodeIsMyChild(ByRef theNode As APTreeNode) As Boolean
        'Recursively find out if a node is a child of my node
        Dim theChild As APTreeNode
        ' Depth-first search that checks each child, then that child's subtree, and stops at the
        ' first match; a node without children returns False.
        For Each theChild In MyBase.Nodes
            If theChild Is theNode Then Return True
            If theChild.theNodeIsMyChild(theNode) Then Return True
        Next
        Return False
    End Function

End Class
