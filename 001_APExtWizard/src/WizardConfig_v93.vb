' Keeps the option check boxes and extension path of an APWizardMain_v93 form in extwiz.cfg beside
' the executable, reading them at one point and writing them at another. WriteConfigFile emits a
' single ConfigurationOptions element carrying one attribute per option. ReadConfigFile maps those
' attributes back through private helpers that return a default for anything absent or
' unconvertible. This variant handles nine attributes and has no Win32 or X64 options. Its files
' therefore read back in WizardConfig_v1001 and WizardConfig_v1003 with both platforms checked by
' default, and Win32 and X64 written by those classes are ignored here and then dropped on the
' next save.
Imports System
Imports System.IO
Imports System.Xml

'/////////////////////////////////////////////////////////////////////////////
Public Class WizardConfig_v93

    ''' <summary>
    ''' The constructor is private because every member is Shared and the class is never
    ''' instantiated.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        ' This class only contains utility functions
    End Sub

    Public Shared Sub ReadConfigFile(ByVal theMainform As APWizardMain_v93)
        Dim aConfigFile As String
        Try
            ' The path is built from the executable's folder rather than the working directory.
            aConfigFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "extwiz.cfg")
            If (File.Exists(aConfigFile)) Then
                Dim aDocument As XmlDocument = New XmlDocument
                Dim aNode As XmlElement
                Dim aCtr As Integer = 0

                ' Setting the resolver to Nothing stops Load from retrieving external DTDs or
                ' entities.
                aDocument.XmlResolver = Nothing
                aDocument.Load(aConfigFile)
                aNode = aDocument.DocumentElement()
                ' The defaults apply only to missing or invalid attributes: an empty path,
                ' InitFunc, Messages, ProjClass and ExpandASI unchecked, and VCProjFile,
                ' SUNMakeFile, UserExt and CustExt checked.
                theMainform.ExtensionPath = WizardConfig_v93.GetStringAttribute(aNode, "ProjLoc", "")
                theMainform.chkInit.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "InitFunc", False)
                theMainform.chkMessage.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "Messages", False)
                theMainform.chkProjectClass.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "ProjClass", False)
                theMainform.chkVCProj.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "VCProjFile", True)
                theMainform.chkSUNMake.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "SUNMakeFile", True)
                theMainform.chkUserExt.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "UserExt", True)
                theMainform.chkCustExt.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "CustExt", True)
                theMainform.chkExpandASI.Checked = WizardConfig_v93.GetBooleanAttribute(aNode, "ExpandASI", False)
            End If
        Catch
        End Try
    End Sub

    Public Shared Sub WriteConfigFile(ByVal theMainForm As APWizardMain_v93)
        Dim aWriter As XmlTextWriter = Nothing
        Dim aConfigFile As String
        Try
            aConfigFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "extwiz.cfg")
            ' With a Nothing encoding the writer uses UTF-8, and an existing file is overwritten.
            aWriter = New XmlTextWriter(aConfigFile, Nothing)
            With aWriter
                .Indentation = 4
                .IndentChar = " "c
                .Formatting = System.Xml.Formatting.Indented
                .WriteStartDocument()
                .WriteComment("ZalvaNex AP Extension Wizard Configuration File")
                .WriteStartElement("ConfigurationOptions")
                ' Boolean.ToString produces True or False, which CBool in ReadConfigFile parses
                ' back to the same state.
                .WriteAttributeString("InitFunc", theMainForm.chkInit.Checked.ToString())
                .WriteAttributeString("Messages", theMainForm.chkMessage.Checked.ToString())
                .WriteAttributeString("ProjClass", theMainForm.chkProjectClass.Checked.ToString())
                .WriteAttributeString("VCProjFile", theMainForm.chkVCProj.Checked.ToString())
                .WriteAttributeString("SUNMakeFile", theMainForm.chkSUNMake.Checked.ToString())
                .WriteAttributeString("UserExt", theMainForm.chkUserExt.Checked.ToString())
                .WriteAttributeString("CustExt", theMainForm.chkCustExt.Checked.ToString())
                .WriteAttributeString("ExpandASI", theMainForm.chkExpandASI.Checked.ToString())
                ' The reader fetches ProjLoc first, but it looks attributes up by name, so this
                ' position in the file has no effect.
                .WriteAttributeString("ProjLoc", theMainForm.ExtensionPath)
                .WriteEndElement()
                .WriteEndDocument()
            End With
        Catch ex As Exception
        Finally
            ' Closing runs even after a failure, which releases the file. If the writer was never
            ' created, the resulting exception is caught and ignored here.
            Try
                aWriter.Flush()
                aWriter.Close()
            Catch e As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The lookup yields Nothing for a missing attribute, so accessing Value throws and theDefault
    ''' is returned instead.
    ''' </summary>
    Private Shared Function GetStringAttribute(ByVal theNode As XmlElement, _
                                            ByVal theAttName As String, _
                                            ByVal theDefault As String) As String
        Try
            Return theNode.Attributes(theAttName).Value
        Catch
        End Try

        Return theDefault
    End Function

    ''' <summary>
    ''' Text that CBool cannot convert, such as an empty value, throws and produces theDefault;
    ''' True, False and numbers convert.
    ''' </summary>
    Private Shared Function GetBooleanAttribute(ByVal theNode As XmlElement, _
                                                ByVal theAttName As String, _
                                                ByVal theDefault As Boolean) As Boolean
        Try
            Return CBool(theNode.Attributes(theAttName).Value)
        Catch
        End Try

        Return theDefault
    End Function

    ''' <summary>
    ''' This mirrors the Boolean helper using CInt, returning theDefault for absent or non-numeric
    ''' text.
    ''' </summary>
    Private Shared Function GetIntegerAttribute(ByVal theNode As XmlElement, _
                                                ByVal theAttName As String, _
                                                ByVal theDefault As Integer) As Integer
        Try
            Return CInt(theNode.Attributes(theAttName).Value)
        Catch
        End Try

        Return theDefault
    End Function

End Class
