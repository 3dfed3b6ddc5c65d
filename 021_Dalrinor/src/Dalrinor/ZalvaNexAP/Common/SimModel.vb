' Holds a simulation model's ID, file path, description, comment, new-model flag and preferred
' results node name, set through plain properties. Name is not stored; it is derived from the
' current path each time it is read. Derived classes must say whether the model exists and how the
' preferred results node name is chosen.
Namespace Dalrinor.ZalvaNexAP.Common
    Public MustInherit Class SimModel
        ''' <summary>
        ''' Derived classes decide how this name is chosen; this base class only stores it through
        ''' PreferredResultsNodeName.
        ''' </summary>
        Public MustOverride Sub SetPreferredResultsNodeName()
        Public Sub New(ByVal theID As String, ByVal thePath As String)
            Me.MyID = theID
            Me.MyPathName = thePath
        End Sub

        'Simulation Model Name (Short Form)
        Public ReadOnly Property Name() As String
            Get
                ' Recomputed on each read, so changing PathName also changes Name; for example
                ' "C:\Models\Line1.mod" gives "Line1".
                Return System.IO.Path.GetFileNameWithoutExtension(MyPathName)
            End Get
        End Property

        'Simulation Model ID Number
        Public Property [ID]() As String
            Get
                Return MyID
            End Get
            Set(ByVal Value As String)
                MyID = Value
            End Set
        End Property


        'Simulation Model Description
        Public Property [Description]() As String
            Get
                Return MyDescription
            End Get
            Set(ByVal Value As String)
                MyDescription = Value
            End Set
        End Property

        'The Preferred Results node that will be selected on loading tree views
        Public Property PreferredResultsNodeName() As String
            Get
                Return m_PreferredResultsNodeName
            End Get
            Set(ByVal Value As String)
                m_PreferredResultsNodeName = Value
            End Set
        End Property

        'Full Path Name
        Public Overridable Property PathName() As String
            Get
                Return MyPathName
            End Get
            Set(ByVal Value As String)
                ' The new path is stored without any check; whether the model exists is left to
                ' the derived Exists.
                MyPathName = Value
            End Set
        End Property

        'Simulation Model Comment
        Public Property Comment() As String
            Get
                Return MyComment
            End Get
            Set(ByVal Value As String)
                MyComment = Value
            End Set
        End Property


        'Does the current Model Exist ?
        Public MustOverride ReadOnly Property Exists() As Boolean

        'Is this a new Model
        Public Property IsNewModel() As Boolean
            Get
                Return MyNewModelFlag
            End Get
            Set(ByVal Value As Boolean)
                MyNewModelFlag = Value
            End Set
        End Property


        ''' <summary>
        ''' Protected so derived classes, such as those overriding PathName or Exists, can reach the
        ''' path directly; the fields declared with Dim below are private.
        ''' </summary>
        Protected MyPathName As String
        Dim MyID As String
        ''' <summary>
        ''' Description and comment start as empty strings rather than Nothing; ID comes only from
        ''' the constructor or the setter.
        ''' </summary>
        Dim MyDescription As String = ""
        Dim MyComment As String = ""
        Dim MyNewModelFlag As Boolean = False
        Private m_PreferredResultsNodeName As String = ""

    End Class
End Namespace
