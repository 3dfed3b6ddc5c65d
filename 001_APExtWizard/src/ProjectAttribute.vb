''' <summary>
''' Holds one section of a project file, with its opening and closing lines and the named elements
''' inside it, and upgrades it according to its opening tag. For Platforms, UpgradeAttribute adds an
''' x64 platform copied from Win32. For Configurations it runs the v930 pass, adds any missing x64
''' configurations cloned from their Win32 counterparts, then runs the v1000 pass. For File sections
''' it adds the x64 clones and runs the per-file pass. Clones are always marked Upgraded.
''' </summary>
Public NotInheritable Class ProjectAttribute
    Private myBeginAttribute As String = String.Empty
    Private myEndAttribute As String = String.Empty
    Private myElements As New List(Of AttributeElement)
    Private myDefinition As New List(Of String)

    Public Property Begin() As String
        Get
            Return myBeginAttribute
        End Get
        Set(ByVal value As String)
            myBeginAttribute = value
        End Set
    End Property

    Public Sub AddToDefinition(ByVal theLine As String)
        myDefinition.Add(theLine)
    End Sub

    Public ReadOnly Property Definition() As List(Of String)
        Get
            Return myDefinition
        End Get
    End Property


    Public Property [End]() As String
        Get
            Return myEndAttribute
        End Get
        Set(ByVal value As String)
            myEndAttribute = value
        End Set
    End Property

    Public ReadOnly Property Elements() As List(Of AttributeElement)
        Get
            Return myElements
        End Get
    End Property


    ''' <summary>
    ''' Order matters for configurations: clones are made after the v930 pass so they inherit its
    ''' edits without rerunning it, and before the v1000 pass so they receive the x64 rewrites.
    ''' </summary>
    Public Sub UpgradeAttribute()
        If Begin.Contains("<Platforms>") Then
            GenerateX64Platform()
        ElseIf Begin.Contains("<Configurations>") Then
            'add upgrade VS 9.3.0 stuff here
            UpgradeAllConfigurations_v930()

            'upgrade to VS 10.0 stuff here
            GenerateX64Configurations()
            UpgradeAllConfigurations_v1000()
        ElseIf Begin.Contains("<File") Then
            GenerateX64Configurations()
            UpgradeAllFileConfigurations_v1000()

        End If
    End Sub

    ''' <summary>
    ''' Returns the first element whose Name contains the text, or Nothing; Win32 matches any Win32
    ''' element, while Debug|Win32 doesn't match DebugChk|Win32.
    ''' </summary>
    Private Function GetElement(ByVal theElementName As String) As AttributeElement
        For Each e As AttributeElement In myElements
            If e.Name.Contains(theElementName) Then
                Return e
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies every source line, replacing the name only on lines containing Name=, e.g.
    ''' Name="Release|Win32" becomes Name="Release|x64", then appends the copy to Elements. Does
    ''' nothing for a missing source or an empty name.
    ''' </summary>
    Private Sub GenerateX64Element(ByVal theSource As AttributeElement, ByVal theNewName As String)
        If IsNothing(theSource) OrElse theNewName = String.Empty Then
            Exit Sub 'exit. invalid parameters
        End If

        Dim theSourceName As String = theSource.Name
        Dim myX64Element As New AttributeElement
        myX64Element.Upgraded = True 'must mark as changed so gets written. Otherwise definition won't be written

        'Generate new platform
        For Each line As String In theSource.Definition
            If line.Contains("Name=") Then
                line = line.Replace(theSourceName, theNewName)
            End If
            myX64Element.AddToDefinition(line)
        Next

        Elements.Add(myX64Element)

    End Sub

    Private Sub GenerateX64Platform()
        Dim win32platform As AttributeElement = GetElement("Win32")
        Dim x64platform As AttributeElement = GetElement("x64")
        If Not IsNothing(win32platform) AndAlso IsNothing(x64platform) Then
            GenerateX64Element(win32platform, "x64") 'create x64 platform if win32 exists and x64 doesn't exist
        End If
    End Sub


    ''' <summary>
    ''' Each of the three kinds is cloned only when its Win32 form exists and no x64 form does, so a
    ''' rerun adds no duplicates.
    ''' </summary>
    Private Sub GenerateX64Configurations()
        'if any x64 configuration doesn't exist, then generate it from the equivalent win32 configuration
        Dim win32config As AttributeElement = GetElement("Release|Win32")
        Dim x64config As AttributeElement = GetElement("Release|x64")
        If Not IsNothing(win32config) AndAlso IsNothing(x64config) Then
            GenerateX64Element(win32config, "Release|x64") 'create x64 configurations if win32 exists and x64 doesn't exist
        End If

        win32config = GetElement("Debug|Win32")
        x64config = GetElement("Debug|x64")
        If Not IsNothing(win32config) AndAlso IsNothing(x64config) Then
            GenerateX64Element(win32config, "Debug|x64") 'create x64 configurations if win32 exists and x64 doesn't exist
        End If

        win32config = GetElement("DebugChk|Win32")
        x64config = GetElement("DebugChk|x64")
        If Not IsNothing(win32config) AndAlso IsNothing(x64config) Then
            GenerateX64Element(win32config, "DebugChk|x64") 'create x64 configurations if win32 exists and x64 doesn't exist
        End If

    End Sub

    ''' <summary>
    ''' Each pass is called on every element; elements whose names map to NONE return unchanged.
    ''' </summary>
    Private Sub UpgradeAllConfigurations_v930()
        Dim theElement As AttributeElement
        For Each theElement In Elements
            theElement.UpgradeConfiguration_v930()
        Next
    End Sub

    Private Sub UpgradeAllConfigurations_v1000()
        Dim theElement As AttributeElement
        For Each theElement In Elements
            theElement.UpgradeConfiguration_v1000()
        Next
    End Sub

    Private Sub UpgradeAllFileConfigurations_v1000()
        Dim theElement As AttributeElement
        For Each theElement In Elements
            theElement.UpgradeFileConfiguration_v1000()
        Next
    End Sub
End Class
