Imports System.Resources
Imports System.Reflection

''' <summary>
''' Each constant is a lookup key and must match an entry name in the table exactly.
''' </summary>
Friend NotInheritable Class Messages
    Public Const Application As String = "Application.Title"
    Public Const Ready As String = "Application.Ready"

    Public Const SavePrompt As String = "Save.Prompt"
    Public Const OpenFailure As String = "Open.Failure"
    Public Const SaveFailure As String = "Save.Failure"

    Public Const OpenProgress As String = "Open.Progress"
    Public Const SaveProgress As String = "Save.Progress"
    ''' <summary>
    ''' This key is "Open.BuildingChart", not "Open.Chart".
    ''' </summary>
    Public Const OpenChart As String = "Open.BuildingChart"

    Public Sub New()
    End Sub
End Class

''' <summary>
''' A factory to retrieve resources from the embedded resource file.
''' </summary>
Friend NotInheritable Class ResourceFactory
    Private Shared itsResourceManager As ResourceManager

    ''' <summary>
    ''' Make sure this class can't be constructed
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Get the <see cref="ResourceManager"/> class for the embedded string table.
    ''' </summary>
    Public Shared ReadOnly Property ResourceManager() As ResourceManager
        Get
            ' Built on first use and then reused, so every lookup shares one manager and its
            ' cached tables.
            If itsResourceManager Is Nothing Then
                ' The base name "Messages" must match the name of the embedded .resources
                ' file, or lookups throw MissingManifestResourceException.
                itsResourceManager = New ResourceManager("Messages", _
                                                         Assembly.GetExecutingAssembly())
            End If
            Return itsResourceManager
        End Get
    End Property

    ''' <summary>
    ''' Get the specified resource string from the embedded string table
    ''' </summary>
    ''' <param name="name">Name of string resource to get</param>
    ''' <returns>Resource string from the string table.</returns>
    Public Shared Function GetString(ByVal name As String) As String
        ' Returns Nothing when the key is not in the table, and picks the entry for the
        ' current UI culture, falling back to the neutral table.
        Return ResourceManager.GetString(name)
    End Function

    ''' <summary>
    ''' Format the specified resource string from the embedded string table with one
    '''   argument passed to String.Format
    ''' </summary>
    ''' <param name="name">Name of string resource to format</param>
    ''' <param name="arg0">Argument to pass to String.Format</param>
    ''' <returns>Formatted resource string.</returns>
    Public Shared Function Format(ByVal name As String, ByVal arg0 As Object) As String
        ' A missing key passes Nothing as the format, so String.Format throws
        ' ArgumentNullException. A placeholder beyond the supplied arguments throws
        ' FormatException: "{1}" with one argument fails.
        Return String.Format(GetString(name), arg0)
    End Function

    ''' <summary>
    ''' Format the specified resource string from the embedded string table with two
    '''   arguments passed to String.Format
    ''' </summary>
    ''' <param name="name">Name of string resource to format</param>
    ''' <param name="arg0">First argument to pass to String.Format</param>
    ''' <param name="arg1">Second argument to pass to String.Format</param>
    ''' <returns>Formatted resource string.</returns>
    Public Shared Function Format(ByVal name As String, ByVal arg0 As Object, _
                                  ByVal arg1 As Object) As String
        Return String.Format(GetString(name), arg0, arg1)
    End Function

    ''' <summary>
    ''' Format the specified resource string from the embedded string table with three
    '''   arguments passed to String.Format
    ''' </summary>
    ''' <param name="name">Name of string resource to format</param>
    ''' <param name="arg0">First argument to pass to String.Format</param>
    ''' <param name="arg1">Second argument to pass to String.Format</param>
    ''' <param name="arg2">Third argument to pass to String.Format</param>
    ''' <returns>Formatted resource string.</returns>
    Public Shared Function Format(ByVal name As String, ByVal arg0 As Object, _
                                  ByVal arg1 As Object, ByVal arg2 As Object) As String
        Return String.Format(GetString(name), arg0, arg1, arg2)
    End Function

    ''' <summary>
    ''' Format the specified resource string from the embedded string table with any
    '''   number of arguments passed to String.Format
    ''' </summary>
    ''' <param name="name">Name of string resource to format</param>
    ''' <param name="args">Arguments to pass to String.Format</param>
    ''' <returns>Formatted resource string.</returns>
    Public Shared Function Format(ByVal name As String, ByVal ParamArray args() As Object) _
                                  As String
        ' The array is passed as the whole argument list, so args(0) fills "{0}". A text with
        ' "{3}" needs four elements.
        Return String.Format(GetString(name), args)
    End Function
End Class
