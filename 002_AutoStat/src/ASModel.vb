' Keeps the one open simulation model in a shared slot and is the abstract base for the concrete
' model kinds, AMModel and APModel. GenerateSimulationModel takes a ModelPathInfo as its state
' object and opens a model in this order: it checks the path, builds and reads the concrete model,
' and publishes it in Model. It then loads the stored definition and runs XML, fills in missing
' properties through the setup wizard, raises OnModelOpened and starts ChangeTracker. SaveModel
' writes the runs file first, then the definition file, and skips both when ChangeTracker's shared
' Saved flag is set. Two last-changed dictionaries keep per-file values: PREVIOUS is read from the
' saved XML and CURRENT is what the next save writes, so changes between sessions can be detected.
Option Explicit On
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports System.Globalization

''' <summary>
''' Subclasses supply reading, output file lists, executors and factor implementors through the
''' MustOverride members. The shared members track the single open instance and its type.
''' </summary>
Public MustInherit Class ASModel

#Region "Methods and Properties"
#Region "Shared Methods, Properties, Events and Variables"
    ''' <summary>
    ''' UNDEFINED stands both for "no model open" and for a path that matches neither layout in
    ''' IsValidModelPath.
    ''' </summary>
    Public Enum ModelType
        AutoMod = 0
        ZalvaNexAP = 1
        UNDEFINED = 2
    End Enum

    Public Delegate Sub OnModelClosedDelegate()
    Public Delegate Sub OnModelOpenedDelegate(ByVal theModelPath As String)

    ''' <summary>
    ''' On failure OnModelOpened carries String.Empty, and on success it carries the model's full
    ''' path, so handlers can tell the two apart without checking Model.
    ''' </summary>
    Public Shared Event OnModelOpened As OnModelOpenedDelegate
    Public Shared Event OnModelClosed As OnModelClosedDelegate
    ''' <summary>
    ''' Visual Basic lets only the declaring class raise an event, so this wrapper is how code
    ''' outside ASModel signals that a model was closed.
    ''' </summary>
    Public Shared Sub RaiseOnModelClosedEvent()
        RaiseEvent OnModelClosed()
    End Sub
    ''' <summary>
    ''' m_Model and m_Type must change together. Assign through the Model property, because writing
    ''' m_Model directly would leave Type reporting the previous model's kind.
    ''' </summary>
    Private Shared m_Model As ASModel = Nothing
    Private Shared m_Type As ModelType = ModelType.UNDEFINED
    ''' <summary>
    ''' The type is derived on every assignment: Nothing gives UNDEFINED, AMModel gives AutoMod, and
    ''' any other subclass gives ZalvaNexAP.
    ''' </summary>
    Public Shared Property Model As ASModel
        Get
            Return m_Model
        End Get
        Set(value As ASModel)
            m_Model = value
            If IsNothing(value) Then
                m_Type = ModelType.UNDEFINED
            ElseIf TypeOf value Is AMModel Then
                m_Type = ModelType.AutoMod
            Else
                m_Type = ModelType.ZalvaNexAP
            End If
        End Set
    End Property
    Public Shared ReadOnly Property AutoModModel As AMModel
        Get
            ' Type is checked before the cast, so CType only ever sees an AMModel here. Any other
            ' state gives Nothing.
            Return If(ModelOpen AndAlso Type = ModelType.AutoMod, CType(Model, AMModel), Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property ZalvaNexModel As APModel
        Get
            ' Type is ZalvaNexAP for every non-AMModel instance, and the cast assumes that
            ' instance is an APModel.
            Return If(ModelOpen AndAlso Type = ModelType.ZalvaNexAP, CType(Model, APModel), Nothing)
        End Get
    End Property
    Public Shared ReadOnly Property Type() As ModelType
        Get
            Return m_Type
        End Get
    End Property
    Public Shared ReadOnly Property ModelOpen As Boolean
        Get
            Return Not IsNothing(m_Model)
        End Get
    End Property
    ''' <summary>
    ''' There are two locks so a runs-only save (SaveModelRuns) can be serialized on its own.
    ''' SaveModel takes the model lock first and the runs lock inside it.
    ''' </summary>
    Private Shared SaveModelMutex As New Object
    Private Shared SaveRunsMutex As New Object
    ''' <summary>
    ''' Returns the Saved flag after the attempt. It returns False when no model is open. Example:
    ''' if Saved is True and ForceSave is False, nothing is written and the result is True. The runs
    ''' file is written before the definition, and its result is ignored, so Saved reflects only
    ''' whether WriteSimModel succeeded.
    ''' </summary>
    Public Shared Function SaveModel(Optional ForceSave As Boolean = False) As Boolean
        SyncLock SaveModelMutex
            If Not IsNothing(Model) Then
                If Not Model.Saved OrElse ForceSave Then
                    ASModel.SaveModelRuns()
                    Model.Saved = Model.WriteSimModel()
                End If
                Return Model.Saved
            End If
        End SyncLock
        Return False
    End Function
    ''' <summary>
    ''' Precondition: a model must be open, because Model is dereferenced without a check.
    ''' </summary>
    Public Shared Function SaveModelRuns() As Boolean
        SyncLock SaveRunsMutex
            Return Model.WriteModelRuns()
        End SyncLock
    End Function
    ''' <summary>
    ''' Turns the model file path into a shorter label by dropping the folder extension and the file
    ''' name. Example: "C:\M\Plant.dir\Plant.mod" becomes "C:\M\Plant.dir", which yields "C:\M"
    ''' combined with "Plant", giving "C:\M\Plant". If any step throws, for example on a root path
    ''' where GetDirectoryName returns Nothing, the input is returned unchanged.
    ''' </summary>
    Public Shared Function GetDisplayPathForHistoryList(theModelPath As String) As String
        Try
            Dim ModelPath As String = System.IO.Path.GetDirectoryName(theModelPath)
            Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ModelPath), System.IO.Path.GetFileNameWithoutExtension(ModelPath))
        Catch Ex As Exception
            Return theModelPath
        End Try
    End Function
#End Region

#Region "Public Properties, Methods and Class Variables"
    Public ReadOnly Property PathInfo As ModelPathInfo
        Get
            Return m_ModelPathInfo
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return m_ModelPathInfo.ModelName
        End Get
    End Property
    ''' <summary>
    ''' Delegates to the shared ChangeTracker flag. Every ASModel instance reads and writes the same
    ''' value.
    ''' </summary>
    Public Property Saved As Boolean
        Get
            Return ChangeTracker.Saved
        End Get
        Set(value As Boolean)
            ChangeTracker.Saved = value
        End Set
    End Property
    ''' <summary>
    ''' The change event fires only when existing properties are replaced, and it passes the old
    ''' object. The first assignment, from Nothing, is silent. ChangeTracker's handler turns the
    ''' event into Saved = False once tracking is active.
    ''' </summary>
    Public Property Properties As ModelProperties
        Get
            Return m_ModelProperties
        End Get
        Set(value As ModelProperties)
            Dim OldProperties As ModelProperties = m_ModelProperties
            m_ModelProperties = value
            If Not IsNothing(OldProperties) Then
                ModelProperties.RaiseOnModelPropertiesChanged(OldProperties)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Both flags stay False unless the setup wizard ran for a new model in GenerateSimulationModel
    ''' and set them.
    ''' </summary>
    Public ReadOnly Property CreateWarmup As Boolean
        Get
            Return m_CreateAndRun(0)
        End Get
    End Property
    Public ReadOnly Property MakeWarmupRuns As Boolean
        Get
            Return m_CreateAndRun(1)
        End Get
    End Property
    ''' <summary>
    ''' The run control is optional. GenerateSimulationModel passes Nothing when it builds an
    ''' AMModel.
    ''' </summary>
    Sub New (theModelPathInfo As ModelPathInfo, Optional theRunControl As RunControl = Nothing)
        m_ModelPathInfo = theModelPathInfo
        m_RunControl = theRunControl
    End Sub
    ''' <summary>
    ''' GenerateSimulationModel calls this last, after properties are settled and just before
    ''' OnModelOpened. It resets the raw generator type to 2 and replaces the run-time estimator.
    ''' </summary>
    Protected Overridable Function InitAutoStatLegacyCoreObjects() As Boolean
        _RngType = 2
        _RunTimeEstimator = New RunTimeEstimator()
        Return True
    End Function
    ''' <summary>
    ''' Comparisons are case-sensitive. Example: "Plant.dir\Plant.mod" is AutoMod, and
    ''' "Sched.asd\options.def" is ZalvaNexAP. A Nothing or empty path is UNDEFINED, since Visual
    ''' Basic compares Nothing equal to an empty string.
    ''' </summary>
    Public Shared Function IsValidModelPath(theFullPath As String) As ModelType
        If theFullPath = String.Empty Then
            Return ModelType.UNDEFINED
        End If
        Dim ModelName As String = System.IO.Path.GetFileName(theFullPath)
        Dim ModelPath As String = System.IO.Path.GetDirectoryName(theFullPath)
        If ModelName.EndsWith(".mod") AndAlso ModelPath.EndsWith(".dir") Then
            Return ModelType.AutoMod
        ElseIf ModelName = "options.def" AndAlso ModelPath.EndsWith(".asd") Then
            Return ModelType.ZalvaNexAP
        Else
            Return ModelType.UNDEFINED
        End If
    End Function
    ''' <summary>
    ''' The single Object parameter matches a thread-pool callback, and Thread.Sleep(0) yields the
    ''' rest of the time slice before work starts. IsError collects failures. Each later check is
    ''' guarded by it, so only the first failing check shows its message. A path that is neither
    ''' type leaves SimModel as Nothing, and the check after the branch turns that into an error.
    ''' </summary>
    Public Shared Sub GenerateSimulationModel(ByVal theState As Object)
        Thread.Sleep(0)
        Dim IsError As Boolean = False
        Dim SimModel As ASModel = Nothing
        Dim ThePathInfo As ModelPathInfo = CType(theState, ModelPathInfo)
        Dim ModelType As ModelType = IsValidModelPath(ThePathInfo.FullPath)
        If ModelType = ModelType.AutoMod Then 'Got an AutoMod flavor
            'Check for the presence of AutoMod.exe
            ProgressDialogFrm.Instance(True).SetProgressText("Reading Model Definition...")
            If Not IsError AndAlso Not System.IO.File.Exists(ThePathInfo.ModelExeFileName) Then
                ASEnvironment.Msg(ASConst.Messages.NoModelExe(ThePathInfo.ModelName, ThePathInfo.ModelExeFileName), MsgBoxStyle.Critical, "Can't Read Model")
                IsError = True
            End If
            'Is it the right version of AutoMod.exe?
            If Not IsError Then
                ' Builds a four-part Version from the executable's product version fields so it
                ' can be compared with the running application's version.
                Dim ModelVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(ThePathInfo.ModelExeFileName)
                If Not ASEnvironment.IsSameVersion(SimApp.AutoMod.Version, New Version(ModelVersionInfo.ProductMajorPart, ModelVersionInfo.ProductMinorPart, ModelVersionInfo.ProductBuildPart, ModelVersionInfo.ProductPrivatePart)) Then
                    ASEnvironment.Msg(ASConst.Messages.WrongVersion(ThePathInfo.ModelName, ThePathInfo.ModelExeFileName, "AutoMod"), MsgBoxStyle.Critical, "Can't Read Model")
                    IsError = True
                End If
            End If
            'Is it the right architecture
            Dim IsX64 As Boolean = AutoMod.IsModelX64(ThePathInfo)
            If Not IsError AndAlso SimApp.AutoMod.IsX64 <> IsX64 Then
                Dim theModelPathArch As String = CStr(IIf(IsX64, "64 bit", "32 bit"))
                Dim theRunningAutoModArch As String = CStr(IIf(SimApp.AutoMod.IsX64, "64 bit", "32 bit"))
                ASEnvironment.Msg(ASConst.Messages.MisMatchX64andX86(ThePathInfo.ModelName, ThePathInfo.ModelExeFileName, "AutoMod", theModelPathArch, theRunningAutoModArch), MsgBoxStyle.Critical, "Can't Read Model")
                IsError = True
            End If
            'Generate the XML for the model
            If Not IsError AndAlso Not SimApp.AutoMod.GenerateModelXML(ThePathInfo) Then
                IsError = True
            End If
            'Instantiate the AutoMod Model
            If Not IsError Then
                SimModel = New AMModel(ThePathInfo, IsX64, Nothing)
            End If
        ElseIf ModelType = ModelType.ZalvaNexAP Then
            ProgressDialogFrm.Instance(True).SetProgressText("Reading options.def...")
            If Not IsError Then
                SimModel = New APModel(ThePathInfo)
            End If
        End If
        ' DoRead runs only on a freshly built model. If it fails, the shared Model is left as it
        ' was.
        If Not IsError AndAlso (IsNothing(SimModel) OrElse Not SimModel.DoRead()) Then
            IsError = True
        End If
        If Not IsError Then
            ' The model is published before its stored XML is read and before the wizard runs, so
            ' Type, ModelOpen and AutoModModel/ZalvaNexModel already describe it during loading.
            Model = SimModel
        End If
        'Reset Run ID Values
        Run.IDManager.HardReset()
        ' The result is ignored. If the file is missing or unreadable, or its properties fail to
        ' parse, Properties stays Nothing and the new-model path below takes over.
        If Not IsError AndAlso System.IO.File.Exists(SimModel.PathInfo.AStatModelXMLFileName) Then
            SimModel.ReadAutoStatModel()
        End If
        ' Scripting mode cannot show the setup wizard, so missing properties make the open fail.
        ' The license is released and the just-published model is withdrawn.
        If ScriptManager.ScriptingActive AndAlso Not IsNothing(SimModel) AndAlso IsNothing(SimModel.Properties) Then
            IsError = True
            If Not IsNothing(Model) Then
                ScriptManager.Instance.LogIt(ASConst.ScriptMessages.ModelNotInitialized(ScriptManager.Instance.ModelArg))
                SimApp.SimulationApplication.ReleaseLicense()
                Model = Nothing
            End If
        End If
        Dim m_newModel As Boolean = False
        ' Properties is still Nothing when no saved definition supplied them, so the model is
        ' treated as new. If the wizard is confirmed, it supplies properties and the two
        ' create/run flags. If it is cancelled, defaults are used. Either way Properties is
        ' non-Nothing before InitAutoStatLegacyCoreObjects runs.
        If Not IsError AndAlso IsNothing(SimModel.Properties) Then
            m_newModel = True
            Dim SetupWizard As New SetupWizardFrm(Nothing)
            If SetupWizard.ShowDialog() = DialogResult.OK Then
                SimModel.Properties = New ModelProperties(SetupWizard)
                SimModel.m_CreateAndRun(0) = SetupWizard.CreateAnalysis
                SimModel.m_CreateAndRun(1) = SetupWizard.MakeWarmupRuns
            Else
                SimModel.Properties = New ModelProperties()
            End If
        End If
        If Not IsError Then
            SimModel.InitAutoStatLegacyCoreObjects()
        End If
        If IsError Then
            RaiseEvent OnModelOpened(String.Empty)
        Else
            RaiseEvent OnModelOpened(ThePathInfo.FullPath)
            ' A new model starts unsaved, so the next save writes the wizard's settings, and a
            ' reopened model starts saved. Activate attaches every handler each time it is called,
            ' so Deactivate has to run between opens to keep one subscription per event.
            ChangeTracker.Activate(Not m_newModel)
        End If
    End Sub
    '''<summary>Parses the file, astat.model.xml and adds runs and analyses to the simulation model</summary>
    Private Function ReadAutoStatModel() As Boolean
        ' Sections load in a fixed order. The runs file is loaded before optimization data is read
        ' and before analyses are synchronized with done runs, because both of those steps use the
        ' runs. Any exception shows one message and returns False, and whatever loaded before the
        ' exception stays loaded.
        If Not System.IO.File.Exists(PathInfo.AStatModelXMLFileName) Then
            Return False
        End If
        ProgressDialogFrm.Instance(True).SetProgressText("Loading AutoStat XML file...")
        Dim InFile As New XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities that the file refers to.
        InFile.XmlResolver = Nothing
        Try
            InFile.Load(PathInfo.AStatModelXMLFileName)
            Dim ASVersion As String = ASEnvironment.XML.GetStringAttribute(InFile.DocumentElement, "ASVersion", "0.0.0.0")
            Dim ASCulture As String = ASEnvironment.XML.GetStringAttribute(InFile.DocumentElement, "ASCultureInfo", String.Empty)
            ASEnvironment.CompareCultureInfo(ASCulture)
            Dim IsOldVersion As Boolean = Not ASEnvironment.XMLMeetsMinimumRequirements(ASVersion, ASEnvironment.MinXMLModelVersion)
            If Not IsOldVersion Then
                ASEnvironment.AMViewReport = ASEnvironment.XML.GetBooleanAttribute(InFile.DocumentElement, "ASRepOpt", ASEnvironment.AMViewReport)
                Dim theProperties As ModelProperties = New ModelProperties
                ' Properties is replaced only when ReadXML succeeds. Otherwise it stays Nothing
                ' and GenerateSimulationModel shows the wizard.
                If theProperties.ReadXML(InFile) Then
                    Properties = theProperties
                End If
                ReadLastChangedXML(InFile)
                ServerContainer.ReadXML(InFile)
                DataFileContainer.ReadXML(InFile)
                FactorContainer.ReadXML(InFile)
                ResponseContainer.ReadXML(InFile)
                AuditContainer.ReadXML(InFile)
                AnalysisContainer.ReadXML(InFile)
                ReadAutoStatModelRuns()
                AnalysisContainer.ReadOptimizationXML(InFile)
                AnalysisContainer.SynchronizeAllAnalysesUsedRunsWithDoneRuns()
            Else
                ASEnvironment.Msg(ASConst.Messages.OldXMLModelVersion, MsgBoxStyle.Critical, "Warning")
                Return False
            End If
        Catch ex As Exception
            ASEnvironment.Msg(ASConst.Messages.FileReadFailed(PathInfo.AStatModelXMLFileName, ex.Message), MsgBoxStyle.Critical, "AutoStat")
            Return False
        Finally
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Reads only the first LastChanged element under the root. Each child needs a Key attribute
    ''' and may have a Value attribute, which defaults to 0. Entries with an empty Key are skipped.
    ''' Dictionary.Add throws on a duplicate key, or when PREVIOUS already holds that key from an
    ''' earlier read. The exception is caught, shown, and False is returned, and the entries added
    ''' before it are kept.
    ''' </summary>
    Private Function ReadLastChangedXML(ByVal InFile As XmlDocument) As Boolean
        Try
            Dim LastChangedEntries As XmlNodeList = InFile.DocumentElement.SelectNodes("LastChanged")
            If LastChangedEntries.Count > 0 Then
                Dim LastChangedListNode As XmlNode = LastChangedEntries.Item(0)
                For Each EntryNode As XmlNode In LastChangedListNode.ChildNodes
                    Dim Key As String = ASEnvironment.XML.GetStringAttribute(EntryNode, "Key", String.Empty)
                    Dim Value As Long = ASEnvironment.XML.GetLongAttribute(EntryNode, "Value", 0)
                    If Key <> String.Empty Then
                        m_LastChanged(PREVIOUS).Add(Key, Value)
                    End If
                Next
            End If
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The runs live in a separate file with their own minimum version. A missing file returns
    ''' False without a message.
    ''' </summary>
    Private Function ReadAutoStatModelRuns() As Boolean
        If Not System.IO.File.Exists(PathInfo.AStatRunsXMLFileName) Then
            Return False
        End If
        Dim InFile As New XmlDocument
        InFile.XmlResolver = Nothing
        Try
            InFile.Load(PathInfo.AStatRunsXMLFileName)
            Dim ASVersion As String = ASEnvironment.XML.GetStringAttribute(InFile.DocumentElement, "ASVersion", "0.0.0.0")
            Dim ASCulture As String = ASEnvironment.XML.GetStringAttribute(InFile.DocumentElement, "ASCultureInfo", String.Empty)
            ASEnvironment.CompareCultureInfo(ASCulture)
            Dim IsOldVersion As Boolean = Not ASEnvironment.XMLMeetsMinimumRequirements(ASVersion, ASEnvironment.MinXMLRunVersion)
            If Not IsOldVersion Then
                RunContainer.ReadXML(InFile)
            Else
                ASEnvironment.Msg(ASConst.Messages.OldXMLRunVersion, MsgBoxStyle.Critical, "Warning")
                Return False
            End If
        Catch ex As Exception
            ASEnvironment.Msg(ASConst.Messages.FileReadFailed(PathInfo.AStatRunsXMLFileName, ex.Message), MsgBoxStyle.Critical, "AutoStat")
            Return False
        Finally
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Creates the folder on demand. Passing Nothing as the encoding makes XmlTextWriter write
    ''' UTF-8. The file is indented with one tab per level. The Finally block closes the writer on
    ''' the exception path, and its inner Try absorbs errors from closing a writer that the With
    ''' block already closed.
    ''' </summary>
    Private Function WriteSimModel() As Boolean
        Dim OutFile As XmlTextWriter = Nothing
        Try
            If Not System.IO.Directory.Exists(PathInfo.AStatPath) Then
                System.IO.Directory.CreateDirectory(PathInfo.AStatPath)
            End If
            OutFile = New XmlTextWriter(PathInfo.AStatModelXMLFileName, Nothing)
            With OutFile
                .Indentation = 1
                .IndentChar = vbTab.ToCharArray.ElementAt(0)
                .Formatting = System.Xml.Formatting.Indented
                .WriteStartDocument()
                .WriteStartElement("AutoStatModelDefinition")
                ' ReadAutoStatModel later checks this version against the minimum model version
                ' and passes the culture name to CompareCultureInfo.
                .WriteAttributeString("ASVersion", ASEnvironment.Version.ToString)
                .WriteAttributeString("ASCultureInfo", CultureInfo.CurrentCulture.Name)
                .WriteAttributeString("ASRepOpt", ASEnvironment.AMViewReport.ToString())
                WriteLastChangedXML(OutFile)
                DataFileContainer.WriteXML(OutFile)
                FactorContainer.WriteXML(OutFile)
                ResponseContainer.WriteXML(OutFile)
                AuditContainer.WriteXML(OutFile)
                AnalysisContainer.WriteXML(OutFile)
                ServerContainer.WriteXML(OutFile)
                Properties.WriteXML(OutFile)
                .WriteEndElement()
                .WriteEndDocument()
                .Flush()
                .Close()
            End With
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        Finally
            Try
                If Not IsNothing(OutFile) Then
                    OutFile.Close()
                End If
            Catch ex As Exception

            End Try
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes the CURRENT values, which become PREVIOUS when the model is next opened. Example: Key
    ''' "x" with value 123 is written as an Entry element with Key="x" and Value="123".
    ''' </summary>
    Private Function WriteLastChangedXML(ByVal OutFile As XmlTextWriter) As Boolean
        OutFile.WriteStartElement("LastChanged")
        For Each Key As String In m_LastChanged(CURRENT).Keys
            OutFile.WriteStartElement("Entry")
            OutFile.WriteStartAttribute("Key")
            OutFile.WriteString(Key)
            OutFile.WriteEndAttribute()
            OutFile.WriteStartAttribute("Value")
            OutFile.WriteString(m_LastChanged(CURRENT).Item(Key).ToString)
            OutFile.WriteEndAttribute()
            OutFile.WriteEndElement()
        Next
        OutFile.WriteEndElement()
        Return True
    End Function
    ''' <summary>
    ''' Uses the same root element name as the definition file but writes to the runs file name.
    ''' Folder creation and close handling match WriteSimModel.
    ''' </summary>
    Private Function WriteModelRuns() As Boolean
        Dim OutFile As XmlTextWriter = Nothing
        Try
            If Not System.IO.Directory.Exists(PathInfo.AStatPath) Then
                System.IO.Directory.CreateDirectory(PathInfo.AStatPath)
            End If
            OutFile = New XmlTextWriter(PathInfo.AStatRunsXMLFileName, Nothing)
            With OutFile
                .Indentation = 1
                .IndentChar = vbTab.ToCharArray.ElementAt(0)
                .Formatting = System.Xml.Formatting.Indented
                .WriteStartDocument()
                .WriteStartElement("AutoStatModelDefinition")
                .WriteAttributeString("ASVersion", ASEnvironment.Version.ToString)
                .WriteAttributeString("ASCultureInfo", CultureInfo.CurrentCulture.Name)
                RunContainer.WriteXML(OutFile)
                .WriteEndElement()
                .WriteEndDocument()
                .Flush()
                .Close()
            End With
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "AutoStat")
            Return False
        Finally
            Try
                If Not IsNothing(OutFile) Then
                    OutFile.Close()
                End If
            Catch ex As Exception

            End Try
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the name is in both dictionaries and the two values differ. Example:
    ''' previous 100 and current 250 gives True. A name missing from either side gives False.
    ''' </summary>
    Public Function FileHasChanged(ByVal theFileName As String) As Boolean
        If m_LastChanged(PREVIOUS).ContainsKey(theFileName) AndAlso m_LastChanged(CURRENT).ContainsKey(theFileName) Then
            Dim NewValue As Long = m_LastChanged(CURRENT).Item(theFileName)
            Dim OldValue As Long = m_LastChanged(PREVIOUS).Item(theFileName)
            If OldValue <> NewValue Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' An empty PREVIOUS set means there is no saved baseline, and the result is False. Otherwise a
    ''' different count, a key missing from CURRENT, or any differing value gives True. Example:
    ''' previous {a:1, b:2} and current {a:1, b:3} returns True at b.
    ''' </summary>
    Public Function SimModelHasChanged() As Boolean
        If m_LastChanged(PREVIOUS).Count > 0 Then
            If m_LastChanged(PREVIOUS).Count <> m_LastChanged(CURRENT).Count Then
                Return True
            End If
            Dim OldValue As Long = 0
            Dim NewValue As Long = 0
            For Each FileName As String In m_LastChanged(PREVIOUS).Keys
                If Not m_LastChanged(CURRENT).ContainsKey(FileName) Then
                    Return True
                Else
                    NewValue = m_LastChanged(PREVIOUS).Item(FileName)
                    OldValue = m_LastChanged(CURRENT).Item(FileName)
                    If OldValue <> NewValue Then
                        Return True
                    End If
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Rotates up to five copies, newest to oldest. Going from 4 down to 0 copies astat.model4.xml
    ''' to astat.model5.xml, and so on, and finally astat.model.xml to astat.model1.xml. Each slot
    ''' is moved on before it is overwritten, and astat.model5.xml is always the oldest. It uses the
    ''' shared Model's paths, not this instance's.
    ''' </summary>
    Private Sub CreateDebugBackups()
        If Not System.IO.Directory.Exists(Model.PathInfo.AStatPath) Then
            Exit Sub
        End If
        Dim ModelFileName As String
        Dim DatFileName As String
        For i As Integer = 4 To 0 Step -1
            If i > 0 Then
                ModelFileName = System.IO.Path.Combine(Model.PathInfo.AStatPath, "astat.model" & i.ToString & ".xml")
            Else
                ModelFileName = System.IO.Path.Combine(Model.PathInfo.AStatPath, "astat.model.xml")
            End If
            DatFileName = System.IO.Path.Combine(Model.PathInfo.AStatPath, "astat.model" & (i + 1).ToString & ".xml")
            If System.IO.File.Exists(ModelFileName) Then
                System.IO.File.Copy(ModelFileName, DatFileName, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Releases the base-class references. The run control, setup runs and estimator get
    ''' ClearAllRefs before they are dropped, while the path info and result saver are only set to
    ''' Nothing.
    ''' </summary>
    Protected Sub ClearAllBaseRefs()
        If Not IsNothing(m_ModelPathInfo) Then
            m_ModelPathInfo = Nothing
        End If
        If Not IsNothing(m_RunControl) Then
            m_RunControl.ClearAllRefs()
            m_RunControl = Nothing
        End If
        If Not IsNothing(m_SetupRuns) Then
            m_SetupRuns.ClearAllRefs()
            m_SetupRuns = Nothing
        End If
        If Not IsNothing(_RunResultSaver) Then
            _RunResultSaver = Nothing
        End If
        If Not IsNothing(_RunTimeEstimator) Then
            _RunTimeEstimator.ClearAllRefs()
            _RunTimeEstimator = Nothing
        End If
        ' The samples hold the closed model's runs and responses.
        If SamplesManager.HasInstance Then SamplesManager.Instance.ClearAllRefs()
    End Sub
    ''' <summary>
    ''' GenerateSimulationModel keeps a newly built model only when this returns True.
    ''' </summary>
    Public MustOverride Function DoRead() As Boolean
    Public MustOverride Function GenerateCurrentLastChangedInfo() As Boolean
    Public MustOverride Sub ClearAllRefs()
    Public MustOverride Sub Closed()
    Public MustOverride ReadOnly Property StdOutputFiles As List(Of String)
    ''' <summary>
    ''' As the default property, it lets a model be indexed by a Run to get that run's report file
    ''' names.
    ''' </summary>
    Default Public MustOverride ReadOnly Property ReportFileNames(ByVal theRun As Run) As String()
    Public MustOverride Function Executor() As RunExecutor

    Public MustOverride Function GetRandomSeedImplementor() As FactorImplementor
    Public MustOverride Function GetRunControlImplementor() As FactorImplementor
    Public MustOverride Function GetFactorImplementor() As FactorImplementor
    Public MustOverride Function CanCombineSnaps() As Boolean

    Protected m_ModelPathInfo As ModelPathInfo = Nothing
    Protected m_ModelProperties As ModelProperties = Nothing
    Protected m_RunControl As RunControl
    ''' <summary>
    ''' Both accessors lock on the list currently held. The setter swaps in a different list object.
    ''' </summary>
    Public Property SetupRuns() As RunList
        Get
            SyncLock m_SetupRuns
                Return m_SetupRuns
            End SyncLock
        End Get
        Set(ByVal Values As RunList)
            SyncLock m_SetupRuns
                m_SetupRuns = Values
            End SyncLock
        End Set
    End Property
    ''' <summary>
    ''' IDs are reset only when the list actually held runs. Clearing an empty list leaves the ID
    ''' sequence alone.
    ''' </summary>
    Public Sub ClearSetupRuns()
        If m_SetupRuns.Count() > 0 Then
            SyncLock m_SetupRuns
                m_SetupRuns.Clear()
            End SyncLock
            Run.IDManager.ResetIDs()
        End If
    End Sub
    ''' <summary>
    ''' The seed is derived from the run's own RngId through the overridable CreateRandomSeed, so a
    ''' subclass can supply its own seed type without changing run creation.
    ''' </summary>
    Public Function CreateRun(ByVal vals As FactorValuePairList, ByVal run_control As RunControl, ByVal rng As Integer) As Run
        Dim r As New Run(Nothing, vals, run_control, rng)
        r.RandomSeed = CreateRandomSeed(r.RngId)
        Return r
    End Function
    Public Overridable Function CreateRandomSeed(ByVal seedNumber As Integer) As RandomSeed
        Return New RandomSeed(seedNumber)
    End Function

    ''' <summary>
    ''' Stored as a raw Integer. InitAutoStatLegacyCoreObjects writes _RngType directly, bypassing
    ''' this setter.
    ''' </summary>
    Public Property RandomGeneratorType As RandNumGenType
        Get
            Return CType(_RngType, RandNumGenType)
        End Get
        Set(ByVal value As RandNumGenType)
            _RngType = CInt(value)
        End Set
    End Property
    Private _ResponseFile As String
    Private _RngType As Integer

    Public ReadOnly Property RunControl As RunControl
        Get
            Return m_RunControl
        End Get
    End Property
    Public Property ResultSaver() As RunResultSaver
        Get
            Return _RunResultSaver
        End Get
        Set(ByVal value As RunResultSaver)
            _RunResultSaver = value
        End Set
    End Property
    Protected m_SetupRuns As New RunList
    ''' <summary>
    ''' Every model starts with this saver until ResultSaver is assigned.
    ''' </summary>
    Protected _RunResultSaver As RunResultSaver = New AMRunReportResultSaver
    Public Property RunTimeEstimator() As RunTimeEstimator
        Get
            Return _RunTimeEstimator
        End Get
        Set(ByVal value As RunTimeEstimator)
            _RunTimeEstimator = value
        End Set
    End Property
    ''' <summary>
    ''' Index PREVIOUS (0) holds the values read from the saved XML. Index CURRENT (1) holds the
    ''' values WriteLastChangedXML saves. FileHasChanged and SimModelHasChanged compare the two.
    ''' </summary>
    Protected m_LastChanged() As Dictionary(Of String, Long) = {New Dictionary(Of String, Long), New Dictionary(Of String, Long)}
    Protected Const PREVIOUS As Integer = 0
    Protected Const CURRENT As Integer = 1
    ''' <summary>
    ''' Index 0 backs CreateWarmup and index 1 backs MakeWarmupRuns.
    ''' </summary>
    Private m_CreateAndRun() As Boolean = {False, False}
    Protected _RunTimeEstimator As RunTimeEstimator
#End Region
#End Region
    ''' <summary>
    ''' A static-only helper with a private constructor. Its one Saved flag starts True and is
    ''' shared by all models. Every handler only clears the flag. It is set to True only through
    ''' Activate or through Saved assignments, such as SaveModel storing the write result.
    ''' </summary>
    Protected Class ChangeTracker
        Private Shared m_Saved As Boolean = True
        Private Shared SavedMutex As New Object
        Private Sub New()

        End Sub
        Public Shared Sub Activate(IsCurrentlySaved As Boolean)
            Saved = IsCurrentlySaved
            AddHandler DataFileContainer.OnDataFileCreated, AddressOf DataFile_Handler
            AddHandler DataFileContainer.OnDataFileDeleted, AddressOf DataFile_Handler
            AddHandler DataFileContainer.OnReportFileCreated, AddressOf DataFile_Handler
            AddHandler DataFileContainer.OnReportFileDeleted, AddressOf DataFile_Handler
            AddHandler FactorContainer.OnFactorCreated, AddressOf Factor_Handler
            AddHandler FactorContainer.OnFactorDeleted, AddressOf Factor_Handler
            AddHandler FactorContainer.OnFactorNameChanged, AddressOf FactorName_Handler
            AddHandler ResponseContainer.OnResponseCreated, AddressOf Response_Handler
            AddHandler ResponseContainer.OnResponseDeleted, AddressOf Response_Handler
            AddHandler ResponseContainer.OnResponseNameChanged, AddressOf ResponseName_Handler
            AddHandler AuditContainer.OnAuditDefinitionChanged, AddressOf Generic_Handler
            AddHandler AuditContainer.OnAuditResultsChanged, AddressOf Generic_Handler
            AddHandler RunContainer.OnRunCompleted, AddressOf Run_Handler
            AddHandler RunContainer.OnErrorRunAdded, AddressOf Run_Handler
            AddHandler RunContainer.OnRunsDeleted, AddressOf Runs_Handler
            AddHandler RunContainer.OnErrorRunsDeleted, AddressOf Runs_Handler
            AddHandler AnalysisContainer.OnAnalysisCreated, AddressOf Analysis_Handler
            AddHandler AnalysisContainer.OnAnalysisChanged, AddressOf Analysis_Handler
            AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Analysis_Handler
            AddHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf AnalysisName_Handler
            AddHandler ServerContainer.OnParallelExecutionSetupChanged, AddressOf Generic_Handler
            AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf ModelProperties_Handler
            AddHandler ModelProperties.OnDefaultWarmupChanged, AddressOf Generic_Handler
            AddHandler ASEnvironment.OnAutoModReportViewerSelectionChanged, AddressOf Generic_Handler
        End Sub
        ''' <summary>
        ''' Mirrors Activate's list. RemoveHandler on a handler that is not attached does nothing,
        ''' so calling Deactivate without a prior Activate is harmless.
        ''' </summary>
        Public Shared Sub Deactivate()
            RemoveHandler DataFileContainer.OnDataFileCreated, AddressOf DataFile_Handler
            RemoveHandler DataFileContainer.OnDataFileDeleted, AddressOf DataFile_Handler
            RemoveHandler DataFileContainer.OnReportFileCreated, AddressOf DataFile_Handler
            RemoveHandler DataFileContainer.OnReportFileDeleted, AddressOf DataFile_Handler
            RemoveHandler FactorContainer.OnFactorCreated, AddressOf Factor_Handler
            RemoveHandler FactorContainer.OnFactorDeleted, AddressOf Factor_Handler
            RemoveHandler FactorContainer.OnFactorNameChanged, AddressOf FactorName_Handler
            RemoveHandler ResponseContainer.OnResponseCreated, AddressOf Response_Handler
            RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf Response_Handler
            RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf ResponseName_Handler
            RemoveHandler AuditContainer.OnAuditDefinitionChanged, AddressOf Generic_Handler
            RemoveHandler AuditContainer.OnAuditResultsChanged, AddressOf Generic_Handler
            RemoveHandler RunContainer.OnRunCompleted, AddressOf Run_Handler
            RemoveHandler RunContainer.OnErrorRunAdded, AddressOf Run_Handler
            RemoveHandler RunContainer.OnRunsDeleted, AddressOf Runs_Handler
            RemoveHandler RunContainer.OnErrorRunsDeleted, AddressOf Runs_Handler
            RemoveHandler AnalysisContainer.OnAnalysisCreated, AddressOf Analysis_Handler
            RemoveHandler AnalysisContainer.OnAnalysisChanged, AddressOf Analysis_Handler
            RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Analysis_Handler
            RemoveHandler AnalysisContainer.OnAnalysisNameChanged, AddressOf AnalysisName_Handler
            RemoveHandler ServerContainer.OnParallelExecutionSetupChanged, AddressOf Generic_Handler
            RemoveHandler ModelProperties.OnModelPropertiesChanged, AddressOf ModelProperties_Handler
            RemoveHandler ModelProperties.OnDefaultWarmupChanged, AddressOf Generic_Handler
            RemoveHandler ASEnvironment.OnAutoModReportViewerSelectionChanged, AddressOf Generic_Handler
        End Sub
        ''' <summary>
        ''' Reads and writes are locked because events and SaveModel can reach the flag from
        ''' different threads.
        ''' </summary>
        Public Shared Property Saved() As Boolean
            Get
                SyncLock SavedMutex
                    Return m_Saved
                End SyncLock
            End Get
            Set(value As Boolean)
                SyncLock SavedMutex
                    m_Saved = value
                End SyncLock
            End Set
        End Property
        ''' <summary>
        ''' Relaxed delegate conversion lets this parameterless handler attach to events whatever
        ''' arguments they carry, and the arguments are ignored.
        ''' </summary>
        Private Shared Sub Generic_Handler()
            Saved = False
        End Sub
        Private Shared Sub DataFile_Handler(ByVal theDataFile As DataFile)
            Saved = False
        End Sub
        Private Shared Sub Factor_Handler(ByVal TheFactor As Factor)
            Saved = False
        End Sub
        ''' <summary>
        ''' AddressOf picks the overload whose parameter list matches each event's delegate, so
        ''' single-item and list events share one handler name.
        ''' </summary>
        Private Shared Sub Factor_Handler(ByVal theFactors As List(Of Object))
            Saved = False
        End Sub
        Private Shared Sub FactorName_Handler(ByVal TheFactor As Factor, ByVal theOrginalName As String)
            Saved = False
        End Sub
        Private Shared Sub Response_Handler(ByVal TheResponse As Response)
            Saved = False
        End Sub
        Private Shared Sub Response_Handler(ByVal TheResponse As List(Of Object))
            Saved = False
        End Sub
        Private Shared Sub ResponseName_Handler(ByVal TheResponse As Response, ByVal theOrginalName As String)
            Saved = False
        End Sub
        Private Shared Sub Run_Handler(ByVal ModelRun As Run)
            Saved = False
        End Sub
        Private Shared Sub Runs_Handler(ByVal ModelRuns As List(Of Run))
            Saved = False
        End Sub
        Private Shared Sub Analysis_Handler(ByVal theAnalysis As Analysis)
            Saved = False
        End Sub
        Private Shared Sub AnalysisName_Handler(ByVal theAnalysis As Analysis, ByVal theOrginalName As String)
            Saved = False
        End Sub
        Private Shared Sub ModelProperties_Handler(ByVal theProperties As IModelProperties)
            Saved = False
        End Sub
    End Class
End Class
