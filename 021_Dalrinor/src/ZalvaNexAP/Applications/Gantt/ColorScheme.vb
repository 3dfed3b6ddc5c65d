' Base class for Gantt color schemes that tracks an ID, a file name, a display index and global
' and static flags, and orders schemes for sorting. New schemes take the next value of a shared
' counter. The copy constructor keeps the source's ID but marks the copy non-static. Giving a
' non-static copy a new file name turns it into a separate scheme with a fresh ID, static and
' global. Index changes are announced through one shared event that every instance raises.
Imports System.IO
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Gantt
    '
    '   Base class for Pallette Classes
    '
    Public MustInherit Class ColorScheme
        Implements System.IComparable

        ''' <summary>
        ''' Shared by all schemes and advanced only by GetNextID, so the first ID handed out is 1.
        ''' </summary>
        Private Shared m_NextID As Long = 0 ' Color Scheme Unique ID 
        '
        Private m_ID As Long = 0 ' Color Scheme Unique ID 
        Private m_IsGlobalColorScheme As Boolean = False
        Private m_IsStaticColorScheme As Boolean = True
        Private m_Index As Integer = 0
        Private m_FileName As String = String.Empty
        '
        Public Delegate Sub OnColorSchemeIndexChangedDelegate(ByVal theCS As ColorScheme)
        Public Shared Event OnColorSchemeIndexChanged As OnColorSchemeIndexChangedDelegate


        '
        '
        Public Sub New(ByVal theFileName As String, Optional ByVal IsGlobal As Boolean = True, Optional ByVal theIndex As Integer = 0)
            m_ID = ColorScheme.GetNextID
            m_Index = theIndex
            m_IsGlobalColorScheme = IsGlobal
            m_FileName = theFileName
            Return
        End Sub
        '
        '
        Public Sub New(ByVal aColorScheme As ColorScheme)
            ' The copy keeps ID, index, file name and global flag, but is non-static so its
            ' FileName can later be changed.
            m_ID = aColorScheme.m_ID
            m_IsGlobalColorScheme = aColorScheme.m_IsGlobalColorScheme
            m_Index = aColorScheme.m_Index
            m_FileName = aColorScheme.m_FileName
            m_IsStaticColorScheme = False

            Return
        End Sub
        '
        '
        Public ReadOnly Property ID() As Int64
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property IsGlobalColorScheme() As Boolean
            '
            Get
                Return m_IsGlobalColorScheme
            End Get
            '
        End Property

        Public Property IsStaticColorScheme() As Boolean
            '
            Get
                Return m_IsStaticColorScheme
            End Get
            Set(ByVal value As Boolean)
                ' Only True is accepted; False is ignored, so the setter never makes a scheme
                ' non-static.
                If (value) Then
                    m_IsStaticColorScheme = value
                End If
            End Set
            '
        End Property

        Public Property Index() As Integer
            '
            Get
                Return m_Index
            End Get
            Set(ByVal value As Integer)
                ' Raised only on an actual change; the event is shared, so one handler receives
                ' changes from every instance.
                If m_Index <> value Then
                    m_Index = value
                    RaiseEvent OnColorSchemeIndexChanged(Me)
                End If
            End Set
            '
        End Property
        '
        Public Property FileName() As String
            '
            Get
                Return m_FileName
            End Get
            Set(ByVal value As String)
                If value <> m_FileName Then
                    ' Static schemes ignore new file names. A non-static copy given a new name
                    ' gets a new ID and becomes static and global, after which its file name is
                    ' fixed.
                    If (m_IsStaticColorScheme = False) Then
                        m_FileName = value
                        m_ID = ColorScheme.GetNextID
                        m_IsStaticColorScheme = True
                        m_IsGlobalColorScheme = True
                    End If
                End If
            End Set
            '
        End Property
        '
        Public ReadOnly Property Name() As String
            '
            Get
                Return Path.GetFileNameWithoutExtension(m_FileName)
            End Get
        End Property
        '
        ' Return the Color Scheme Name in string
        '
        Public Overrides Function ToString() As String
            ' A non-global scheme with a positive index shows it: index 3 and file Warm.gvs give
            ' "3) Warm"; otherwise only the name is shown.
            If ((m_Index > 0) AndAlso (Not IsGlobalColorScheme)) Then
                Return m_Index.ToString + ") " + Name
            Else
                Return Name
            End If
        End Function
        '
        '
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            ' An argument that is not a ColorScheme fails the cast, and Nothing falls through to
            ' return 1.
            Dim cs As ColorScheme = CType(obj, ColorScheme)

            If Not IsNothing(cs) Then
                ' File names decide when either is set. When both are empty, Name is empty too, so
                ' the display-name branch returns 0.
                If ((Me.FileName <> String.Empty) OrElse (cs.FileName <> String.Empty)) Then
                    '
                    '   File Name Sort
                    '
                    If Me.FileName = cs.FileName Then
                        Return 0
                    ElseIf Me.FileName < cs.FileName Then
                        Return -1
                    End If

                Else
                    '
                    '   Display Name Sort
                    '
                    If Me.Name = cs.Name Then
                        Return 0
                    ElseIf Me.Name < cs.Name Then
                        Return -1
                    End If
                End If
            End If

            ' Reached when this scheme sorts after cs or when cs is Nothing.
            Return 1  ' Me greater then cs

        End Function
        '
        '  Return the next unique Color Scheme ID
        '
        Shared Public ReadOnly Property GetNextID() As Int64
            Get
                ' Each read advances the shared counter, so reading the property consumes an ID.
                m_NextID = m_NextID + 1
                Return m_NextID
            End Get
        End Property
        '
        '   Default File Name for Given ColorScheme
        '
        Public Shared Function GetDefaultFileName(ByVal theCSName As String) As String
            ' The default path is the shared color scheme folder plus the name and ".gvs".
            Return Path.Combine(APConstants.DefaultColorSchemeDir, theCSName + ".gvs")
        End Function

    End Class
End Namespace
