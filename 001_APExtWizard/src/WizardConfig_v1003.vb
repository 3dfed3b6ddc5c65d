' Persists the option check boxes and extension path of an APWizardMain form to extwiz.cfg in the
' executable's folder, and loads them back. The writer puts each setting on one
' ConfigurationOptions element as an attribute named after the option. The reader looks up those
' attribute names and converts them through the private Get helpers, which substitute defaults for
' absent or unparsable values. Errors are swallowed in both directions, so settings are best
' effort and never stop the wizard. The same file and attribute names are used by
' WizardConfig_v1001 and WizardConfig_v93, so a file saved by any of them can be read by the
' others.
Imports System
Imports System.IO
Imports System.Xml

'/////////////////////////////////////////////////////////////////////////////
Public Class WizardConfig_v1003

    ''' <summary>
    ''' The constructor is private because all members are Shared, so no instance is ever needed.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        ' This class only contains utility functions
    End Sub

    Public Shared Sub ReadConfigFile(ByVal theMainform As APWizardMain)
        Dim aConfigFile As String
        Try
            ' The file is placed next to the running executable, independent of the current
            ' directory.
            aConfigFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "extwiz.cfg")
            If (File.Exists(aConfigFile)) Then
                Dim aDocument As XmlDocument = New XmlDocument
                Dim aNode As XmlElement
                Dim aCtr As Integer = 0

                ' Without a resolver, Load does not follow external DTD or entity references in
                ' the file.
                aDocument.XmlResolver = Nothing
                aDocument.Load(aConfigFile)
                aNode = aDocument.DocumentElement()
                ' When an attribute is missing, InitFunc, Messages, ProjClass and ExpandASI
                ' default to unchecked, the other six options to checked, and ProjLoc to an empty
                ' path. A file written by WizardConfig_v93 lacks Win32 and X64, so both come back
                ' checked.
                theMainform.ExtensionPath = WizardConfig_v1003.GetStringAttribute(aNode, "ProjLoc", "")
                theMainform.chkInit.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "InitFunc", False)
                theMainform.chkMessage.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "Messages", False)
                theMainform.chkProjectClass.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "ProjClass", False)
                theMainform.chkVCProj.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "VCProjFile", True)
                theMainform.chkSUNMake.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "SUNMakeFile", True)
                theMainform.chkUserExt.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "UserExt", True)
                theMainform.chkCustExt.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "CustExt", True)
                theMainform.chkExpandASI.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "ExpandASI", False)
                theMainform.chkWin32.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "Win32", True)
                theMainform.chkx64.Checked = WizardConfig_v1003.GetBooleanAttribute(aNode, "X64", True)
            End If
        Catch
        End Try
    End Sub

    Public Shared Sub WriteConfigFile(ByVal theMainForm As APWizardMain)
        Dim aWriter As XmlTextWriter = Nothing
        Dim aConfigFile As String
        Try
            aConfigFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "extwiz.cfg")
            ' Passing Nothing as the encoding makes the writer produce UTF-8, and the target file
            ' is created or overwritten.
            aWriter = New XmlTextWriter(aConfigFile, Nothing)
            With aWriter
                .Indentation = 4
                .IndentChar = " "c
                .Formatting = System.Xml.Formatting.Indented
                .WriteStartDocument()
                .WriteComment("ZalvaNex AP Extension Wizard Configuration File")
                .WriteStartElement("ConfigurationOptions")
                ' Each value is written as the text True or False, which CBool in the reader turns
                ' back into the same Boolean.
                .WriteAttributeString("InitFunc", theMainForm.chkInit.Checked.ToString())
                .WriteAttributeString("Messages", theMainForm.chkMessage.Checked.ToString())
                .WriteAttributeString("ProjClass", theMainForm.chkProjectClass.Checked.ToString())
                .WriteAttributeString("VCProjFile", theMainForm.chkVCProj.Checked.ToString())
                .WriteAttributeString("SUNMakeFile", theMainForm.chkSUNMake.Checked.ToString())
                .WriteAttributeString("UserExt", theMainForm.chkUserExt.Checked.ToString())
                .WriteAttributeString("CustExt", theMainForm.chkCustExt.Checked.ToString())
                .WriteAttributeString("ExpandASI", theMainForm.chkExpandASI.Checked.ToString())
                .WriteAttributeString("Win32", theMainForm.chkWin32.Checked.ToString())
                .WriteAttributeString("X64", theMainForm.chkx64.Checked.ToString())
                ' The attribute names written here must match those read in ReadConfigFile
                ' exactly, or the saved value is silently replaced by the default.
                .WriteAttributeString("ProjLoc", theMainForm.ExtensionPath)
                .WriteEndElement()
                .WriteEndDocument()
            End With
        Catch ex As Exception
        Finally
            ' The Finally block closes the file whatever happened above. When construction of the
            ' writer failed, aWriter is Nothing and the surrounding Try absorbs the exception
            ' raised here.
            Try
                aWriter.Flush()
                aWriter.Close()
            Catch e As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' An absent attribute gives Nothing from the lookup; reading its Value then throws, and the
    ''' empty Catch turns that into theDefault.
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
    ''' For example, True, false, 0 and 1 convert, the last two giving False and True, whereas text
    ''' such as on throws and falls back to theDefault.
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
    ''' An attribute holding numeric text converts through CInt, and anything missing or non-numeric
    ''' yields theDefault.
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
