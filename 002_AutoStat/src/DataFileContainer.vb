Option Strict Off
Option Explicit On 
Imports System.Xml
Imports System.Windows.Forms
Imports System.IO
Imports ASConst

''' <summary>
''' Class that maintains a collection of all DataFiles 
''' contained within a model.
''' </summary>
''' 
Public NotInheritable Class DataFileContainer

   ''' <summary>
   ''' Additional noargs ctor precludes inheritance and preserves singleton
   ''' </summary>
   ''' 
   Private Sub New()
      ' do nothing
   End Sub

#Region " Fields and Indexers "

   ''' <summary>
   ''' Collection of all Input/Output files for the model.
   ''' </summary>
   ''' <remarks>
   ''' This is a dictionary of (File Name, DataFile) pairs 
   ''' representing the files that contain data in
   ''' AutoMod (.ATS and FIX.dat) files.
   ''' </remarks>
   ''' 
   Private Shared m_AllDataFiles As New Dictionary(Of String, DataFile)

   ''' <summary>
   ''' Collection of all Report files for the model.
   ''' </summary>
   ''' <remarks>
   ''' This is a dictionary of (File Name, DataFile) pairs 
   ''' representing the files that contain data in
   ''' AutoMod (.ATS and FIX.dat) files.
   ''' </remarks>
   ''' 
   Private Shared m_AllReportFiles As New Dictionary(Of String, DataFile)


   ''' <summary>
   ''' Maps the datafile name to the in memory contents of the data file.
   ''' </summary>
   ''' 
   Private Shared m_AllDataFileContents As New Dictionary(Of String, FileContents)

#End Region

   ''' <summary>
   ''' Ties the container to the model's lifetime: closing the model empties all three dictionaries.
   ''' </summary>
   Shared Sub New()
      AddHandler ASModel.OnModelClosed, AddressOf ResetContainer
   End Sub

   ''' <summary>
   ''' Method that signature for delegates used as to create
   ''' a notification that a datafile has been added to the 
   ''' currently active ATS file.
   ''' </summary>
   ''' <param name="theNewDataFile">The newly created data file.</param>
   ''' 
   Public Delegate Sub OnDataFileCreatedDelegate(ByVal theNewDataFile As DataFile)

   Public Shared Event OnDataFileCreated As OnDataFileCreatedDelegate
   Public Shared Event OnReportFileCreated As OnDataFileCreatedDelegate

   ''' <summary>
   ''' Method that signature for delegates used as to create
   ''' a notification that a datafile has been deleted to the 
   ''' currently active ATS file.
   ''' </summary>
   ''' <param name="theOldDataFile">The datafile that is about to be deleted.</param>
   ''' 
   Public Delegate Sub OnDataFileDeletedDelegate(ByVal theOldDataFile As DataFile)

   Public Shared Event OnDataFileDeleted As OnDataFileDeletedDelegate
   Public Shared Event OnReportFileDeleted As OnDataFileDeletedDelegate

   ''' <summary>
   ''' Reads the information about the files that contain data in an AutoMod run.
   ''' </summary>
   ''' <param name="InFile">XmlDocument to read from.</param> 
   ''' <returns>True if we read in everything correctly, false otherwise.</returns>
   ''' 
   Public Shared Function ReadXML(ByVal InFile As XmlDocument) As Boolean
      ' Other model types keep no file list, so success is reported and the load continues.
      If (ASModel.Type <> ASModel.ModelType.AutoMod) Then
         Return True
      End If

      Try
         'try to read in values for all input and report files
         Dim allContainers As XmlNodeList = InFile.DocumentElement.SelectNodes(GetType(DataFileContainer).ToString)
         ' With no container element nothing is read and the load still succeeds. With more than
         ' one, the exception below is caught here and the load fails.
         If allContainers.Count = 1 Then
            Dim thisContainer As XmlNode = allContainers.Item(0)

            Dim allFiles As XmlNodeList = thisContainer.SelectNodes(GetType(DataFile).ToString)
            For Each thisFile As XmlNode In allFiles
               Dim df As New DataFile
               ' Entries that fail to read are skipped without a message. Duplicates are dropped
               ' by Add, which keeps the first one.
               If (df.ReadXML(thisFile)) Then
                  'don't fully initialize the file
                  'file will be init when first opened (if ever)
                  'this increases startup performance
                  DataFileContainer.Add(df)
               End If
            Next
         ElseIf allContainers.Count > 1 Then
            Throw New NotSupportedException(Messages.INVALID_FORMAT(Path.GetFileName(InFile.BaseURI)))
         End If

      Catch exp As Exception
         ASEnvironment.Msg(exp.Message, MsgBoxStyle.Critical, "AutoStat")
         Return False
      End Try

      Return True
   End Function

   ''' <summary>
   ''' Writes out the FIX.dat files used by AutoMod.
   ''' </summary>
   ''' <param name="OutFile">XmlTextWriter to write to.</param> 
   ''' <returns>True if we wrote everything out correctly, false otherwise.</returns>
   Public Shared Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
      If (ASModel.Type <> ASModel.ModelType.AutoMod) Then
         Return True
      End If
      ' Input and report files go under one element. On reading, Add sorts them back by FileType.
      OutFile.WriteStartElement(GetType(DataFileContainer).ToString)

      For Each thisDataFile As DataFile In m_AllDataFiles.Values
         thisDataFile.WriteXML(OutFile)
      Next
      For Each thisDataFile As DataFile In m_AllReportFiles.Values
         thisDataFile.WriteXML(OutFile)
      Next

      OutFile.WriteEndElement()

      Return True
   End Function

   ''' <summary>
   ''' Gets a list of all AM Input datafiles in the model.
   ''' </summary>
   ''' <value>Collection of all AM Input datafiles</value>
   ''' 
   Public Shared ReadOnly Property AllDataFiles() As IList(Of DataFile)
      Get
         ' A fresh copy behind a read-only wrapper, so callers can enumerate while files are added
         ' or deleted.
         Dim allInputFiles As New List(Of DataFile)

         allInputFiles.AddRange(m_AllDataFiles.Values)

         Return allInputFiles.AsReadOnly
      End Get
   End Property

   ''' <summary>
   ''' Gets a list of all AM Report datafiles in the model.
   ''' </summary>
   ''' <value>Collection of all AM Report datafiles</value>
   ''' 
   Public Shared ReadOnly Property AllReportFiles() As IList(Of DataFile)
      Get
         Dim theReportFiles As New List(Of DataFile)

         theReportFiles.AddRange(m_AllReportFiles.Values)

         Return theReportFiles.AsReadOnly
      End Get
   End Property

   ''' <summary>
   ''' Retrieves the contents of a data file.
   ''' </summary>
   ''' <param name="aDF">Datafile containing contents</param>
   ''' <returns>Datatable containing data file contents.</returns>
   ''' 
   Public Shared Function GetFileContents(ByVal aDF As DataFile) As DataTable
      Dim theFoundFlag As Boolean
      Return GetFileContents(aDF, theFoundFlag)
   End Function

   ''' <summary>
   ''' Retrieves the contents of a data file.
   ''' </summary>
   ''' <param name="aDF">Datafile containing contents</param>
   ''' <param name="theFoundFlag">False is the data file cannot be found/read.</param>
   ''' <returns>Datatable containing data file contents or null.</returns>
   ''' 
   Public Shared Function GetFileContents(ByVal aDF As DataFile, ByRef theFoundFlag As Boolean) As DataTable
      Dim theContents As FileContents = Nothing

      ' The cache is keyed by FileName, not FullFileName. A cached entry is used without checking
      ' that the file still exists, and Contents re-reads it if its write time changed.
      If m_AllDataFileContents.ContainsKey(aDF.FileName) Then
         theContents = m_AllDataFileContents(aDF.FileName)
      Else
         ' A missing file is not cached, so a later call tries again.
         If aDF.FullFileName = String.Empty OrElse Not File.Exists(aDF.FullFileName) Then
            theFoundFlag = False
            Return Nothing
         End If

         theContents = New FileContents(aDF.FullFileName)
         m_AllDataFileContents.Add(aDF.FileName, theContents)
      End If

      theFoundFlag = True
      ' This can be Nothing while theFoundFlag is True, if the file existed but could not be
      ' parsed.
      Return theContents.Contents
   End Function

   ''' <summary>
   ''' Retrieves the contents of a data file.
   ''' </summary>
   ''' <param name="theFileName">File name of datafile containing contents</param>
   ''' <param name="theType">Datafile type </param>
   ''' <returns>Datatable containing data file contents or null.</returns>
   Public Shared Function GetFileContents(ByVal theFileName As String, ByVal theType As DataFile.Type) As Datatable
      Dim aDF As DataFile = [Get](theFileName, theType)

      If IsNothing(aDF) Then
         Return Nothing
      End If

      Dim theFoundFlag As Boolean
      Return GetFileContents(aDF, theFoundFlag)
   End Function

   ''' <summary>
   ''' Retrieves the contents of a data file.
   ''' </summary>
   ''' <param name="theFileName">File name of datafile containing contents</param>
   ''' <param name="theType">Datafile type </param>
   ''' <param name="theFoundFlag">False is the data file cannot be found/read.</param>
   ''' <returns>Datatable containing data file contents or null.</returns>
   Public Shared Function GetFileContents(ByVal theFileName As String, ByVal theType As DataFile.Type, ByRef theFoundFlag As Boolean) As Datatable
      Dim aDF As DataFile = [Get](theFileName, theType)

      If IsNothing(aDF) Then
         theFoundFlag = False
         Return Nothing
      End If

      Return GetFileContents(aDF, theFoundFlag)
   End Function


   ''' <summary>
   ''' Retrieves the DataFile object representing a given file.
   ''' </summary>
   ''' <param name="theFileName">Name of file to search for.</param>
   ''' <param name="theType">Type of data file to look for.</param>
   ''' <returns>DataFile or Nothing if Datafile with given name and type can't be found.</returns>
   ''' 
   Public Shared Function [Get](ByVal theFileName As String, ByVal theType As DataFile.Type) As DataFile
      ' AM_Input and AP_Input share one dictionary, so a name added under either type is one entry
      ' for both. Every other type value is looked up among the report files.
      Select Case theType
         Case DataFile.Type.AM_Input, DataFile.Type.AP_Input
            If (m_AllDataFiles.ContainsKey(theFileName)) Then
               Return m_AllDataFiles.Item(theFileName)
            End If

         Case Else 'case DataFile.Type.AM_Report
            If (m_AllReportFiles.ContainsKey(theFileName)) Then
               Return m_AllReportFiles.Item(theFileName)
            End If
      End Select

      Return Nothing
   End Function


   ''' <summary>
   ''' Tells if the given datafile is stored in the container or not.
   ''' </summary>
   ''' <param name="theName">Name of file to search for.</param>
   ''' <param name="theType">Type of data file to look for.</param>
   ''' <returns>True if given datafile is managed by this.</returns>
   ''' 
   Public Shared Function DataFileExists(ByVal theName As String, ByVal theType As DataFile.Type) As Boolean
      Select Case theType
         Case DataFile.Type.AM_Input, DataFile.Type.AP_Input
            Return m_AllDataFiles.ContainsKey(theName)
         Case Else 'case DataFile.Type.AM_Report
            Return m_AllReportFiles.ContainsKey(theName)
      End Select
   End Function

   ''' <summary>
   ''' Gets a list of factors dependent on a specified datafile.
   ''' </summary>
   ''' <param name="theDataFile">DataFile in question.</param>
   ''' <param name="IncludeDataFile">True if the DataFile should be include in the list of dependencies,
   ''' False prevents the file from being included in the list of dependencies returned. 
   ''' NOTE: This is intended for the validation code since we don't want to generate warning for 
   ''' datafiles that are dependent on themselves (we don't allow datafiles to be dependent on
   ''' themselves).</param>
   ''' <returns>List of factor deemed to be dependent on the given datafile.  Empty list if
   ''' there aren't any dependent factors.</returns>
   ''' 
   Public Shared Function Dependencies(ByVal theDataFile As DataFile, Optional ByVal IncludeDataFile As Boolean = True) As List(Of Object)
      Dim allDependencies As New List(Of Object)

      If IncludeDataFile Then
         allDependencies.Add(theDataFile)
      End If

      ' Factors first, then responses. The file itself comes first when IncludeDataFile is True.
      Dim apDependencies As List(Of Object) = FactorContainer.Dependencies(theDataFile)
      For Each anObj As Object In apDependencies
         allDependencies.Add(anObj)
      Next

      Dim respDependences As List(Of Object) = ResponseContainer.Dependencies(theDataFile)
      For Each aResponse As Object In respDependences
         allDependencies.Add(aResponse)
      Next
      Return allDependencies
   End Function


   ''' <summary>
   ''' Adds a new datafile to the currently active model and notifies all interested parties
   ''' that a new datafile has been added.
   ''' </summary>
   ''' <param name="theDataFile">NEw datafile to add to the model.</param>
   ''' <returns>True upon successfully adding the new file, False otherwise.</returns>
   ''' 
   Public Shared Function Add(ByVal theDataFile As DataFile) As Boolean
      Select Case theDataFile.FileType
         Case DataFile.Type.AM_Input, DataFile.Type.AP_Input
            ' The default comparer is case-sensitive, so names that differ only in case are kept
            ' as separate entries. A name already present is neither replaced nor announced.
            If Not m_AllDataFiles.Keys.Contains(theDataFile.FileName) Then
               m_AllDataFiles.Add(theDataFile.FileName, theDataFile)

               ' Notify interested parties that a new datafile has been added
               RaiseEvent OnDataFileCreated(theDataFile)
               Return True
            End If

         Case Else 'case DataFile.Type.AM_Report
            If Not m_AllReportFiles.Keys.Contains(theDataFile.FileName) Then
               m_AllReportFiles.Add(theDataFile.FileName, theDataFile)

               ' Notify interested parties that a new report file has been added
               RaiseEvent OnReportFileCreated(theDataFile)
               Return True
            End If
      End Select
   End Function

   ''' <summary>
   ''' Deletes a datafile.
   ''' </summary>
   ''' <param name="theDataFile">The datafile to be deleted.</param>
   ''' <param name="theType">The type of data file to delete.</param>
   ''' <returns>True if everything removes nicely, false otherwise.</returns>
   ''' 
   Public Shared Function Delete(ByVal theDataFile As DataFile, ByVal theType As DataFile.Type) As Boolean
      ' The list is chosen by theType, not by the file's own FileType. Its cached contents stay in
      ' m_AllDataFileContents.
      Select Case theType
         Case DataFile.Type.AM_Input, DataFile.Type.AP_Input
            If m_AllDataFiles.Keys.Contains(theDataFile.FileName) Then
               m_AllDataFiles.Remove(theDataFile.FileName)

               ' Notify interested parties that a new datafile has been removed
               RaiseEvent OnDataFileDeleted(theDataFile)
               Return True
            End If

         Case Else 'case DataFile.Type.AM_Report 
            If m_AllReportFiles.Keys.Contains(theDataFile.FileName) Then
               m_AllReportFiles.Remove(theDataFile.FileName)

               ' Notify interested parties that a new datafile has been removed
               RaiseEvent OnReportFileDeleted(theDataFile)
               Return True
            End If
      End Select
   End Function

#Region " Open File Dialog handling code "
   ''' <summary>
   ''' Used to select a datafile to be added to the current ATS.
   ''' </summary>
   ''' <remarks>This is a singleton class to be accessed by the datafile grid dialog.</remarks>
   ''' 
   Private Shared m_OpenFileDialog As New OpenFileDialog

   ''' <summary>
   ''' Opens a file dialog to allow user to select input data file.
   ''' </summary>
   ''' <returns>Name of new input data file or empty string if situation is not resolvable.</returns>
   ''' 
   Public Shared Function OpenModelDataFile(ByVal theType As DataFile.Type) As String
      Dim theFileName As String = String.Empty
      ' Lower-casing and unifying separators make the prefix test below ignore case and accept '/'
      ' paths. For example, "C:/Model" becomes "c:\model", and "C:\Model\in.txt" then matches.
      Dim theBasePath As String = ASModel.Model.PathInfo.BasePath.ToLower.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)
      If Not theBasePath.EndsWith(Path.DirectorySeparatorChar) Then theBasePath &= Path.DirectorySeparatorChar
      Try
         Select Case theType
            Case DataFile.Type.AM_Input, DataFile.Type.AP_Input
               m_OpenFileDialog.Filter = "Text files (*.txt)|*.txt|Data files (*.dat)|*.dat|All files (*.*)|*.*"
            Case Else 'DataFile.Type.AM_Report
               m_OpenFileDialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
         End Select

         ' The dialog is shared, so these settings are reset on every call.
         m_OpenFileDialog.FilterIndex = 1
         m_OpenFileDialog.FileName = String.Empty
         m_OpenFileDialog.CheckFileExists = True
         m_OpenFileDialog.InitialDirectory = ASModel.Model.PathInfo.BasePath

         ' The dialog reopens after each rejected choice. It stops on the first accepted file or
         ' on Cancel, and Cancel leaves the result empty.
         Do While m_OpenFileDialog.ShowDialog() = DialogResult.OK
            If Not m_OpenFileDialog.FileName.ToLower.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar).StartsWith(theBasePath) Then
               ASEnvironment.Msg(Messages.NotModelDataFile(m_OpenFileDialog.FileName, theType, False), _
                                 vbExclamation, "Invalid Selection")
            ElseIf DataFileExists(m_OpenFileDialog.FileName, theType) Then
               ' Inform them here, in terms of the model
               ASEnvironment.Msg(Messages.FileAlreadyDefined(m_OpenFileDialog.FileName, theType), _
                                 vbExclamation, "Invalid Selection")
            Else
               ' Valid file selected
               Call DataFileContainer.Add(New DataFile(m_OpenFileDialog.FileName, theType, ""))
               theFileName = m_OpenFileDialog.FileName
               ' Pending window messages are handled before returning.
               System.Windows.Forms.Application.DoEvents()
               Exit Do
            End If
         Loop
      Catch exp As Exception
         ' ToString adds the stack trace, and the caller gets an empty string.
         ASEnvironment.Msg(exp.ToString, MsgBoxStyle.Exclamation, "AutoStat")
      End Try

      Return theFileName
   End Function

#End Region

#Region " Archive and Validation Code "

   Public Shared Sub RestoreAllDataFilesFromArchive()
      If (ASModel.Type <> ASModel.ModelType.AutoMod) Then
         Return
      End If

      ' A copy of the input file list, so restoring cannot disturb the enumeration. Report files
      ' are not restored.
      Dim allDataFiles As IList(Of DataFile) = DataFileContainer.AllDataFiles
      Dim allFailures As List(Of DataFile) = Nothing
      'loop thru all datafiles and try to restore the datafile from the archive.
      'this is needed so that we actually remove any file locks AutoStat is holding
      'on a datafile.  Before AutoStat would first (incorrectly) try to create a backup
      'of the file if the backup doesn't exist.  In this scenario, and AM run (or
      'something else) changed the datafile then restored the backup.  Unfortunately,
      'since AutoStat will try to create a backup of the datafile if it doesn't
      'exists this is wrong because it creates a backup that is corrupt.  To prevent
      'this corruption we now call this method to restore all datafiles.
      For Each aDF As DataFile In allDataFiles
         'try to restore the archive
         If Not aDF.RestoreDataFileFromArchive(True) Then
            ' Created only on the first failure, so Nothing means every file was restored.
            If IsNothing(allFailures) Then
               allFailures = New List(Of DataFile)
            End If
            allFailures.Add(aDF)
         End If
      Next

      '5.0.4.2: on heavily loaded machines files restored may still be locked
      'just because we unlocked a file, doesn't mean it is ready for use.
      'loop a few times to give windows a chance to unlock the file
      If IsNothing(allFailures) OrElse allFailures.Count <= 0 Then
         'no failures well done
         Return
      End If

      ' Up to 3 extra passes 300 ms apart, about 900 ms of waiting in all. Files that still fail
      ' after that are left as they are and no message is shown.
      Const MAX_RETRY As Integer = 3
      Dim retry As Integer = 0
      While (retry < MAX_RETRY AndAlso allFailures.Count > 0)
         retry += 1
         System.Threading.Thread.Sleep(300) 'give windows time to unlock the file
         ' Walks backwards so RemoveAt does not shift entries that have not been retried yet.
         For i As Integer = (allFailures.Count - 1) To 0 Step -1
            Dim aDF As DataFile = allFailures(i)
            If aDF.RestoreDataFileFromArchive(True) Then
               allFailures.RemoveAt(i)
            End If
         Next
      End While
   End Sub

   ''' <summary>
   ''' This validates datafiles in AutoMod model to check if it
   ''' has been changed or not. If its changed then revert back to 
   ''' backed up copy. If a datafile in AutoMod is changed between
   ''' consecutive runs then changes made in ATS file will get lost.
   ''' Hence this check. 
   ''' </summary>
   ''' 
   Public Shared Sub ValidateDataFiles()
      If (ASModel.Type = ASModel.ModelType.AutoMod) Then
         Dim allDataFiles As IList(Of DataFile) = DataFileContainer.AllDataFiles

         For Each aDF As DataFile In allDataFiles
            'validate if archive has been created
            If (aDF.ArchiveCreated) Then
               'Validate if datafile has changed
               If Not System.IO.File.Exists(aDF.ArchiveName) Then
                  ' With the archive gone, the file on disk becomes the reference, so the cell
                  ' factor defaults are reloaded from it.
                  ASEnvironment.Msg(Messages.ArchiveDeleted(aDF.FileName), MsgBoxStyle.Exclamation, "Warning")
                  aDF.ArchiveCreated = False
                  ReInitDataFileCellFactorsDefaultValue(aDF)
               ElseIf aDF.DataFileChanged() Then
                  ' OrElse keeps the prompt from showing while scripting, so a changed file is
                  ' always restored then. Answering No also restores it. Yes keeps the edited
                  ' file, drops the archive and reloads the defaults from it.
                  If ScriptManager.ScriptingActive OrElse (MsgBox(Messages.DataFileChanged(aDF.FileName), vbYesNo Or vbMsgBoxHelp, "Warning") = vbNo) Then
                     aDF.RestoreDataFileFromArchive(False)
                  Else
                     aDF.ArchiveCreated = False
                     ReInitDataFileCellFactorsDefaultValue(aDF)
                  End If
               End If
            End If
         Next
         Return
      End If

      'ATSv4     NOTE: <changes to input data files between models are ignored>

      'ATSv5 if the model has changed then warn the user that the changes in the data file and the model may
      'be comingled.  Ask if they want to restoref the datafile
      Dim aPFactorChangeWarningIssued As Boolean = False
      ' Outside AutoMod, data file changes are looked at only when the simulation model itself
      ' changed.
      If ASModel.Model.SimModelHasChanged Then

         For Each df As DataFile In DataFileContainer.AllDataFiles
            If df.DataFileChanged Then

               Dim affectedAPFactors As List(Of APFactor) = FactorContainer.AllAPFactorsForDataFile(df)
               If affectedAPFactors.Count > 0 Then
                  ' One notice per call, however many files are affected.
                  If Not aPFactorChangeWarningIssued Then
                     Messages.RaiseOnError("AutoStat has detected that the model may have changed.  If you have factors defined for data files that have changed you should review those factors to ensure that they are still valid.", MsgType.eINFO)
                     aPFactorChangeWarningIssued = True
                  End If
                  ReInitAPFactorsDefaultValue(df, affectedAPFactors)
               End If
            End If
         Next

      End If
   End Sub

   ''' <summary>
   ''' Basically if a data file is changed, then its dataFileCell factors default value is not
   ''' valid. Hence initialize the factor with the default value that it is having inside it.
   ''' We cannot have a default value == null.
   ''' </summary>
   ''' <param name="theDataFile">data file to check and initialize.</param>
   ''' 
   Private Shared Sub ReInitDataFileCellFactorsDefaultValue(ByVal theDataFile As DataFile)
      ' The model is marked unsaved even when no factor refers to this file.
      ASModel.Model.Saved = False
      ' The file is read only if some factor uses it, and at most once if that read succeeds.
      Dim aFileContents As DataTable = Nothing 'lazy init

      Dim dataFileCellFacts As IList(Of DataFileCellFactor) = FactorContainer.AllDataFileCellFactors
      For Each aDCF As DataFileCellFactor In dataFileCellFacts
         If aDCF.DataFile.Equals(theDataFile) Then
            Dim updateFailed As Boolean = False
            If IsNothing(aFileContents) Then
               aFileContents = DataFileContainer.GetFileContents(theDataFile)
            End If

            If IsNothing(aFileContents) Then
               updateFailed = True
            ElseIf aDCF.Row >= aFileContents.Rows.Count OrElse aDCF.Col >= aFileContents.Columns.Count Then
               updateFailed = True
            Else
               Dim theRow As System.Data.DataRow = aFileContents.Rows(aDCF.Row)
               Dim theColValue As String = theRow.Field(Of String)(aDCF.Col)
               ' Cells missing from a short row come back as Nothing. Empty or missing cells count
               ' as failures because a cell factor must not get an empty default.
               If IsNothing(theColValue) OrElse theColValue = String.Empty Then
                  updateFailed = True
               Else
                  updateFailed = Not aDCF.UpdateDefaultValue(theColValue)
               End If
            End If
            If updateFailed Then
               ' The message shows the default the factor holds now.
               Messages.RaiseOnError(Messages.CantUpdateDefaultValue(aDCF.Name, theDataFile.FileName, aDCF.DefaultValue.ToString), MsgType.eERROR)
            End If
         End If
      Next
   End Sub

   Private Shared Sub ReInitAPFactorsDefaultValue(ByVal theDataFile As DataFile, ByVal theFactors As List(Of APFactor))
      'modify the model
      ASModel.Model.Saved = False

      'v5 begin
      Messages.RaiseOnError(Messages.UpdatingFactors(theDataFile.FileName), MsgType.eINFO)
      ' Read once and shared by all the given factors.
      Dim aFileContents As DataTable = DataFileContainer.GetFileContents(theDataFile)
      'v5 end

      ' Cycle through and verify all variable factors
      For Each aVF As APFactor In theFactors

         Dim updateFailed As Boolean = False
         If IsNothing(aFileContents) Then
            updateFailed = True
         ElseIf aVF.Row > aFileContents.Rows.Count OrElse aVF.Col > aFileContents.Columns.Count Then
            updateFailed = True
         Else
            Dim theRow As System.Data.DataRow = aFileContents.Rows(aVF.Row - 1)
            Dim theValue As String = theRow.Field(Of String)(aVF.Col - 1)
            ' Unlike cell factors, an empty or missing cell is passed on as an empty string, and
            ' failures are reported as warnings rather than errors.
            If IsNothing(theValue) Then
               ' Cell has nothing in it - use special case
               theValue = String.Empty
            End If

            updateFailed = Not aVF.UpdateDefaultValue(theValue)
         End If
         If updateFailed Then
            Messages.RaiseOnError(Messages.CantUpdateDefaultValue(aVF.Name, theDataFile.FileName, aVF.DefaultValue.ToString), MsgType.eWARNING)
         End If

      Next aVF

   End Sub

#End Region

   ''' <summary>
   ''' Handles model closing event.
   ''' </summary>
   ''' 
   Private Shared Sub ResetContainer()
      ' Each file releases its own references before the dictionary drops it.
      For Each theDataFile As DataFile In m_AllDataFiles.Values
         theDataFile.ClearAllRefs()
      Next
      m_AllDataFiles.Clear()

      For Each theDataFile As DataFile In m_AllReportFiles.Values
         theDataFile.ClearAllRefs()
      Next
      m_AllReportFiles.Clear()

      ' Cached tables are released as well, so the next model starts with an empty cache.
      For Each aFileContents As FileContents In m_AllDataFileContents.Values
         aFileContents.ClearAllRefs()
      Next
      m_AllDataFileContents.Clear()
   End Sub

End Class
