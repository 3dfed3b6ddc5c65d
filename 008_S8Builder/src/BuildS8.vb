' Loads a SIMUL8 XML file into an XmlDocument kept on the instance and checks that it holds a
' SIMUL8XML element. Shared fields hold process, conveyor and source-file objects and default
' names, so every instance sees the same values.
Imports System.Xml
Imports AMODCommonDotNet


Partial Public Class BuildS8
#Region "Members"
    Private Const mcTIMING As Integer = 0
    Private Const mcFBATCHSIZE As Integer = 1

    'Constants for Invalid Data return codes
    Private Const mINVALID_VALUE As Integer = 514
    Private Const mINVALID_DUPLICATE As Integer = 515
    Private Const mINVALID_INDEX As Integer = 516
    Private Const mINVALID_PATH As Integer = 517
    Private Const mINVALID_FILEALREADYEXISTS As Integer = 518
    Private Const mINVALID_DIMENSIONS As Integer = 519
    Private Const mINVALID_NOTDEFINED As Integer = 520

    Private Shared mAMODSysProcMain As AMODSYSProcess
    Private Shared mAMODSysProc As AMODSYSProcess
    Private Shared mAMODSysConv As AMODSYSConveyor
    Private Shared mAMODAmo As AMODAmo
    Private Shared mAMODAmoSIMUL8 As AMODAmo
    Private Shared mobjSourceLogic As AMODSYSProcess.SourceFile
    Private Shared mobjSourceDist As AMODSYSProcess.SourceFile
    Private Shared mobjSourceIO As AMODSYSProcess.SourceFile
    Private msObjectInitFunc As String

    Private mxmlS8Document As XmlDocument

    Private mcolS8Labels As S8LabelCollection

    ''' <summary>
    ''' mINFINITY equals Int32.MaxValue, and mNEGINFINITY is its negation, one above Int32.MinValue.
    ''' </summary>
    Private Const mINFINITY As Integer = 2147483647
    Private Const mNEGINFINITY As Integer = -2147483647

    Private Shared msConfigFilePath As String
    Public FormS8 As frmS8

    ''' <summary>
    ''' Set once, when the shared fields are initialized, to the user's temp folder.
    ''' </summary>
    Private Shared msPath As String = IO.Path.GetTempPath()
    Private Shared msProcSystemName As String = "proc"
    Private Shared msConvSystemName As String = "conv"
    Private Shared msModelName As String = "model"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns True only when the file parses and contains a SIMUL8XML element at any depth. On any
    ''' error, mxmlS8Document becomes Nothing.
    ''' </summary>
    Public Function ReadS8Xml(ByVal sFile As String) As Boolean
        Dim xmlDoc As XmlTextReader = Nothing

        On Error GoTo ErrorHandler
        mxmlS8Document = Nothing
        mxmlS8Document = New XmlDocument()
        xmlDoc = New XmlTextReader(sFile)
        ' Skips the XML declaration, comments and whitespace so the load starts at the root
        ' element.
        xmlDoc.MoveToContent()
        mxmlS8Document.Load(xmlDoc)
        xmlDoc.Close()
        If mxmlS8Document.GetElementsByTagName("SIMUL8XML").Count > 0 Then Return True
        ' The parsed document stays loaded here even though False is returned.
        Return False

ErrorHandler:
        ' Resume Next lets the Close call fail harmlessly if xmlDoc is still Nothing because the
        ' reader's constructor failed.
        On Error Resume Next
        xmlDoc.Close()
        mxmlS8Document = Nothing
        Return False

    End Function


#End Region


End Class
