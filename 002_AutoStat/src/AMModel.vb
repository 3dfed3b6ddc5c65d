Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports AutoStat.AutoModSchema
Imports System.Xml
Imports System.Xml.Serialization

Public Class AMModel
  Inherits ASModel

#Region " Member Variables "

   Private m_AMModelDefinition As New AMModelDefinition
	Private m_IsX64 As Boolean = False
   Private _Systems As Generic.List(Of ASEntity) = Nothing
   Private _Executor As AMNormalRunExecutor
   Private _Impl As FactorImplementor = Nothing
   Private _Seeds As New Generic.Dictionary(Of Integer, RandomSeed)
   Private _ModelChecksum As Long
   Private _AMSeeds As Generic.List(Of Integer) = Nothing

#End Region

#Region " Constructor "

	''' <summary>
	''' The architecture is fixed here. IsX64 decides which dll is tracked, checked and tested
	''' for a debug build.
	''' </summary>
	Public Sub New(ByVal theModelPathInfo As ModelPathInfo, ByVal theIsX64Flag As Boolean, Optional ByVal theRunControl As RunControl = Nothing)
     MyBase.New(theModelPathInfo, theRunControl)
		m_IsX64 = theIsX64Flag
	End Sub

#End Region

#Region " AMModel Implementation "

   Public ReadOnly Property Definition() As AMModelDefinition
     Get
       Return m_AMModelDefinition
     End Get
   End Property

	Public ReadOnly Property IsX64() As Boolean
		Get
			Return Me.m_IsX64
		End Get
	End Property

#End Region

#Region " ASModel Implementation "

	Public Overrides Function DoRead() As Boolean

		'Read the .def XML file
		Dim rdr As FileStream = Nothing
		Dim xmlDoc As XmlSerializer = Nothing

		Try
			xmlDoc = New XmlSerializer(GetType(AutoModConfiguration))
			rdr = New FileStream(Me.PathInfo.AMModelDefsXMLFileName, FileMode.Open, FileAccess.Read)
			m_AMModelDefinition.AMConfig = CType(xmlDoc.Deserialize(rdr), AutoModConfiguration)

			Dim theEntityCount As Integer = m_AMModelDefinition.AMConfig.EntityCount
			' A student installation refuses models with more than 200 entities. It returns
			' before the .res file is read, so the definition stays partly loaded.
			If ASEnvironment.IsStudent AndAlso theEntityCount > 200 Then
				ASEnvironment.Msg(ASConst.Messages.StudentVersionTooManyEntities(theEntityCount, Me.PathInfo.ModelName), MsgBoxStyle.Exclamation, "Can't Open Model")
				Return False
			End If

		Catch ex As Exception
			ASEnvironment.Msg(ASConst.Messages.FileReadFailed(Me.PathInfo.AMModelDefsXMLFileName, ex.Message), MsgBoxStyle.Critical, "AutoStat")
			Return False
		Finally
			' Any error while closing the stream is swallowed, so the error shown is the one
			' from the read itself.
			Try
				If Not IsNothing(rdr) Then rdr.Close()
			Catch ex As Exception
				'What do we do??
			End Try
		End Try

		'Read the .res XML file
		Try
			xmlDoc = New XmlSerializer(GetType(AutoModResponses))
			rdr = New FileStream(Me.PathInfo.AMModelRespXMLFileName, FileMode.Open, FileAccess.Read)
			m_AMModelDefinition.AMResConfig = CType(xmlDoc.Deserialize(rdr), AutoModResponses)

			' This runs only after both the .def and .res files have been deserialized. A
			' failure in it is reported as a failure to read the .res file.
			m_AMModelDefinition.CompleteFinalInitializationAfterRead()

		Catch ex As Exception
			ASEnvironment.Msg(ASConst.Messages.FileReadFailed(Me.PathInfo.AMModelRespXMLFileName, ex.Message), MsgBoxStyle.Critical, "AutoStat")
			Return False
		Finally
			Try
				If Not IsNothing(rdr) Then rdr.Close()
			Catch ex As Exception
				'What do we do??
			End Try
		End Try


		Return True

	End Function

	Public Overrides Function GenerateCurrentLastChangedInfo() As Boolean
		'This is a kludge until we support x64 in AutoMod.
		m_LastChanged(1).Clear()
		Dim theKey As String = String.Empty
		Dim theSecs As Long = 0
		Dim aFileInfo As FileInfo = Nothing
		If File.Exists(PathInfo.ModelExeFileName) Then
			theKey = Path.GetFileName(PathInfo.ModelExeFileName).ToLower
			aFileInfo = New FileInfo(PathInfo.ModelExeFileName)
			' The stored value is whole seconds from ASEnvironment.Jan1970 to the file's local
			' last-write time. A file written 90 seconds after that point is stored as 90.
			theSecs = CLng((aFileInfo.LastWriteTime - ASEnvironment.Jan1970).TotalSeconds)
			m_LastChanged(1).Add(theKey, theSecs)
		End If

		' Only the dll for the architecture fixed at construction is recorded, next to the
		' exe.
		If IsX64 Then
			If File.Exists(PathInfo.ModelDllx64FileName) Then
				theKey = Path.GetFileName(PathInfo.ModelDllx64FileName).ToLower
				aFileInfo = New FileInfo(PathInfo.ModelDllx64FileName)
				theSecs = CLng((aFileInfo.LastWriteTime - ASEnvironment.Jan1970).TotalSeconds)
				m_LastChanged(1).Add(theKey, theSecs)
			End If
		Else
			If File.Exists(PathInfo.ModelDllx86FileName) Then
				theKey = Path.GetFileName(PathInfo.ModelDllx86FileName).ToLower
				aFileInfo = New FileInfo(PathInfo.ModelDllx86FileName)
				theSecs = CLng((aFileInfo.LastWriteTime - ASEnvironment.Jan1970).TotalSeconds)
				m_LastChanged(1).Add(theKey, theSecs)
			End If
		End If

		Return True
	End Function

	Public Overrides Sub Closed()
		ASModel.ChangeTracker.Deactivate()
	End Sub

   Public Overrides Sub ClearAllRefs()
     ClearAllBaseRefs()

     If Not IsNothing(_Systems) Then _Systems.Clear()
     If Not IsNothing(_Impl) Then
       _Impl.ClearAllRefs()
       _Impl = Nothing
     End If

     ' After this call _Seeds and _AMSeeds are Nothing. InitAutoStatLegacyCoreObjects recreates
     ' only _AMSeeds, and _Seeds is not recreated anywhere.
     If Not IsNothing(_Seeds) Then
       _Seeds.Clear()
       _Seeds = Nothing
     End If

     If Not IsNothing(_AMSeeds) Then
       _AMSeeds.Clear()
       _AMSeeds = Nothing
     End If
   End Sub

	Public Overrides ReadOnly Property StdOutputFiles() As System.Collections.Generic.List(Of String)
		Get
       Dim theReturnList As New List(Of String)
			theReturnList.Add(Me.PathInfo.MessageFileName)
       theReturnList.Add(Me.PathInfo.PrintFileName)
       theReturnList.Add(Me.PathInfo.OldReportFileName)
       theReturnList.Add(Me.PathInfo.RepListFileName)
       Return theReturnList
		End Get
	End Property

	Public Overrides Default ReadOnly Property ReportFileNames(ByVal theRun As Run) As String()
		Get
       'We construct an empty list.
       'Then we try to read the repList.txt from the last run.
       'That file, which should be the first one written into at 
       'runtime will generally contain all the reports, which 
       'we want.  It may or may not contain user reports.  The 
       'xmod file can only be processed when we run so we don't 
       'know about user reports until we run.
       'But the next run often will have found user reports.
       'Thus, we add them in to reflect reality in the next snap.
			Dim theAllFiles As New Generic.List(Of String)

       Dim aReader As StreamReader = Nothing

       Dim theRepListFileName As String = Path.Combine(theRun.ReportPath, Me.PathInfo.RepListFileName)
       If File.Exists(theRepListFileName) Then
         Try
           aReader = New StreamReader(theRepListFileName)
           Dim theLine As String = aReader.ReadLine
           Dim theSplit() As String
           While Not theLine Is Nothing
             ' Each line is split on tabs and the second field is kept. A line with no tab adds
             ' nothing.
             theSplit = theLine.Split(vbTab.ToCharArray)
             If theSplit.Length > 1 Then
               theAllFiles.Add(theSplit(1))
             End If
             theLine = aReader.ReadLine
           End While
         Catch ex As Exception
           'Nothing
         Finally
           Try
             If Not IsNothing(aReader) Then aReader.Close()
           Catch ex As Exception
             'What do we do??
           End Try
         End Try
       End If

       ' User response files are appended only when the list does not already hold the same name,
       ' compared case-sensitively.
       For Each theResFile As String In ResponseContainer.UserResponseFileNames
         If Not theAllFiles.Contains(theResFile) Then theAllFiles.Add(theResFile)
       Next
			Return theAllFiles.ToArray
		End Get
	End Property

	Protected Overrides Function InitAutoStatLegacyCoreObjects() As Boolean
		MyBase.InitAutoStatLegacyCoreObjects()

     _AMSeeds = New Generic.List(Of Integer)

     Me._Executor = New AMNormalRunExecutor(False)
     Me._Impl = New AMFactorImplementor()
		' The checksum is taken once, at initialisation, so it reflects the file times at that
		' moment and not later edits.
		Me._ModelChecksum = GetModelChecksum()
		Return True
	End Function

	Public Overloads Overrides Function Executor() As RunExecutor
		Return Me._Executor
	End Function

	''' <summary>
	''' The random seed, run control and factor implementors all return the same _Impl instance.
	''' </summary>
	Public Overrides Function GetRandomSeedImplementor() As FactorImplementor
		Return Me._Impl
	End Function

	Public Overrides Function GetRunControlImplementor() As FactorImplementor
		Return Me._Impl
	End Function

	Public Overrides Function GetFactorImplementor() As FactorImplementor
		Return Me._Impl
	End Function

	Public Overrides Function CreateRandomSeed(ByVal seedNumber As Integer) As RandomSeed
		' A seed is created on first request, and later calls for the same number return that
		' same instance.
		If Not Me._Seeds.ContainsKey(seedNumber) Then
			Me._Seeds.Add(seedNumber, New AMRandomSeed(seedNumber))
		End If
		Return Me._Seeds.Item(seedNumber)
	End Function

	Public Property RandomSeeds(ByVal seedNumber As Integer) As RandomSeed
		Get
			' Both branches read the dictionary, so an unknown seed number throws
			' KeyNotFoundException instead of creating a seed.
			If Me._Seeds.ContainsKey(seedNumber) Then
				Return Me._Seeds.Item(seedNumber)
			Else
				Return Me._Seeds.Item(seedNumber)
			End If
		End Get
		Set(ByVal value As RandomSeed)
			' The setter adds the seed or replaces the existing one, so it never fails on a
			' duplicate number.
			If Me._Seeds.ContainsKey(seedNumber) Then
				Me._Seeds.Item(seedNumber) = value
			Else
				Me._Seeds.Add(seedNumber, value)
			End If
		End Set
	End Property

#End Region

#Region " Model Specific Implementation "

   Public ReadOnly Property ModifVersion() As String
     Get
       Return Me.Definition.ModifVersion
     End Get
   End Property

   Private Function GetModelChecksum() As Long

     'We are going to create a checksum for the model.
     'It will be made up of any file in the 
     'model directory that ends in .mod, .sys, or .dll
     Dim chkSum As Double = 0
     For Each theFileName As String In Directory.GetFiles(Me.PathInfo.DirPath)
       If theFileName.EndsWith(".mod") OrElse theFileName.EndsWith(".sys") OrElse theFileName.EndsWith(".dll") Then
         ' Each matching file adds its last-write time in ticks, so touching any .mod, .sys or
         ' .dll file changes the sum. EndsWith here is case-sensitive, so a file ending in ".DLL"
         ' is not counted.
         chkSum = chkSum + File.GetLastWriteTime(theFileName).Ticks
       End If
     Next
     ' The Double sum is reduced to its Int32 hash and widened to Long, so the stored checksum
     ' always lies within the Int32 range.
     Return chkSum.GetHashCode
   End Function

   Public Overrides Function CanCombineSnaps() As Boolean
     Return False
   End Function

#End Region

#Region " Reporting "

   Private Sub InitReports()

   End Sub

#End Region

#Region " Businesss "

   Public Function GetEntityByName(ByVal theSystem As ASEntity, ByVal theEntityType As AMString, ByVal theEntity As String) As ASEntity
     Dim theEntities As List(Of ASEntity) = Me.Definition.FactorEntitiesForType(theSystem, theEntityType)
     ' Factor entities are searched before response entities, and the first name that matches
     ' exactly, case-sensitively, is returned.
     For Each anEntity As ASEntity In theEntities
       If anEntity.Name.Equals(theEntity) Then Return anEntity
     Next
     theEntities = Me.Definition.ResponseEntitiesForType(theSystem, theEntityType)
     For Each anEntity As ASEntity In theEntities
       If anEntity.Name.Equals(theEntity) Then Return anEntity
     Next
     Return Nothing
   End Function

   Public Function GetSystemByName(ByVal theSystem As String) As ASEntity
     Return Me.Definition.Entities(theSystem)
   End Function

#End Region

#Region " BuildTools "

   ''' <summary>
   ''' Are this model's dlls built in debug configuration?
   ''' </summary>
   ''' <value>True if debug working build, else False</value>
   ''' <returns>True if debug working build, else False</returns>
   Public Function IsBuiltDebug() As Boolean
     If Me.IsX64() Then
       If File.Exists(Me.PathInfo.ModelDllx64DebugFileName) Then
         If File.Exists(Me.PathInfo.ModelDllx64FileName) Then
           ' The debug dll counts only when it is strictly newer. When both dlls have the same
           ' time, the release build is assumed.
           If File.GetLastWriteTime(Me.PathInfo.ModelDllx64DebugFileName) > File.GetLastWriteTime(Me.PathInfo.ModelDllx64FileName) Then
             Return True
           End If
         Else
           ' A debug dll with no release dll beside it counts as a debug build.
           Return True
         End If
       End If
     Else
       If File.Exists(Me.PathInfo.ModelDllx86DebugFileName) Then
         If File.Exists(Me.PathInfo.ModelDllx86FileName) Then
           If File.GetLastWriteTime(Me.PathInfo.ModelDllx86DebugFileName) > File.GetLastWriteTime(Me.PathInfo.ModelDllx86FileName) Then
             Return True
           End If
         Else
           Return True
         End If
       End If
     End If
     Return False
   End Function

   ''' <summary>
   ''' Check existence of DLL for current architecture.
   ''' </summary>
   ''' <returns>True if a dll matching current model architecture exists, else false.</returns>
   Public Function HaveDll() As Boolean
     If Me.IsX64 Then
       ' The paths come from ASModel.Model, not from Me. A release or a debug dll is enough.
       If Not File.Exists(ASModel.Model.PathInfo.ModelDllx64FileName) AndAlso Not File.Exists(ASModel.Model.PathInfo.ModelDllx64DebugFileName) Then
         Return False
       End If
     Else
       If Not File.Exists(ASModel.Model.PathInfo.ModelDllx86FileName) AndAlso Not File.Exists(ASModel.Model.PathInfo.ModelDllx86DebugFileName) Then
         Return False
       End If
     End If
     Return True
   End Function

   ''' <summary>
   ''' Check existence of EXE for current architecture.
   ''' </summary>
   ''' <returns>True if an exe matching current model architecture exists, else false.</returns>
   Public Function HaveExe() As Boolean
     'In the event that a model is converted from 32 to 64,
     'people get confused.  They see the EXE which is built 
     'with vc6 and look at the GeneratedModel.vcxproj and think is 
     'is the same as the exe.  Then when the dll does not work 
     'they utilize this c++ version of the GeneratedModel project 
     'and are confused that the log is different as is the design 
     'form.
     '
     'They also see exceptions from vc++ model and get further confused.
     'So here we start to rethink things.
     'So we leave here.
     If Not File.Exists(ASModel.Model.PathInfo.ModelExeFileName) AndAlso Not File.Exists(ASModel.Model.PathInfo.ModelExeDebugFileName) Then
       Return False
     End If
     Return True
   End Function

   Public Function DllVersion() As Double
     Return 0
   End Function

#End Region

 End Class
