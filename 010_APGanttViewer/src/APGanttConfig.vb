' Holds the viewer's process-wide settings in shared fields and saves them, with color schemes,
' user grid lines and previously used entities, to two XML files in the executable's folder.
' ReadConfigFile loads apgv.cfg into these fields, the global gantt environment and controls on
' the main form, and WriteConfigFile writes the same attribute names back.
' ReadPreviousEntitiesFile and WritePreviousEntitiesFile do the same with gvsavent.cfg and the
' form's previous-entity list. Each value read uses the current value as its fallback, so a
' missing or unparsable attribute leaves that setting unchanged. Read and write failures are
' reported in a message box and are not passed on to the caller.
Option Explicit On
Option Strict On
Option Compare Binary

Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml
Imports System.IO

Public Class APGanttConfig


#Region "Private Global Variables (Configurable Defaults)"
    ''' <summary>
    ''' Starts empty and is only replaced when the config file has a SelectedMode attribute.
    ''' </summary>
    Private Shared myModeName As String = String.Empty
    ''' <summary>
    ''' Starts as Nothing and stays Nothing if no config file exists or it lacks
    ''' SelectedColorScheme.
    ''' </summary>
    Private Shared myColorSchemeName As String
    Private Shared myMainWinSize As Size = New Size(600, 480)
    Private Shared myDefaultGanttViewSize As Size = New Size(850, 450)
    ''' <summary>
    ''' Set on read from the WinMax attribute, but WriteConfigFile saves the form's live window
    ''' state rather than this flag.
    ''' </summary>
    Private Shared myWindowMaximizedFlag As Boolean
    ''' <summary>
    ''' ReadConfigFile and the write methods fetch this instance through GlobalGanttEnvironment when
    ''' they run, so an instance assigned through the setter is the one that gets loaded and saved.
    ''' </summary>
    Private Shared myGlobalGanttEnvironment As New APGanttEnvironment
#End Region

    ' Disallow any instances of this class
    Private Sub New()
    End Sub


#Region "Shared Global Variables Access Methods"
    Public Shared Property GlobalGanttEnvironment() As APGanttEnvironment
        Get
            Return (myGlobalGanttEnvironment)
        End Get
        Set(ByVal Value As APGanttEnvironment)
            myGlobalGanttEnvironment = Value
        End Set
    End Property
    Public Shared Property ModeName() As String
        Get
            Return (myModeName)
        End Get
        Set(ByVal Value As String)
            myModeName = Value
        End Set
    End Property
    Public Shared Property MainWinSize() As Size
        Get
            Return (myMainWinSize)
        End Get
        Set(ByVal Value As Size)
            myMainWinSize = Value
        End Set
    End Property
    Public Shared Property WindowMaximized() As Boolean
        Get
            Return (myWindowMaximizedFlag)
        End Get
        Set(ByVal Value As Boolean)
            myWindowMaximizedFlag = Value
        End Set
    End Property
    Public Shared Property ColorSchemeName() As String
        Get
            Return (myColorSchemeName)
        End Get
        Set(ByVal Value As String)
            myColorSchemeName = Value
        End Set
    End Property
    Public Shared Property DefaultGanttViewSize() As Size
        Get
            Return (myDefaultGanttViewSize)
        End Get
        Set(ByVal Value As Size)
            myDefaultGanttViewSize = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Applies apgv.cfg on top of the current settings; if the file is absent nothing changes, and
    ''' the color-scheme fallback at the end still runs.
    ''' </summary>
    Public Shared Sub ReadConfigFile(ByVal theMainform As APGanttMain)
        Dim theFileName As String
        theFileName = String.Empty	'  Clear it for error reporting

        Try
            theFileName = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath()), "apgv.cfg")
            If File.Exists(theFileName) Then

                ' If the file exists, read it with our XML reader.

                Dim theEnv As APGanttEnvironment = GlobalGanttEnvironment
                Dim theXMLDocument As New XmlDocument()
                Dim theTempSize As Size = New Size(0, 0)
                Dim theUnrecognizedCount As Integer = 0

                ' Malformed XML throws here before any setting is touched; a later exception from
                ' OpenColorScheme or AddUserGridLine leaves the settings applied before it in
                ' place.
                theXMLDocument.Load(theFileName)
                Dim theTableNode As XmlElement = theXMLDocument.DocumentElement()

                ' Passing the current value as the default keeps it when the attribute is missing
                ' or invalid.
                myColorSchemeName = GetStringAttribute(theTableNode, "SelectedColorScheme", myColorSchemeName)
                myModeName = GetStringAttribute(theTableNode, "SelectedMode", myModeName)
                theMainform.chkQuickSelect.Checked = GetBooleanAttribute(theTableNode, "QuickSelect", theMainform.chkQuickSelect.Checked)

                ' Size is a structure, so a copy is filled in and then assigned; setting
                ' MainWinSize.Height directly would only change a temporary copy.
                theTempSize.Height = GetIntegerAttribute(theTableNode, "WinHeight", MainWinSize.Height)
                theTempSize.Width = GetIntegerAttribute(theTableNode, "WinWidth", MainWinSize.Width)
                MainWinSize = theTempSize

                ' Unlike the other settings, this falls back to False rather than the current
                ' value.
                WindowMaximized = GetBooleanAttribute(theTableNode, "WinMax", False)

                ' These two directories are shared members of APGanttEnvironment, not members of
                ' the theEnv instance.
                APGanttEnvironment.DefaultModelDirectory = GetStringAttribute(theTableNode, "DefaultModelDirectory", APGanttEnvironment.DefaultModelDirectory)
                APGanttEnvironment.DefaultColorSchemeDirectory = GetStringAttribute(theTableNode, "DefaultColorSchemeDirectory", APGanttEnvironment.DefaultColorSchemeDirectory)
                theEnv.GridStartDate = GetDateTimeAttribute(theTableNode, "GridStartDate", theEnv.GridStartDate)
                theEnv.GridStartIsSimStart = GetBooleanAttribute(theTableNode, "GridUseSimStart", theEnv.GridStartIsSimStart)
                theEnv.MaxGridLines = GetIntegerAttribute(theTableNode, "GridLineCount", theEnv.MaxGridLines)
                theEnv.GridSpacingValue = GetIntegerAttribute(theTableNode, "GridSpacingValue", CInt(theEnv.GridSpacingValue))
                theEnv.GridSpacingUnits = GetStringAttribute(theTableNode, "GridSpacingUnits", theEnv.GridSpacingUnits)
                theEnv.UseDynamicGridLine = GetBooleanAttribute(theTableNode, "ShowDynamic", theEnv.UseDynamicGridLine)
                theEnv.ShowStartDueMarkers = GetBooleanAttribute(theTableNode, "ShowStartDueMarkers", theEnv.ShowStartDueMarkers)
                theEnv.ShowSnapGridLines = GetBooleanAttribute(theTableNode, "ShowSnapGridLines", theEnv.ShowSnapGridLines)

                ' Both Width and Height are overwritten, so nothing carries over from the window
                ' size held earlier in theTempSize.
                theTempSize.Width = GetIntegerAttribute(theTableNode, "GanttViewWidth", DefaultGanttViewSize.Width)
                theTempSize.Height = GetIntegerAttribute(theTableNode, "GanttViewHeight", DefaultGanttViewSize.Height)
                DefaultGanttViewSize = theTempSize

                theEnv.GanttRecordHeight = GetIntegerAttribute(theTableNode, "RecordHeight", theEnv.GanttRecordHeight)
                theEnv.GanttRecordDistance = GetIntegerAttribute(theTableNode, "RecordSpacing", theEnv.GanttRecordDistance)
                theEnv.SeparatorBars = GetBooleanAttribute(theTableNode, "ShowSeparatorBar", theEnv.SeparatorBars)
                theEnv.MinRectLengthForBar = GetIntegerAttribute(theTableNode, "MinWidthForBar", theEnv.MinRectLengthForBar)

                ' Next read the various color schemes and user grid lines

                For Each theNode As XmlNode In theTableNode.ChildNodes
                    Dim sTagName As String
                    sTagName = theNode.Name
                    ' Tag names are matched exactly and case-sensitively; children such as XML
                    ' comments have names like "#comment" and are counted as unrecognized.
                    Select Case theNode.Name
                        Case "ColorScheme"
                            ' The cast to XmlElement is safe at this point because only element
                            ' nodes carry the name ColorScheme.
                            Dim sColorFileName As String = GetStringAttribute(CType(theNode, XmlElement), "FileName", String.Empty)
                            If (sColorFileName <> String.Empty) Then
                                Call theMainform.OpenColorScheme(sColorFileName, True, True, 0)
                            End If
                        Case "UserGrid"
                            ' Date.MinValue marks a missing or unparsable date, and such entries
                            ' are skipped rather than added as grid lines.
                            Dim theUserGridLine As Date = GetDateTimeAttribute(CType(theNode, XmlElement), "UserGridLine", Date.MinValue)
                            If (theUserGridLine <> Date.MinValue) Then
                                theEnv.AddUserGridLine(theUserGridLine)
                            End If
                        Case Else
                            theUnrecognizedCount += 1
                    End Select
                Next


            End If
        Catch theException As Exception
            ' theFileName is still empty if building the path itself failed.
            MsgBox(APMessages.CantReadFile(theFileName) & vbCrLf & theException.Message, MsgBoxStyle.Critical, "Applied SimGanttViewer")
        End Try

        'The following check determines if any color schemes have been read in successfully.  
        'If no color schemes are present, (for instance in the case where no configuration file exists), 
        'both a default APDT color scheme and default gantt viewer color scheme are read from the default 
        '.gvc files
        If (theMainform.ColorSchemesInProgress = 0) Then
            theMainform.OpenColorScheme(ColorScheme.GetDefaultFileName("APDT Default"), False, True, 0)
            theMainform.OpenColorScheme(ColorScheme.GetDefaultFileName("SimGanttViewer Default"), False, True, 0)
        End If
    End Sub


    ''' <summary>
    ''' Rewrites apgv.cfg from scratch with the attribute names that ReadConfigFile expects,
    ''' followed by child elements for global color schemes and user grid lines.
    ''' </summary>
    Public Shared Sub WriteConfigFile(ByVal theMainForm As APGanttMain)
        Dim bIsGlobalCS As Boolean
        Dim theFileName As String
        Dim theXMLFile As XmlTextWriter = Nothing
        theFileName = String.Empty	'  Clear it for error reporting

        Try
            Dim theEnv As APGanttEnvironment = GlobalGanttEnvironment

            theFileName = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath()), "apgv.cfg")
            ' Passing Nothing for the encoding makes the writer use UTF-8; an existing file is
            ' overwritten.
            theXMLFile = New XmlTextWriter(theFileName, Nothing)
            With theXMLFile
                .Indentation = 4
                .IndentChar = " "c
                .Formatting = Formatting.Indented

                .WriteStartDocument()
                .WriteComment("SimGanttViewer Configuration File")
                .WriteStartElement("ConfigurationOptions")

                ' The saved scheme name comes from the combo box text, not from myColorSchemeName.
                .WriteAttributeString("SelectedColorScheme", theMainForm.cboColorScheme.Text)
                .WriteAttributeString("SelectedMode", myModeName)

                .WriteAttributeString("QuickSelect", theMainForm.chkQuickSelect.Checked.ToString)

                .WriteAttributeString("WinHeight", MainWinSize.Height.ToString)
                .WriteAttributeString("WinWidth", MainWinSize.Width.ToString)
                ' WinMax is taken from the form's current WindowState, so it records whether the
                ' window is maximized at the time of saving.
                .WriteAttributeString("WinMax", (theMainForm.WindowState = FormWindowState.Maximized).ToString)
                .WriteAttributeString("DefaultModelDirectory", APGanttEnvironment.DefaultModelDirectory)
                .WriteAttributeString("DefaultColorSchemeDirectory", APGanttEnvironment.DefaultColorSchemeDirectory)

                ' Dates are written with APConstants.APDateFormat, the same value
                ' GetDateTimeAttribute parses with, so the values read back in.
                .WriteAttributeString("GridStartDate", theEnv.GridStartDate.ToString(APConstants.APDateFormat))
                .WriteAttributeString("GridUseSimStart", theEnv.GridStartIsSimStart.ToString)
                .WriteAttributeString("GridLineCount", theEnv.MaxGridLines.ToString)
                .WriteAttributeString("GridSpacingValue", theEnv.GridSpacingValue.ToString)
                .WriteAttributeString("GridSpacingUnits", theEnv.GridSpacingUnits)
                .WriteAttributeString("ShowDynamic", theEnv.UseDynamicGridLine.ToString)
                .WriteAttributeString("ShowStartDueMarkers", theEnv.ShowStartDueMarkers.ToString)
                .WriteAttributeString("ShowSnapGridLines", theEnv.ShowSnapGridLines.ToString)

                .WriteAttributeString("GanttViewWidth", DefaultGanttViewSize.Width.ToString)
                .WriteAttributeString("GanttViewHeight", DefaultGanttViewSize.Height.ToString)

                .WriteAttributeString("RecordHeight", theEnv.GanttRecordHeight.ToString)
                .WriteAttributeString("RecordSpacing", theEnv.GanttRecordDistance.ToString)
                .WriteAttributeString("ShowSeparatorBar", theEnv.SeparatorBars.ToString)
                .WriteAttributeString("MinWidthForBar", theEnv.MinRectLengthForBar.ToString)

                ' This will write all the color schemes currently being used.
                For Each theColorScheme As APColorScheme In theMainForm.AllColorSchemes.Values
                    bIsGlobalCS = theColorScheme.IsGlobalColorScheme
                    ' Only global color schemes are saved; other entries in AllColorSchemes are
                    ' not restored on the next ReadConfigFile.
                    If (bIsGlobalCS) Then
                        .WriteStartElement("ColorScheme")
                        .WriteAttributeString("FileName", theColorScheme.FileName)
                        .WriteEndElement()
                    End If
                Next

                ' Write Grid Lines

                Dim theDate As Date
                ' Each user grid line becomes its own UserGrid element, which ReadConfigFile adds
                ' back one at a time.
                For Each theDate In theEnv.UserGridLines
                    .WriteStartElement("UserGrid")
                    .WriteAttributeString("UserGridLine", theDate.ToString(APConstants.APDateFormat))
                    .WriteEndElement()
                Next

                .WriteEndElement()
                ' WriteEndDocument also closes any elements still open.
                .WriteEndDocument()
            End With
        Catch theException As Exception
            MsgBox(APMessages.CantWriteFile(theFileName) & vbCrLf & theException.Message, MsgBoxStyle.Critical, "Applied SimGanttViewer")
        Finally
            ' Errors here are absorbed, including the case where the writer was never created and
            ' theXMLFile is still Nothing.
            Try
                theXMLFile.Flush()
                theXMLFile.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub


    ''' <summary>
    ''' Reads gvsavent.cfg and passes each PreviousEntity element to the form's AddPrevEntity; a
    ''' missing file is not an error.
    ''' </summary>
    Public Shared Sub ReadPreviousEntitiesFile(ByVal theMainform As APGanttMain)
        Dim theFileName As String
        theFileName = String.Empty	'  Clear it for error reporting

        Try
            theFileName = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath()), "gvsavent.cfg")
            If File.Exists(theFileName) Then

                ' If the file exists, read it with our XML reader.

                Dim theXMLDocument As New XmlDocument()
                Dim theUnrecognizedCount As Integer = 0

                theXMLDocument.Load(theFileName)
                Dim theTableNode As XmlElement = theXMLDocument.DocumentElement()

                ' Next read the entity name, type for each previous entity

                For Each theNode As XmlNode In theTableNode.ChildNodes
                    Dim sTagName As String
                    Dim sEntityType As String
                    Dim sEntityName As String
                    sTagName = theNode.Name
                    ' Exact, case-sensitive tag match, as in ReadConfigFile.
                    Select Case theNode.Name
                        Case "PreviousEntity"
                            sEntityType = GetStringAttribute(CType(theNode, XmlElement), "Type", String.Empty)
                            sEntityName = GetStringAttribute(CType(theNode, XmlElement), "Name", String.Empty)
                            ' An entry is added only when it has both a non-empty Type and a
                            ' non-empty Name; partial entries are skipped.
                            If (sEntityType <> String.Empty) AndAlso (sEntityName <> String.Empty) Then
                                theMainform.AddPrevEntity(sEntityType, sEntityName)
                            End If
                        Case Else
                            theUnrecognizedCount += 1
                    End Select
                Next
            End If
        Catch theException As Exception
            MsgBox(APMessages.CantReadFile(theFileName) & vbCrLf & theException.Message, MsgBoxStyle.Critical, "Applied SimGanttViewer")
        End Try
    End Sub

    ''' <summary>
    ''' Flattens PreviousEntities, a map from entity type to a list of names, into one
    ''' PreviousEntity element per name, so a type with names A and B produces two elements that
    ''' both carry that type.
    ''' </summary>
    Public Shared Sub WritePreviousEntitiesFile(ByVal theMainForm As APGanttMain)
        Dim theFileName As String
        Dim theXMLFile As XmlTextWriter = Nothing
        theFileName = String.Empty	'  Clear it for error reporting

        Try
            Dim theEntities As List(Of String)
            Dim theEntityType As String
            Dim theEntityName As String
            Dim theEnv As APGanttEnvironment = GlobalGanttEnvironment
            theFileName = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath()), "gvsavent.cfg")
            theXMLFile = New XmlTextWriter(theFileName, Nothing)
            With theXMLFile
                .Indentation = 4
                .IndentChar = " "c
                .Formatting = Formatting.Indented

                .WriteStartDocument()
                .WriteComment("SimGanttViewer Previous Entities File")
                .WriteStartElement("AllPreviousEntities")

                ' This will write all the previous entities
                For Each theEntityType In theMainForm.PreviousEntities.Keys
                    theEntities = theMainForm.PreviousEntities.Item(theEntityType)
                    For Each theEntityName In theEntities
                        .WriteStartElement("PreviousEntity")
                        .WriteAttributeString("Type", theEntityType)
                        .WriteAttributeString("Name", theEntityName)
                        .WriteEndElement()
                    Next
                Next

                .WriteEndElement()
                .WriteEndDocument()
            End With
        Catch theException As Exception
            MsgBox(APMessages.CantWriteFile(theFileName) & vbCrLf & theException.Message, MsgBoxStyle.Critical, "Applied SimGanttViewer")
        Finally
            Try
                theXMLFile.Flush()
                theXMLFile.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' A missing attribute makes Attributes return Nothing, so reading Value throws and the default
    ''' is returned; an attribute that is present but empty returns an empty string.
    ''' </summary>
    Private Shared Function GetStringAttribute(ByVal theNode As XmlElement, ByVal theAttName As String, ByVal theDefault As String) As String
        Try
            Return theNode.Attributes(theAttName).Value
        Catch ex As Exception
            Return (theDefault)
        End Try
    End Function


    ''' <summary>
    ''' CBool accepts the "True"/"False" text written by WriteConfigFile and also numeric strings;
    ''' any other text throws and the default is returned.
    ''' </summary>
    Private Shared Function GetBooleanAttribute(ByVal theNode As XmlElement, ByVal theAttName As String, ByVal theDefault As Boolean) As Boolean
        Try
            Return CBool(theNode.Attributes(theAttName).Value)
        Catch ex As Exception
            Return (theDefault)
        End Try
    End Function

    ''' <summary>
    ''' CInt rounds numeric text, so "12.6" gives 13, while text such as "abc" throws and the
    ''' default is returned.
    ''' </summary>
    Private Shared Function GetIntegerAttribute(ByVal theNode As XmlElement, ByVal theAttName As String, ByVal theDefault As Integer) As Integer
        Try
            Return CInt(theNode.Attributes(theAttName).Value)
        Catch ex As Exception
            Return (theDefault)
        End Try
    End Function


    ''' <summary>
    ''' Any missing attribute or text that does not parse gives theDefault, which ReadConfigFile
    ''' uses as a sentinel for user grid lines.
    ''' </summary>
    Private Shared Function GetDateTimeAttribute(ByVal theNode As XmlElement, ByVal theAttName As String, ByVal theDefault As Date) As Date
        Try
            Dim theDate As Date = Date.Parse(theNode.Attributes(theAttName).Value, APConstants.APDateFormat)
            Return (theDate)
        Catch ex As Exception
            Return theDefault
        End Try
    End Function


End Class
