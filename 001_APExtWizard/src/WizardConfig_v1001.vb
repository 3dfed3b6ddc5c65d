' Saves and restores the option check boxes and extension path of an APWizardMain_v1001 form in
' extwiz.cfg, an XML file beside the executable. WriteConfigFile stores each setting as an
' attribute of a single ConfigurationOptions root element. ReadConfigFile reads the attributes
' back by the same names through the private Get helpers, which fall back to a default when an
' attribute is missing or unconvertible. Both public methods swallow every exception, so a
' missing, locked or malformed file never interrupts the wizard. WizardConfig_v1003 and
' WizardConfig_v93 read and write the same file.
Imports System
Imports System.IO
Imports System.Xml

'/////////////////////////////////////////////////////////////////////////////
Public Class WizardConfig_v1001

    ''' <summary>
    ''' The constructor is private so the class cannot be instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        ' This class only contains utility functions
    End Sub

    Public Shared Sub ReadConfigFile(ByVal theMainform As APWizardMain_v1001)
        Dim aConfigFile As String
        Try
            ' The location follows the executable's folder, not the current working directory.
            aConfigFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "extwiz.cfg")
            If (File.Exists(aConfigFile)) Then
                Dim aDocument As XmlDocument = New XmlDocument
                Dim aNode As XmlElement
                Dim aCtr As Integer = 0

                ' Clearing the resolver keeps Load from fetching external DTDs or entities
                ' referenced by the file.
                aDocument.XmlResolver = Nothing
                aDocument.Load(aConfigFile)
                aNode = aDocument.DocumentElement()
                ' Each call supplies the value used when the attribute is absent: an empty path;
                ' InitFunc, Messages, ProjClass and ExpandASI off; VCProjFile, SUNMakeFile,
                ' UserExt, CustExt, Win32 and X64 on.
                theMainform.ExtensionPath = WizardConfig_v1001.GetStringAttribute(aNode, "ProjLoc", "")
                theMainform.chkInit.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "InitFunc", False)
                theMainform.chkMessage.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "Messages", False)
                theMainform.chkProjectClass.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "ProjClass", False)
                theMainform.chkVCProj.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "VCProjFile", True)
                theMainform.chkSUNMake.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "SUNMakeFile", True)
                theMainform.chkUserExt.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "UserExt", True)
                theMainform.chkCustExt.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "CustExt", True)
                theMainform.chkExpandASI.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "ExpandASI", False)
                theMainform.chkWin32.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "Win32", True)
                theMainform.chkx64.Checked = WizardConfig_v1001.GetBooleanAttribute(aNode, "X64", True)
            End If
        Catch
        End Try
    End Sub

    Public Shared Sub WriteConfigFile(ByVal theMainForm As APWizardMain_v1001)
        Dim aWriter As XmlTextWriter = Nothing
        Dim aConfigFile As String
        Try
            aConfigFile = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "extwiz.cfg")
            ' A Nothing encoding makes the writer emit UTF-8, and any existing file is replaced.
            aWriter = New XmlTextWriter(aConfigFile, Nothing)
            With aWriter
                .Indentation = 4
                .IndentChar = " "c
                .Formatting = System.Xml.Formatting.Indented
                .WriteStartDocument()
                .WriteComment("ZalvaNex AP Extension Wizard Configuration File")
                .WriteStartElement("ConfigurationOptions")
                ' Boolean.ToString writes True or False, which CBool in ReadConfigFile converts
                ' back, so each check box state survives the round trip.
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
                ' ProjLoc is written last but read first, because attribute order in the file does
                ' not matter to the reader.
                .WriteAttributeString("ProjLoc", theMainForm.ExtensionPath)
                .WriteEndElement()
                .WriteEndDocument()
            End With
        Catch ex As Exception
        Finally
            ' This runs whether or not writing succeeded, so the file handle is released. If the
            ' constructor threw, aWriter is still Nothing and this inner Try absorbs the resulting
            ' exception.
            Try
                aWriter.Flush()
                aWriter.Close()
            Catch e As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' A missing attribute makes the collection lookup yield Nothing, so reading Value throws, the
    ''' empty Catch absorbs it, and theDefault is returned.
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
    ''' CBool accepts True or False in any letter case, and numeric text where 0 gives False and any
    ''' other number True. Text such as yes throws, so theDefault is returned.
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
    ''' This follows the same pattern for integers: numeric text converts through CInt, while absent
    ''' or non-numeric text yields theDefault.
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
