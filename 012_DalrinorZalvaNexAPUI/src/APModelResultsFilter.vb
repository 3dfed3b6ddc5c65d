' Filter objects decide which files and folders of a simulation run appear in a results list view
' or folder node, and how their names are shown. Attach subscribes a filter to three events.
' BeforeFilterFiles calls Reset with the folder being listed. FilterFile sets Include from IsValid
' for each path. DisplayFile lets a subclass rewrite the shown name. Subclasses recognise run
' folders by extension or name prefix. RunResultsFilter builds per-folder state in Reset (the base
' path, an options definition and an output file list), and IsValid then reads that state, so
' Reset must run before IsValid for each folder.
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Controller.IO
Imports EvmeLix.Graphs.IO

''' <summary>
''' Subclasses must supply IsValid; the other hooks default to doing nothing or to forwarding the
''' event to Reset and IsValid.
''' </summary>
Public MustInherit Class APModelResultsFilter
#Region " Constructors "
  Protected Sub New()
Me.New(nothing)
  End Sub
  ''' <summary>
  ''' The model may be Nothing; subclasses that use it check for that themselves.
  ''' </summary>
  Protected Sub New(ByVal model As SimModel)
    itsModel = model
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  Dim itsModel As SimModel
  ''' <summary>
  ''' A set of extensions used only through its keys, so every value is Nothing; Hashtable keys
  ''' compare case-sensitively, so ".APC" is not in the set.
  ''' </summary>
  Private Shared ReadOnly itsExcludableFiles As Hashtable
  shared Sub New()
    itsExcludableFiles = New Hashtable
    With itsExcludableFiles
      .Item(".apc") = Nothing
      .Item(".xmd") = Nothing
      .Item(".xmdx") = Nothing
      .Item(".lts") = Nothing
      .Item(".gve") = Nothing
      .Item(".gvm") = Nothing
    End With
  End Sub
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Properties "
  Public Property Model As SimModel
    Get
      Return itsModel
    End Get
    Set ( ByVal Value As SimModel )
      itsModel = Value
    End Set
  End Property
#End Region '////////////////////////////////////////////////////////////////////////////////////


#Region " Methods "
  ''' <summary>
  ''' Returns whether a path on disk belongs in the filtered view; called once per candidate path
  ''' during filtering.
  ''' </summary>
  Public MustOverride Function IsValid(ByVal path As String) As Boolean

  ''' <summary>
  ''' Hook run once before a folder's files are filtered, so a subclass can rebuild any state that
  ''' depends on that folder.
  ''' </summary>
  public overridable Sub Reset(ByVal basePath As String)
  End Sub
  
  <CLSCompliant(False)> _
  Public Overridable Sub OnBeforeFilterFiles(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.BeforeFilterFilesEventArgs)
    ' Reset runs here, ahead of the FilterFile events for the same folder, so IsValid sees state
    ' built for that folder.
    Reset(e.BasePath)
  End Sub

  <CLSCompliant(False)> _
  Public Overridable Sub OnFilterFile(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.FilterFileEventArgs)
      ' Include is overwritten, not combined, so whether a path is shown depends only on this
      ' filter's answer.
      e.Include = IsValid(e.FilePath)
  End Sub

  <CLSCompliant(False)> _
  Public Overridable Sub OnDisplayFile(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.DisplayFileEventArgs)
  End Sub

  ''' <summary>
  ''' Hooks all three handlers; attaching the same filter twice adds each handler twice, and each
  ''' Detach call removes only one of them.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Sub Attach(ByVal listView As APModelResultsListView)
    With listView
      AddHandler .FilterFile, AddressOf Me.OnFilterFile
      AddHandler .DisplayFile, AddressOf Me.OnDisplayFile
      AddHandler .BeforeFilterFiles, AddressOf Me.OnBeforeFilterFiles
    End With
  End Sub

  <CLSCompliant(False)> _
  Public Sub Detach(ByVal listView As APModelResultsListView)
    With listView
      RemoveHandler .FilterFile, AddressOf Me.OnFilterFile
      RemoveHandler .DisplayFile, AddressOf Me.OnDisplayFile
      RemoveHandler .BeforeFilterFiles, AddressOf Me.OnBeforeFilterFiles
    End With
  End Sub

  ''' <summary>
  ''' Same wiring as for the list view, applied to a tree node that raises the same three events.
  ''' </summary>
  Public Sub Attach(ByVal node As APFileFolderNode)
    With node
      AddHandler .FilterFile, AddressOf Me.OnFilterFile
      AddHandler .DisplayFile, AddressOf Me.OnDisplayFile
      AddHandler .BeforeFilterFiles, AddressOf Me.OnBeforeFilterFiles
    End With
  End Sub

  Public Sub Detach(ByVal node As APFileFolderNode)
    With node
      RemoveHandler .FilterFile, AddressOf Me.OnFilterFile
      RemoveHandler .DisplayFile, AddressOf Me.OnDisplayFile
      RemoveHandler .BeforeFilterFiles, AddressOf Me.OnBeforeFilterFiles
    End With
  End Sub

  ''' <summary>
  ''' Only an existing directory with a ".nrd" extension, matched in any case, qualifies; a file
  ''' with that extension does not.
  ''' </summary>
  Public Shared Function IsNamedRunDirectory(ByVal path As String) As Boolean
    Return Validate(path, True, ".nrd")
  End Function

  Public shared Function IsConfidenceRunDirectory(ByVal path As string) As Boolean
    Return Validate(path, True, ".cfd")
  End Function

  ''' <summary>
  ''' Returns False for paths that are not existing files, so a directory named like an excludable
  ''' file is never excluded.
  ''' </summary>
  Public Shared Function IsExcludableFile(ByVal path As String) As Boolean
    Dim result As Boolean = False
    If IO.File.Exists(path) Then
      Dim ext As string = IO.Path.GetExtension(path)
      result = itsExcludableFiles.ContainsKey(ext)
    End If
    Return result
  End Function

  ''' <summary>
  ''' Existence is checked first, so a missing path is False whatever its extension; the extension
  ''' is then compared without regard to case, so "Run.NRD" matches ".nrd".
  ''' </summary>
  Private Shared Function Validate( ByVal path As string, ByVal dir As Boolean, ByVal ext As string) As Boolean
    Dim result As Boolean = False
    if dir then
      result = IO.Directory.Exists(path)
    else
      result = IO.File.Exists(path)
    end if
    if result
      result = (string.Compare(IO.Path.GetExtension(path), ext, True) = 0)
    End If
    Return result
  End Function
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Accepts named-run directories; Regular only changes how their names are displayed.
''' </summary>
Public Class NamedRunDirectoryFilter
  Inherits APModelResultsFilter
#Region " Constructors "
  Public Sub New()
   Me.New ( True )
  End Sub

  ''' <summary>
  ''' The parameterless constructor passes True, so a filter built without arguments shows plain
  ''' names.
  ''' </summary>
  Public Sub New ( ByVal regular As Boolean )
    MyBase.New()
    itsRegularNamedRunFlag = regular
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  Private itsRegularNamedRunFlag As Boolean = True
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Properties "
  Public Property Regular As Boolean
    Get
Return itsRegularNamedRunFlag
    End Get
    Set(ByVal value As Boolean)
itsRegularNamedRunFlag = vaLUE
    End Set
  End Property
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Function IsValid(ByVal path As String) As Boolean
      Return IsNamedRunDirectory(path)
  End Function

  <CLSCompliant(False)> _
  Public Overrides Sub OnDisplayFile(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.DisplayFileEventArgs)
      ' The extension is always stripped, so "conf_3.nrd" becomes "conf_3" in either mode.
      Dim displayName As String = IO.Path.GetFileNameWithoutExtension(e.DisplayName)
    if Not itsRegularNamedRunFlag then
      ' In non-regular mode the parent folder's name, without its extension, is taken as a prefix.
      ' For "C:\x\conf.cfd\conf_3.nrd" the prefix is "conf", every "conf_" is removed, and
      ' "conf_3" is shown as "Run 3".
      dim prefix as string = io.Path.GetFileNameWithoutExtension(io.Path.GetDirectoryName(e.FilePath))
      displayName = string.Format("Run {0}", displayName.Replace(prefix & "_", ""))
    End If
    e.DisplayName = displayName
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Accepts ".cfd" directories and shows them without their extension; the model is stored but not
''' read here.
''' </summary>
Public Class ConfidenceRunDirectoryFilter
  Inherits APModelResultsFilter
#Region " Constructors "
  Public Sub New()
    Me.New ( Nothing )
  End Sub

  public Sub New (ByVal model As SimModel)
    MyBase.New(model)
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Function IsValid(ByVal path As String) As Boolean
    Return IsConfidenceRunDirectory(path)
  End Function

  <CLSCompliant(False)> _
  Public Overrides Sub OnDisplayFile(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.DisplayFileEventArgs)
    e.DisplayName = IO.Path.GetFileNameWithoutExtension ( e.DisplayName )
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Lists the contents of a confidence run: named-run directories shown as "Run n" through the
''' non-regular mode, plus any path ending in ".M".
''' </summary>
Public Class ConfidenceRunResultsFilter
  Inherits NamedRunDirectoryFilter
#Region " Constructors "
  Public Sub New()
    mybase.new ( False )
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Function IsValid(ByVal path As String) As Boolean
    Dim result As Boolean = MyBase.IsValid(path)
    if not result Then
      ' This test does not check existence or type, so any path, file or directory, whose
      ' extension is ".M" in any case is accepted.
      result = string.Compare ( io.Path.GetExtension(path), ".M", True) = 0        
    End If
    Return result
  End Function

  <CLSCompliant(False)> _
  Public Overrides Sub OnDisplayFile(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.DisplayFileEventArgs)
    dim ext As string = io.Path.GetExtension ( e.FilePath )
    ' Only existing ".nrd" directories are renamed; ".M" entries keep the name the view supplied.
    if io.Directory.Exists ( e.FilePath ) AndAlso (string.Compare ( ext, ".nrd", True) = 0) Then
      MyBase.OnDisplayFile ( sender, e)
    End If
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Accepts existing directories whose names start with "Run" in any case and are longer than three
''' characters.
''' </summary>
Public Class AutoStatRunDirectoryFilter
  Inherits APModelResultsFilter
#Region " Constructors "

  Public Sub New()
    MyBase.New(Nothing)
  End Sub
  public sub New (ByVal model As SimModel)
    mybase.new (model)
  End Sub

#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Function IsValid(ByVal path As String) As Boolean
    Dim result As Boolean = IO.Directory.Exists(path)
    if result Then
      Dim name As String = IO.Path.GetFileName(path)
      ' A folder named exactly "Run" is rejected; "Run12" or "run_a" is accepted.
      if name.Length > 3 Then
        result = (string.Compare(name.Substring(0, 3), "Run", True) = 0)
      Else
        result = False
      End If
    End If
    Return result
  End Function

  <CLSCompliant(False)> _
  Public Overrides Sub OnDisplayFile(ByVal sender As Object, ByVal e As EvmeLix.Windows.Forms.DisplayFileEventArgs)
    Dim name As String = e.DisplayName
    ' The first three characters are dropped whatever they are, so "Run12" is shown as "Run 12";
    ' names of three characters or fewer are left unchanged.
    if name.Length > 3 Then
      name = String.Format("Run {0}", name.Substring(3, name.Length - 3))
    End If
    e.DisplayName = name
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Decides which files in a run folder are results, using the model name, the options definition's
''' report files and an output file list, all of which Reset loads for the folder.
''' </summary>
Public Class RunResultsFilter
  Inherits APModelResultsFilter
#Region " Constructors "

  Public Sub New()
    Me.New ( CType(Nothing, APModel))
  End Sub

  Public Sub New ( ByVal model As APModel )
    MyBase.new(model)
  End Sub

#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  ''' <summary>
  ''' Set by Reset; IsValid dereferences it, so Reset must run first.
  ''' </summary>
  Dim itsOptionsDef As APOptionsDef
  Private itsBasePath As String
  ''' <summary>
  ''' Reset replaces this list only when the model is an AMModel; otherwise it keeps the previous
  ''' list unless a new list file is found.
  ''' </summary>
  Private itsOutputFiles As New FileNameCollection()

  ''' <summary>
  ''' A True value accepts the extension outright; a False value accepts it only when Gantt tracing
  ''' is on in the options definition. Keys are case-sensitive.
  ''' </summary>
  Private Shared ReadOnly itsAllowedModelExtensions As Hashtable
  shared Sub New()
    itsAllowedModelExtensions = new Hashtable
    with itsAllowedModelExtensions
      .Item(".message") = True
      .Item(".warning") = True
      .Item(".output") = True
      .Item(".xmr") = True
      .Item(".xmrx") = True
      .Item(".report") = True
      .Item(".gnt") = False
      .Item(".gvr") = False
    End With
  End Sub

#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Properties "
  Public ReadOnly Property BasePath As string
    Get
Return itsBasePath
    End Get
  End Property

#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Sub Reset(ByVal basePath As String)
    ' With an AMModel, IsValid tests only suffixes, so Reset just records the folder and clears
    ' the other state.
    if (Not IsNothing(Model)) AndAlso TypeOf (Model) Is AMModel Then
      itsBasePath = basePath
      itsOptionsDef = Nothing
      itsOutputFiles = new FileNameCollection()
    Else
      Dim test As New ArrayList
      Dim defaultGraphDefPath As String = String.Empty
      Dim checkModel As Boolean = (Not isNothing(Model))

      ' Candidate options files in priority order: the folder's "options.sav", then its
      ' "options.def", then the parent's "options.def" when the parent has a ".cfd" extension, and
      ' last the model's own options file. The first one that exists is used.
      test.Add(IO.Path.COmbine(basePath, "options.sav"))
      test.Add(IO.Path.COmbine(basePath, "options.def"))

      If string.Compare(IO.Path.GetExtension(IO.Path.GetDirectoryName(basePath)), ".cfd", True) = 0 Then
        test.Add(IO.Path.Combine(io.Path.GetDirectoryName(basePath), "options.def"))
      End If

      if checkModel then
        test.Add(DirectCast ( Model, APModel ).OptionsFile)
      End If

      'Do not replace the optionsDef of the model object with the new
      'optionsDef from sav/def files, because it may result in losing the
      'current filename.  Want to keep it if it exists.
      dim i as integer
      dim filePath as string
      for i = 0 to test.Count - 1
        filePath = test.Item(i).ToString()
        if io.File.Exists(filePath) then
          ' Every hit except the model's own options file loads from disk; if there is no model,
          ' the last entry is a folder file too.
          if i <> test.Count - 1 OrElse checkModel = False 
            ' When an options definition from an earlier folder is still held and is not the
            ' model's own object, it is pointed at the new file rather than rebuilt.
            If (itsOptionsDef IsNot Nothing) AndAlso checkModel AndAlso itsOptionsDef IsNot DirectCast ( Model, APModel).OptionsDef Then
              itsOptionsDef.FileName = filePath
              Exit For
            Else
              itsOptionsDef = New APOptionsDef(DirectCast ( Model, APModel), filePath, true)
              Exit For
            End If
          Else
            ' The model's own options file was the first match, so the model's object is shared
            ' rather than a copy being loaded.
            itsOptionsDef = DirectCast ( Model, APModel).OptionsDef                  
            Exit For
          End If
        End If
      Next i

      ' If no candidate file exists, the definition from the previous Reset is kept; a default one
      ' is created only when none is held yet.
      if itsOptionsDef Is Nothing Then
        itsOptionsDef = New APOptionsDef(DirectCast ( Model, APModel))
      End If

      dim outputFilePath as string = io.Path.COmbine(basePath, "outputfiles.txt")
      If CheckModel Then
        defaultGraphDefPath = io.Path.Combine(Model.PathName, "graph.def")
      End If

      ' The folder's "outputfiles.txt" is preferred, with the model directory's "graph.def" as a
      ' fallback. If neither exists, the output list is left as it was.
      If Not IO.File.Exists(outputFilePath) Then
        If defaultGraphDefPath.Length > 0 AndAlso IO.File.Exists(defaultGraphDefPath) Then
          outputFilePath = defaultGraphDefPath
        Else
          outputFilePath = String.Empty
        End If
      End If
      If outputFilePath.Length > 0 Then
        itsOutputFiles.ListFileName = outputFilePath
        ' The options files are taken out of the output list, so listing them there does not make
        ' them show up.
        itsOutputFiles.Remove("options.def")
        itsOutputFiles.Remove("options.sav")
      End If
      itsBasePath = basePath

    End If
  End Sub

  Public Overrides Function IsValid(ByVal path As String) As Boolean

    ' AMModel results are chosen by suffix alone, without checking existence or folder. "a.REP",
    ' "b.report", "c.message", "d.avw" and "e.gvr" pass, and everything else fails.
    if (not IsNothing(Model)) AndAlso TypeOf (Model) Is AMModel Then
      dim newPath as string = path.ToLower()
      If newPath.EndsWith(".rep") OrElse newPath.EndsWith(".report") Then
        return True
      Else
        if newPath.EndsWith(".message") OrElse newPath.EndsWith(".avw") OrElse newPath.EndsWith(".gvr") then return True
        return False
      End If
    End If
    Dim result As Boolean = False
    Dim isDirectory As Boolean = IO.Directory.Exists(path)
    Dim dirOK As Boolean = True
    ' Files, not directories, are tested against the base folder. dirOK also decides later whether
    ' the excludable-file check applies.
    if not isDirectory then
      Dim mainDir As String = io.Path.GetDirectoryName(path)
      dirOK = (string.Compare ( mainDir, itsBasePath, True) = 0)
      Dim nm As String = IO.Path.GetFileNameWithoutExtension(path)
      if not IsNothing(Model) Then
        ' Only files in the base folder named after the model qualify here. With model "m" and
        ' base "C:\run", "C:\run\m.output" is accepted, "C:\run\m.gvr" only with Gantt tracing on,
        ' and "C:\run\m.txt" falls through to the later checks.
        if dirOK AndAlso (String.Compare(nm, model.Name, True) = 0) Then
          Dim ext As String = IO.Path.GetExtension(path)
          Dim res As Object = itsAllowedModelExtensions.Item(ext)
          If Not IsNothing(res) Then
            result = DirectCast(res, Boolean)
            If (Not result) Then
              Select Case ext
                Case ".gnt", ".gvr"
                  result = itsOptionsDef.GanttTraceOn
              End Select
            End If
          End If
        End If
      End If
    End If
    ' The report files in the options definition are checked next; directories are matched through
    ' the report files' output directories.
    if Not result Then
      Dim reportFiles As APOptionsDef.ReportFileCollection = itsOptionsDef.ReportFiles
      if Not isDirectory Then
        result = reportFiles.ContainsOutput ( path, itsBasePath )
      Else
        result = reportFiles.ContainsOutputDirectory ( path, itsBasePath)
      End If
    End If
    If Not result Then
      Dim ext As string = io.Path.GetExtension(path)
      ' An ".apg" path is looked up under its ".rdf" name, so "x.apg" is accepted when "x.rdf" is
      ' in the output list. The changed path is also the one passed to the final exclusion check.
      If string.Compare(".apg", ext, True) = 0 Then
        path = io.Path.ChangeExtension ( path, ".rdf")
      End If
      with itsOutputFiles
        if Not isDirectory Then
          result = .Contains ( path, itsBasePath )
        Else
          result = .ContainsDirectory ( path, itsBasePath )
        End If
      End With
    End If
    ' The final veto: an accepted file in the base folder with an excludable extension is dropped,
    ' even if a list named it. Files accepted from other folders skip this check.
    If result AndAlso dirOK AndAlso (Not isDirectory) Then
      result = Not IsExcludableFile(path)
    End If 
    Return result  
  End Function
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Adds a name-based veto on top of RunResultsFilter for report files sitting directly in the base
''' folder.
''' </summary>
Public Class StaticRunResultsFilter
  Inherits RunResultsFilter
#Region " Constructors "
  Public Sub New ()
    Me.New ( CType(Nothing, APModel) )
  End Sub
  Public Sub New( ByVal model As APModel)
    MyBase.New(  model )
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  Private Shared ReadOnly itsExcludeFiles As Hashtable
  shared Sub New()
    itsExcludeFiles = New HashTable
    with itsExcludeFiles
      .Item("stnfam_lc.rep") = Nothing
      .Item("stnfam_capprofile.rep") = Nothing
      .Item("stnfam_util.rep") = Nothing
    End With

  End Sub
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Function IsValid(ByVal path As String) As Boolean
    Dim result As Boolean = MyBase.IsValid(path)
    Dim dir As String = io.Path.GetDirectoryName(path)
    ' The veto applies only in the base folder, and the name match is case-sensitive, so
    ' "STNFAM_LC.REP" or the same name in a subfolder still passes.
    if result AndAlso (string.Compare(Me.BasePath, dir, True) = 0) Then
      Dim fname As String = io.Path.GetFileName(path)
      result = Not itsExcludeFiles.Contains( fname )
    End If
    Return result
  End Function
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Lets gzip-compressed results count as their uncompressed counterparts.
''' </summary>
Public Class AutoStatRunResultsFilter
  Inherits RunResultsFilter
#Region " Constructors "
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New( ByVal model As APModel)
    MyBase.New( model )
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Function IsValid(ByVal path As String) As Boolean
    Dim newPath As String = GetUncompressedName ( path )
      Return MyBase.IsValid(newPath)
  End Function

  ''' <summary>
  ''' Strips one trailing ".gz" in any case. "C:\run\m.output.gz" becomes "C:\run\m.output", and
  ''' names without it are returned unchanged.
  ''' </summary>
  Public Shared Function GetUncompressedName ( ByVal fileName As String ) As String
    Dim ext As String = io.Path.GetExtension ( fileName )
    If string.Compare(".gz", ext, True) = 0 Then
      fileName = fileName.Substring(0, fileName.Length - ".gz".Length)
    End If
    Return fileName
  End Function
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class

''' <summary>
''' Applies another filter inside a subfolder of a run, with the wrapped filter treating the parent
''' folder as the run's base.
''' </summary>
Public Class RunResultsSubDirectoryFilter
  Inherits APModelResultsFilter
#Region " Constructors "
  Public Sub New ( ByVal baseFilter As APModelResultsFilter )
    MyBase.New ()
    itsBaseFilter = baseFilter
  End Sub
#End Region '/////////////////////////////////////////////////////////////////////////////////////

#Region " Private Members "
  Private itsBaseFilter As APModelResultsFilter
#End Region '////////////////////////////////////////////////////////////////////////////////////

#Region " Methods "
  Public Overrides Sub Reset(ByVal basePath As String)
    ' Whichever of this filter and the wrapped filter has a model gives it to the other. If both
    ' already have models, each keeps its own.
    If Model Is Nothing Then
      model = itsBaseFilter.Model
    ElseIf itsBaseFilter.Model Is Nothing Then
      itsBaseFilter.Model = Model
    End If
    ' The wrapped filter is reset with the parent folder: listing "C:\run\sub" resets it with
    ' "C:\run", so its base-folder checks refer to the run folder.
    itsBaseFilter.Reset ( io.Path.GetDirectoryName(basePath))
  End Sub

  ''' <summary>
  ''' Only validity is delegated; names are displayed through the base class's no-op handler, not
  ''' the wrapped filter's.
  ''' </summary>
  Public Overrides Function IsValid(ByVal path As String) As Boolean
      Return itsBaseFilter.IsValid(path)
  End Function
#End Region '/////////////////////////////////////////////////////////////////////////////////////

End Class
