' Loads and saves the program's settings as an XML file named apcompare.cfg in the executable's
' folder. ReadConfigFile reads the window attributes on the root element. It then sends each child
' element, by tag name, to a reader that fills ACEnvironment's history lists, file schemas, global
' options, fonts and color scheme list, along with the shared DefaultColorScheme. WriteConfigFile
' rebuilds the file from the same state, passing one writer through helper subs and using the same
' element and attribute names so a written file reads back. ColorScheme returns Nothing until a
' reader here has created DefaultColorScheme.
Imports System.Drawing

Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Compare

#Region "APCompareConfig - Namespace-Level Application Configuration Class"

''' <summary>
''' All members are Shared and the constructor is private, so the class is used only through its
''' shared members. The attribute helpers such as GetIntegerAttribute are called unqualified and are
''' not declared in this class.
''' </summary>
Public Class APCompareConfig
    Inherits APConfig

    ''' <summary>
    ''' Filled from DirectoryCompareOptions and FileCompareOptions elements. It stays Nothing until
    ''' one of those readers creates it, and from then on both readers update the same instance.
    ''' </summary>
    Private Shared DefaultColorScheme As ACColorScheme = Nothing

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the scheme as built by ReadConfigFile. It is Nothing when the file was missing or
    ''' had neither a DirectoryCompareOptions element nor a FileCompareOptions element with a color
    ''' attribute.
    ''' </summary>
    Public Shared ReadOnly Property ColorScheme() As ACColorScheme
        Get
            Return DefaultColorScheme
        End Get
    End Property

    ''' <summary>
    ''' Reads apcompare.cfg from the executable's folder and applies it; a missing file leaves every
    ''' setting unchanged. An exception, such as malformed XML, shows a critical message box and
    ''' stops the read, but values applied before the failure stay in place.
    ''' </summary>
    Public Shared Sub ReadConfigFile()
        Dim aConfigFile As String = String.Empty
        Try
            aConfigFile = IO.Path.Combine(IO.Path.GetDirectoryName _
                        (Application.ExecutablePath), "apcompare.cfg")
            If IO.File.Exists(aConfigFile) Then
                Dim aConfigDoc As New Xml.XmlDocument
                Dim errCount As Integer = 0
                aConfigDoc.Load(aConfigFile)
                Dim aMainNode As Xml.XmlElement = aConfigDoc.DocumentElement()
                ' The current window size is passed as the default, so a missing WinHeight or
                ' WinWidth keeps what ACEnvironment already holds. WinMax instead falls back to
                ' False.
                ACEnvironment.MainWinHeight = GetIntegerAttribute _
                            (aMainNode, "WinHeight", ACEnvironment.MainWinHeight)
                ACEnvironment.MainWinWidth = GetIntegerAttribute _
                            (aMainNode, "WinWidth", ACEnvironment.MainWinWidth)
                ACEnvironment.WindowMaximized = GetBooleanAttribute _
                            (aMainNode, "WinMax", False)
                Dim aNode As Xml.XmlNode
                ' Each child is matched by its tag name. The four history tags are HistoryList
                ' member names as text, which is exactly what WriteHistoryLog emits, so renaming
                ' an enum member would stop existing files from loading that history.
                For Each aNode In aMainNode.ChildNodes()
                    Dim aName As String = aNode.Name
                    Select Case aName
                        ' History entries are replayed in file order. An entry whose file no
                        ' longer exists is dropped, so it is also missing from the next save.
                        Case ACEnvironment.HistoryList.CompareHistory.ToString
                            Dim aFileName As String = GetStringAttribute _
                                    (CType(aNode, Xml.XmlElement), "HistoryLogEntry", String.Empty)
                            If aFileName <> String.Empty Then
                                If IO.File.Exists(aFileName) Then
                                    ACEnvironment.LogHistory(aFileName, ACEnvironment.HistoryList.CompareHistory)
                                End If
                            End If
                        Case ACEnvironment.HistoryList.ErrorLogHistory.ToString
                            Dim aFileName As String = GetStringAttribute _
                                    (CType(aNode, Xml.XmlElement), "HistoryLogEntry", String.Empty)
                            If aFileName <> String.Empty Then
                                If IO.File.Exists(aFileName) Then
                                    ACEnvironment.LogHistory(aFileName, ACEnvironment.HistoryList.ErrorLogHistory)
                                End If
                            End If
                        ' Directory histories are checked with Directory.Exists rather than
                        ' File.Exists, so a path naming a file or a removed folder is skipped.
                        Case ACEnvironment.HistoryList.SourceDirectories.ToString
                            Dim aDirectory As String = GetStringAttribute _
                                    (CType(aNode, Xml.XmlElement), "HistoryLogEntry", String.Empty)
                            If aDirectory <> String.Empty Then
                                If IO.Directory.Exists(aDirectory) Then
                                    ACEnvironment.LogHistory(aDirectory, ACEnvironment.HistoryList.SourceDirectories)
                                End If
                            End If
                        Case ACEnvironment.HistoryList.DestinationDirectories.ToString
                            Dim aDirectory As String = GetStringAttribute _
                                    (CType(aNode, Xml.XmlElement), "HistoryLogEntry", String.Empty)
                            If aDirectory <> String.Empty Then
                                If IO.Directory.Exists(aDirectory) Then
                                    ACEnvironment.LogHistory(aDirectory, ACEnvironment.HistoryList.DestinationDirectories)
                                End If
                            End If
                        Case "FileSchemaDefinition"
                            ReadAPFileSchema(aNode)
                        Case "DirectoryCompareOptions"
                            ReadDirectoryCompareOptions(aNode)
                        Case "FileCompareOptions"
                            ReadFileCompareOptions(aNode)
                        Case "ColorScheme"
                            ReadColorSchemeFileName(aNode)
                        ' Unknown tags are only counted, so extra elements in the file do not stop
                        ' the remaining children from loading.
                        Case Else
                            errCount += 1
                    End Select
                Next
            End If
        Catch anExc As Exception
            ' The message includes the path computed so far, which is still empty if the failure
            ' came from building the path itself.
            MsgBox(APMessages.CantReadFile(aConfigFile) + ControlChars.CrLf + anExc.Message, _
                        MsgBoxStyle.Critical, "Applied SimCompare")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one APFileSchema from a FileSchemaDefinition element and its FinalFieldEntry,
    ''' AllFieldsEntry and FileKeyEntry children, then registers it with ACEnvironment. An element
    ''' without a FileType is skipped, children included.
    ''' </summary>
    Private Shared Sub ReadAPFileSchema(ByVal theNode As Xml.XmlNode)
        Dim aFileType As String = GetStringAttribute _
                    (CType(theNode, Xml.XmlElement), "FileType", String.Empty)
        Dim IsAMRepSchema As Boolean = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "AMRepSchema", False)

        If aFileType = String.Empty Then Exit Sub
        ' The AMRepSchema flag is a constructor argument, so it is read before the schema exists;
        ' the other flags are set afterwards through properties.
        Dim anAPFileSchema As New APFileSchema(aFileType, IsAMRepSchema)

        anAPFileSchema.StandardAPFileType = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "StandardFileType", False)
        anAPFileSchema.NonNormalizedKeyField = GetStringAttribute _
                    (CType(theNode, Xml.XmlElement), "NonNormalizedKeyField", String.Empty)
        anAPFileSchema.FinalAutoAlign = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "FinalAutoAlign", False)

        Dim aChildNode As Xml.XmlNode
        Dim aFieldName As String
        ' Children are taken in document order, so field and key order matches what
        ' WriteAPFileSchema wrote. A child with no FieldName is ignored whatever its tag.
        For Each aChildNode In theNode.ChildNodes()
            aFieldName = GetStringAttribute _
                        (CType(aChildNode, Xml.XmlElement), "FieldName", String.Empty)
            If aFieldName <> String.Empty Then
                Select Case aChildNode.Name
                    Case "FinalFieldEntry"
                        If aFieldName <> String.Empty Then
                            anAPFileSchema.AddFinalCompareField(aFieldName)
                        End If
                    Case "AllFieldsEntry"
                        If aFieldName <> String.Empty Then
                            anAPFileSchema.AddField(aFieldName)
                        End If
                    ' Unique and AutoAlign each default to False. For example, a FileKeyEntry with
                    ' FieldName ID and Unique True adds key ID as unique with auto-align off.
                    Case "FileKeyEntry"
                        anAPFileSchema.AddKey(aFieldName, GetBooleanAttribute _
                                    (CType(aChildNode, Xml.XmlElement), "Unique", False), _
                                    GetBooleanAttribute(CType(aChildNode, Xml.XmlElement), "AutoAlign", False))
                End Select
            End If
        Next
        ' Cleared after all the Add calls, so a schema just loaded from the file starts out marked
        ' unchanged.
        anAPFileSchema.Changed = False
        ACEnvironment.AddAPFileSchema(anAPFileSchema)
    End Sub

    ''' <summary>
    ''' Copies the directory-view colors from the element's attributes into DefaultColorScheme,
    ''' creating it first if needed. Each attribute falls back to the scheme's current color at that
    ''' index, so an omitted attribute keeps the value set earlier or the new scheme's own value.
    ''' </summary>
    Private Shared Sub ReadDirectoryCompareOptions(ByVal theNode As Xml.XmlNode)
        If IsNothing(DefaultColorScheme) Then DefaultColorScheme = New ACColorScheme
        With DefaultColorScheme
            .SetBrushColor(ACColorScheme.BrushIndex.DirCanvasBackColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "CanvasBackColor", .GetBrushColor(ACColorScheme.BrushIndex.DirCanvasBackColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.DirDifferentBackColorLeft, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "DifferentBackColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.DirDifferentBackColorLeft)))
            .SetBrushColor(ACColorScheme.BrushIndex.DirDifferentBackColorRight, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "DifferentBackColorRight", .GetBrushColor(ACColorScheme.BrushIndex.DirDifferentBackColorRight)))
            .SetBrushColor(ACColorScheme.BrushIndex.DirDifferentForeColorLeft, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "DifferentForeColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.DirDifferentForeColorLeft)))
            .SetBrushColor(ACColorScheme.BrushIndex.DirDifferentForeColorRight, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "DifferentForeColorRight", .GetBrushColor(ACColorScheme.BrushIndex.DirDifferentForeColorRight)))
            .SetBrushColor(ACColorScheme.BrushIndex.SameForeColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "SameForeColor", .GetBrushColor(ACColorScheme.BrushIndex.SameForeColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.SameBackColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "SameBackColor", .GetBrushColor(ACColorScheme.BrushIndex.SameBackColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.CantCompareForeColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "CantCompareForeColor", .GetBrushColor(ACColorScheme.BrushIndex.CantCompareForeColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.CantCompareBackColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "CantCompareBackColor", .GetBrushColor(ACColorScheme.BrushIndex.CantCompareBackColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.NotExistsForeColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "NotExistsForeColor", .GetBrushColor(ACColorScheme.BrushIndex.NotExistsForeColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.NotExistsBackColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "NotExistsBackColor", .GetBrushColor(ACColorScheme.BrushIndex.NotExistsBackColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.ReadErrorForeColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "ReadErrorForeColor", .GetBrushColor(ACColorScheme.BrushIndex.ReadErrorForeColor)))
            .SetBrushColor(ACColorScheme.BrushIndex.ReadErrorBackColor, _
                        GetColorAttribute(CType(theNode, Xml.XmlElement), _
                        "ReadErrorBackColor", .GetBrushColor(ACColorScheme.BrushIndex.ReadErrorBackColor)))
        End With
    End Sub

    ''' <summary>
    ''' Applies the file-view colors, global compare options, fonts and selected scheme name from a
    ''' FileCompareOptions element. Unlike the directory reader, the color block runs only when at
    ''' least one listed color attribute is present.
    ''' </summary>
    Private Shared Sub ReadFileCompareOptions(ByVal theNode As Xml.XmlNode)
        Dim FoundColor As Boolean = False
        Dim anAttrib As Xml.XmlAttribute
        ' The scan stops at the first matching name. For example, an element carrying only
        ' CombinedFiles and SingleHeader leaves FoundColor False, so this element neither creates
        ' nor changes DefaultColorScheme. A color added to the block below must also be added to
        ' this Case list, or a file holding only that color would skip the block.
        For Each anAttrib In theNode.Attributes()
            Select Case anAttrib.Name
                Case "SameBackColorLeft", "SameBackColorRight", "NotExistsBackColorLeft", _
                            "NotExistsBackColorRight", "DifferentBackColorLeft", _
                            "DifferentBackColorRight", "SameForeColorLeft", "SameForeColorRight", _
                            "DifferentForeColorLeft", "DifferentForeColorRight", "CanvasBackColor", _
                            "CellGridLineColor", "DifferencePreviewColor", "HeaderBackColorLeft", _
                            "HeaderBackColorRight", "HeaderBackColorOnlyLeft", "HeaderBackColorOnlyRight", _
                            "HeaderForeColorLeft", "HeaderForeColorRight", "HeaderForeColorOnlyLeft", _
                            "HeaderForeColorOnlyRight", "HeaderMergedBackColor", "HeaderMergedForeColor"
                    FoundColor = True
                    Exit For
            End Select
        Next
        If FoundColor Then
            ' Every color is set again with its current color as the fallback, so colors absent
            ' from the element keep their present values.
            If IsNothing(DefaultColorScheme) Then DefaultColorScheme = New ACColorScheme
            With DefaultColorScheme
                .SetBrushColor(ACColorScheme.BrushIndex.SameBackColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "SameBackColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.SameBackColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.SameBackColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "SameBackColorRight", .GetBrushColor(ACColorScheme.BrushIndex.SameBackColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.NotExistsBackColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "NotExistsBackColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.NotExistsBackColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.NotExistsBackColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "NotExistsBackColorRight", .GetBrushColor(ACColorScheme.BrushIndex.NotExistsBackColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.DifferentBackColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "DifferentBackColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.DifferentBackColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.DifferentBackColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "DifferentBackColorRight", .GetBrushColor(ACColorScheme.BrushIndex.DifferentBackColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.SameForeColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "SameForeColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.SameForeColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.SameForeColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "SameForeColorRight", .GetBrushColor(ACColorScheme.BrushIndex.SameForeColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.DifferentForeColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "DifferentForeColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.DifferentForeColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.DifferentForeColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "DifferentForeColorRight", .GetBrushColor(ACColorScheme.BrushIndex.DifferentForeColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.CanvasBackColor, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "CanvasBackColor", .GetBrushColor(ACColorScheme.BrushIndex.CanvasBackColor)))
                ' The grid line and preview colors are held as pens, not brushes, so they go
                ' through SetPenColor and GetPenColor with a PenIndex.
                .SetPenColor(ACColorScheme.PenIndex.CellGridLineColor, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "CellGridLineColor", .GetPenColor(ACColorScheme.PenIndex.CellGridLineColor)))
                .SetPenColor(ACColorScheme.PenIndex.DifferencePreviewColor, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "DifferencePreviewColor", .GetPenColor(ACColorScheme.PenIndex.DifferencePreviewColor)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderBackColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderBackColorRight", .GetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorOnlyLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderBackColorOnlyLeft", .GetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorOnlyLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorOnlyRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderBackColorOnlyRight", .GetBrushColor(ACColorScheme.BrushIndex.HeaderBackColorOnlyRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderForeColorLeft", .GetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderForeColorRight", .GetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorOnlyLeft, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderForeColorOnlyLeft", .GetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorOnlyLeft)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorOnlyRight, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderForeColorOnlyRight", .GetBrushColor(ACColorScheme.BrushIndex.HeaderForeColorOnlyRight)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderMergedBackColor, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderMergedBackColor", .GetBrushColor(ACColorScheme.BrushIndex.HeaderMergedBackColor)))
                .SetBrushColor(ACColorScheme.BrushIndex.HeaderMergedForeColor, _
                            GetColorAttribute(CType(theNode, Xml.XmlElement), _
                            "HeaderMergedForeColor", .GetBrushColor(ACColorScheme.BrushIndex.HeaderMergedForeColor)))
            End With
        End If
        ' These options are applied whether or not colors were found. Every boolean default here
        ' is True except NumericThresholds. Some attribute names differ from the property names:
        ' LockedKeyColumns feeds LockedKeyColumn, and AmplifiedDifferences feeds
        ' DefaultNumericRangeType as an Integer.
        ACEnvironment.GlobalOptions.CombinedFiles = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "CombinedFiles", True)
        ACEnvironment.GlobalOptions.SingleHeader = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "SingleHeader", True)
        ACEnvironment.GlobalOptions.LockedKeyColumn = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "LockedKeyColumns", True)
        ACEnvironment.GlobalOptions.UseNumericThresholds = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "NumericThresholds", False)
        ACEnvironment.GlobalOptions.DefaultNumericRangeType = GetIntegerAttribute _
                    (CType(theNode, Xml.XmlElement), "AmplifiedDifferences", CInt(NumericRangeType.NormalThresholds))
        ACEnvironment.GlobalOptions.NewFileViewNormalized = GetBooleanAttribute _
                    (CType(theNode, Xml.XmlElement), "ViewNormalized", True)
        ACEnvironment.GlobalOptions.DefaultColorSchemeDirectory = GetStringAttribute _
                    (CType(theNode, Xml.XmlElement), "DefaultColorSchemeDirectory", _
                    APConstants.DefaultColorSchemeDir)

        ' Set on the ACGlobalOptions type rather than the GlobalOptions instance; an absent
        ' attribute sets it to an empty string.
        ACGlobalOptions.SelectedColorSchemeFileName = GetStringAttribute _
                    (CType(theNode, Xml.XmlElement), "SelectedColorScheme", String.Empty)
        Dim aChildNode As Xml.XmlNode
        ' Every child is passed on, and ReadFontOptions ignores any that is not a FontDefinition.
        For Each aChildNode In theNode.ChildNodes()
            ReadFontOptions(aChildNode)
        Next
    End Sub

    ''' <summary>
    ''' Builds a Font from a FontDefinition element, taking each missing part from
    ''' APConstants.DEFAULT_FONT, and stores it as the header or data font according to FontOption.
    ''' </summary>
    Private Shared Sub ReadFontOptions(ByVal theNode As Xml.XmlNode)
        If theNode.Name = "FontDefinition" Then
            Dim FontOption As String = GetStringAttribute _
                        (CType(theNode, Xml.XmlElement), "FontOption", "")
            Dim aFontFamily As String = GetStringAttribute _
                        (CType(theNode, Xml.XmlElement), "FontFamily", APConstants.DEFAULT_FONT.Name)
            Dim aFontSize As Single = GetSingleAttribute _
                        (CType(theNode, Xml.XmlElement), "FontSize", APConstants.DEFAULT_FONT.Size)
            Dim aFontStyle As Integer = GetIntegerAttribute _
                        (CType(theNode, Xml.XmlElement), "FontStyle", CType(APConstants.DEFAULT_FONT.Style, Integer))
            Dim aFontUnit As Integer = GetIntegerAttribute _
                        (CType(theNode, Xml.XmlElement), "FontUnit", CType(APConstants.DEFAULT_FONT.Unit, Integer))
            Dim GrabbedFont As Font
            ' If the Font constructor rejects the family, size, style or unit, the sub returns and
            ' the font already in GlobalOptions stays in use.
            Try
                GrabbedFont = New System.Drawing.Font(aFontFamily, aFontSize, _
                            CType(aFontStyle, FontStyle), CType(aFontUnit, GraphicsUnit))
            Catch anExc As Exception
                Return
            End Try
            ' A FontOption other than HeaderFont or DataFont, including a missing one, builds the
            ' font but assigns it nowhere.
            If FontOption = "HeaderFont" Then
                ACEnvironment.GlobalOptions.HeaderFont = GrabbedFont
            ElseIf FontOption = "DataFont" Then
                ACEnvironment.GlobalOptions.DataFont = GrabbedFont
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a color scheme loaded from the FileName attribute. A blank name or a file that no
    ''' longer exists is skipped, so that entry is absent from the list on the next save.
    ''' </summary>
    Private Shared Sub ReadColorSchemeFileName(ByVal theNode As Xml.XmlNode)
        Dim aFileName As String = GetStringAttribute _
                    (CType(theNode, Xml.XmlElement), "FileName", String.Empty)
        If aFileName <> String.Empty AndAlso IO.File.Exists(aFileName) Then
            ACEnvironment.AddColorScheme(New ACColorScheme(aFileName))
        End If
    End Sub

    ''' <summary>
    ''' Overwrites apcompare.cfg in the executable's folder with the current state. A write failure
    ''' shows a critical message box with the path, and the Finally block still flushes and closes
    ''' the writer so the file handle is released.
    ''' </summary>
    Public Shared Sub WriteConfigFile()
        Dim anXMLWriter As Xml.XmlTextWriter = Nothing
        Dim aConfigFile As String = String.Empty
        Try
            aConfigFile = IO.Path.Combine(IO.Path.GetDirectoryName _
                        (Application.ExecutablePath), "apcompare.cfg")
            ' The constructor creates or truncates the file, so the earlier settings are gone as
            ' soon as this line succeeds, even if a later step fails.
            anXMLWriter = New Xml.XmlTextWriter(aConfigFile, Nothing)
            With anXMLWriter
                .Indentation = 4
                .IndentChar = " "c
                .Formatting = Xml.Formatting.Indented

                .WriteStartDocument()
                .WriteComment("Applied SimCompare Configuration File (Generated: " + Now.ToString + ")")
                ' The writer accepts attributes only directly after WriteStartElement, so the
                ' three window attributes must come before any helper writes a child element.
                .WriteStartElement("ConfigurationOptions")
                .WriteAttributeString("WinHeight", ACEnvironment.MainWinHeight.ToString)
                .WriteAttributeString("WinWidth", ACEnvironment.MainWinWidth.ToString)
                .WriteAttributeString("WinMax", ACEnvironment.WindowMaximized.ToString)
                ' These calls set the order of the children in the file. ReadConfigFile dispatches
                ' by tag name, so the sections can be reordered, but entries within one history
                ' list must keep their relative order.
                WriteFileCompareOptions(anXMLWriter)
                WriteAllColorSchemeFileNames(anXMLWriter)
                WriteAllHistoryLogs(anXMLWriter)
                WriteAllAPFileSchemas(anXMLWriter)
                .WriteEndElement()
                .WriteEndDocument()
            End With
        Catch anExc As Exception
            MsgBox(APMessages.CantWriteFile(aConfigFile) + ControlChars.CrLf + anExc.Message, _
                    MsgBoxStyle.Critical, "Applied SimCompare")
        Finally
            ' If the XmlTextWriter constructor threw, anXMLWriter is still Nothing here and
            ' nothing is closed, so only the first message box is shown.
            Try
                If Not IsNothing(anXMLWriter) Then
                    anXMLWriter.Flush()
                    anXMLWriter.Close()
                End If
            Catch anErr As Exception
                MsgBox(APMessages.CantWriteFile(aConfigFile) + ControlChars.CrLf + anErr.Message, _
                        MsgBoxStyle.Critical, "Applied SimCompare")
            End Try
        End Try
    End Sub

    Private Shared Sub WriteAllHistoryLogs(ByVal anXMLWriter As Xml.XmlTextWriter)
        WriteHistoryLog(anXMLWriter, ACEnvironment.HistoryList.SourceDirectories)
        WriteHistoryLog(anXMLWriter, ACEnvironment.HistoryList.DestinationDirectories)
        WriteHistoryLog(anXMLWriter, ACEnvironment.HistoryList.CompareHistory)
        WriteHistoryLog(anXMLWriter, ACEnvironment.HistoryList.ErrorLogHistory)
    End Sub

    ''' <summary>
    ''' Writes one element per entry, named after the HistoryList member, from the last index down
    ''' to the first. For example, entries A, B, C are written as C, B, A, and ReadConfigFile then
    ''' passes them to LogHistory in that same order, ending with A.
    ''' </summary>
    Private Shared Sub WriteHistoryLog(ByVal anXMLWriter As Xml.XmlTextWriter, ByVal Which As ACEnvironment.HistoryList)
        Dim aLog As ArrayList = ACEnvironment.GetHistory(Which)
        Dim i As Integer
        With anXMLWriter
            For i = (aLog.Count - 1) To 0 Step -1
                .WriteStartElement(Which.ToString)
                .WriteAttributeString("HistoryLogEntry", CType(aLog(i), String))
                .WriteEndElement()
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes the options, the scheme directory, the selected scheme name and the fonts, but no
    ''' color attributes. When the file is read back, FoundColor therefore stays False for this
    ''' element.
    ''' </summary>
    Private Shared Sub WriteFileCompareOptions(ByVal anXMLWriter As Xml.XmlTextWriter)
        With anXMLWriter
            .WriteStartElement("FileCompareOptions")
            .WriteAttributeString("CombinedFiles", ACEnvironment.GlobalOptions.CombinedFiles.ToString)
            .WriteAttributeString("SingleHeader", ACEnvironment.GlobalOptions.SingleHeader.ToString)
            .WriteAttributeString("LockedKeyColumns", ACEnvironment.GlobalOptions.LockedKeyColumn.ToString)
            .WriteAttributeString("NumericThresholds", ACEnvironment.GlobalOptions.UseNumericThresholds.ToString)
            ' The enum is stored as its Integer value, which ReadFileCompareOptions reads back
            ' through GetIntegerAttribute.
            .WriteAttributeString("AmplifiedDifferences", CType(ACEnvironment.GlobalOptions.DefaultNumericRangeType, Integer).ToString)
            .WriteAttributeString("ViewNormalized", ACEnvironment.GlobalOptions.NewFileViewNormalized.ToString)
            .WriteAttributeString("DefaultColorSchemeDirectory", ACEnvironment.GlobalOptions.DefaultColorSchemeDirectory)
            .WriteAttributeString("SelectedColorScheme", ACGlobalOptions.SelectedColorSchemeFileName)
            ' Called only after every FileCompareOptions attribute, since the font elements become
            ' its children and no attribute may follow them.
            WriteFontOptions(anXMLWriter)
            .WriteEndElement()
        End With
    End Sub

    ''' <summary>
    ''' Writes DataFont and then HeaderFont as FontDefinition children. Style and unit are stored as
    ''' Integers so ReadFontOptions can cast them back to FontStyle and GraphicsUnit.
    ''' </summary>
    Private Shared Sub WriteFontOptions(ByVal anXMLWriter As Xml.XmlTextWriter)
        With anXMLWriter
            Dim aFont As System.Drawing.Font
            aFont = ACEnvironment.GlobalOptions.DataFont
            .WriteStartElement("FontDefinition")
            .WriteAttributeString("FontOption", "DataFont")
            .WriteAttributeString("FontFamily", aFont.Name)
            .WriteAttributeString("FontSize", aFont.Size.ToString)
            .WriteAttributeString("FontStyle", CInt(aFont.Style).ToString)
            .WriteAttributeString("FontUnit", CInt(aFont.Unit).ToString)
            .WriteEndElement()
            aFont = ACEnvironment.GlobalOptions.HeaderFont
            .WriteStartElement("FontDefinition")
            .WriteAttributeString("FontOption", "HeaderFont")
            .WriteAttributeString("FontFamily", aFont.Name)
            .WriteAttributeString("FontSize", aFont.Size.ToString)
            .WriteAttributeString("FontStyle", CInt(aFont.Style).ToString)
            .WriteAttributeString("FontUnit", CInt(aFont.Unit).ToString)
            .WriteEndElement()
        End With
    End Sub

    ''' <summary>
    ''' Writes every registered schema in the collection's enumeration order, each as one
    ''' FileSchemaDefinition element that ReadAPFileSchema turns back into a schema.
    ''' </summary>
    Private Shared Sub WriteAllAPFileSchemas(ByVal anXMLWriter As Xml.XmlTextWriter)
        Dim aFileSchema As APFileSchema
        For Each aFileSchema In ACEnvironment.APFileSchemas.Values
            WriteAPFileSchema(anXMLWriter, aFileSchema)
        Next
    End Sub

    ''' <summary>
    ''' Mirrors ReadAPFileSchema. The five schema attributes come first, then the FinalFieldEntry,
    ''' AllFieldsEntry and FileKeyEntry children in that order. IsAutoModReportSchema is saved under
    ''' the AMRepSchema name the reader expects.
    ''' </summary>
    Private Shared Sub WriteAPFileSchema(ByVal anXMLWriter As Xml.XmlTextWriter, ByVal aFileSchema As APFileSchema)
        With anXMLWriter
            .WriteStartElement("FileSchemaDefinition")
            .WriteAttributeString("FileType", aFileSchema.FileType)
            .WriteAttributeString("StandardFileType", aFileSchema.StandardAPFileType.ToString)
            .WriteAttributeString("NonNormalizedKeyField", aFileSchema.NonNormalizedKeyField)
            .WriteAttributeString("FinalAutoAlign", aFileSchema.FinalAutoAlign.ToString)
            .WriteAttributeString("AMRepSchema", aFileSchema.IsAutoModReportSchema.ToString)
            Dim aFieldName As String
            For Each aFieldName In aFileSchema.FinalCompareFields
                .WriteStartElement("FinalFieldEntry")
                .WriteAttributeString("FieldName", aFieldName)
                .WriteEndElement()
            Next
            For Each aFieldName In aFileSchema.AllFields
                .WriteStartElement("AllFieldsEntry")
                .WriteAttributeString("FieldName", aFieldName)
                .WriteEndElement()
            Next
            Dim aKey As APFileKey
            For Each aKey In aFileSchema.AllKeys
                .WriteStartElement("FileKeyEntry")
                .WriteAttributeString("FieldName", aKey.Name)
                .WriteAttributeString("Unique", aKey.Unique.ToString)
                .WriteAttributeString("AutoAlign", aKey.AutoAlign.ToString)
                .WriteEndElement()
            Next
            .WriteEndElement()
        End With
    End Sub

    ''' <summary>
    ''' Records only each scheme's FileName, not its colors; ReadColorSchemeFileName later reloads
    ''' each scheme from that file.
    ''' </summary>
    Private Shared Sub WriteAllColorSchemeFileNames(ByVal anXMLWriter As Xml.XmlTextWriter)
        Dim aColorScheme As ACColorScheme
        For Each aColorScheme In ACEnvironment.AllColorSchemes.Values
            WriteColorSchemeFileName(anXMLWriter, aColorScheme.FileName)
        Next
    End Sub

    Private Shared Sub WriteColorSchemeFileName(ByVal anXMLWriter As Xml.XmlTextWriter, ByVal theFileName As String)
        With anXMLWriter
            .WriteStartElement("ColorScheme")
            .WriteAttributeString("FileName", theFileName)
            .WriteEndElement()
        End With
    End Sub

End Class

#End Region ' APCompareConfig
