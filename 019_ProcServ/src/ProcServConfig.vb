Option Compare Text

Imports System.IO
Imports System.Xml

''' <summary>
''' The server's settings, kept in procserv.cfg (XML) beside the program: port, retries, log file,
''' execution folder and the machines that may connect. They are read once, at first use.
''' </summary>
Public Class ProcServConfig
    ''' <summary>
    ''' These defaults stay in effect when procserv.cfg is missing or leaves an element out.
    ''' </summary>
    Public Shared Port As Integer = 5000
    Public Shared RetryCount As Integer = 5
    Public Shared SaveLog As Boolean = False
    Public Shared LogFileName As String = String.Empty
    Public Shared ExecutionPath As String = String.Empty
    Public Shared ConnectFromAll As Boolean = False
    Public Shared SelectedMachines As New List(Of String)
    Public Shared MachineHistory As New List(Of String)

    ''' <summary>
    ''' Runs once, before the first use of any shared member, so the settings are loaded before the
    ''' server or setup form reads them.
    ''' </summary>
    Shared Sub New()
        ReadXML()
    End Sub

    Public Shared ReadOnly Property ConfigFileName() As String
        Get
            ' Placed beside the assembly, not in the current folder.
            Return Path.Combine(Path.GetDirectoryName(GetType(ProcServConfig).Assembly.Location), "procserv.cfg")
        End Get
    End Property

    Public Shared ReadOnly Property ConfigFileExists() As Boolean
        Get
            Return File.Exists(ConfigFileName)
        End Get
    End Property

    ''' <summary>
    ''' Empties both the allowed machines and their history; the setup form adds back the ones it
    ''' shows.
    ''' </summary>
    Public Shared Sub ClearAllMachines()
        ' Used before the form adds back the entries it shows, so names removed there do not
        ' survive a save.
        SelectedMachines.Clear()
        MachineHistory.Clear()
    End Sub

    Public Shared Sub AddMachine(ByVal theName As String)
        ' List.Contains compares case-sensitively, so names that differ only in case are kept as
        ' separate entries.
        If Not SelectedMachines.Contains(theName) Then SelectedMachines.Add(theName)
    End Sub

    Public Shared Sub AddMachineHistory(ByVal theName As String)
        If Not MachineHistory.Contains(theName) Then MachineHistory.Add(theName)
    End Sub

    Public Shared Function WriteXML() As Boolean
        Try
            Dim theSettings As New XmlWriterSettings()
            theSettings.Indent = True
            ' XmlWriter.Create replaces any existing file, so the file holds exactly the current
            ' settings.
            Using theWriter As XmlWriter = XmlWriter.Create(ConfigFileName, theSettings)
                theWriter.WriteStartElement("ProcServ")
                theWriter.WriteElementString("Port", Port.ToString())
                theWriter.WriteElementString("RetryCount", RetryCount.ToString())
                ' Boolean.ToString writes True or False, which CBool reads back in ReadXML.
                theWriter.WriteElementString("SaveLog", SaveLog.ToString())
                theWriter.WriteElementString("LogFileName", LogFileName)
                theWriter.WriteElementString("ExecutionPath", ExecutionPath)
                theWriter.WriteElementString("ConnectFromAll", ConnectFromAll.ToString())
                ' One element per name, in list order; ReadXML rebuilds both lists from these
                ' repeated elements.
                For Each theName As String In SelectedMachines
                    theWriter.WriteElementString("Machine", theName)
                Next
                For Each theName As String In MachineHistory
                    theWriter.WriteElementString("History", theName)
                Next
                theWriter.WriteEndElement()
            End Using
            Return True
        Catch ex As Exception
            ' Failure is shown to the user and reported as False, not thrown.
            MsgBox("The server initialization file " & ConfigFileName & " could not be written." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Process Server")
            Return False
        End Try
    End Function

    Public Shared Sub ReadXML()
        ' With no file, the current values and lists stay as they are.
        If Not ConfigFileExists Then Return
        ' Cleared so that reading again does not duplicate names; scalar settings absent from the
        ' file keep their previous values.
        SelectedMachines.Clear()
        MachineHistory.Clear()
        Try
            Dim theDoc As New XmlDocument()
            theDoc.Load(ConfigFileName)
            ' Unknown elements are ignored. If a value fails to convert, reading stops there:
            ' earlier settings stay applied and later ones are not read.
            For Each theNode As XmlNode In theDoc.DocumentElement.ChildNodes
                Select Case theNode.Name
                    Case "Port" : Port = CInt(theNode.InnerText)
                    Case "RetryCount" : RetryCount = CInt(theNode.InnerText)
                    Case "SaveLog" : SaveLog = CBool(theNode.InnerText)
                    Case "LogFileName" : LogFileName = theNode.InnerText
                    Case "ExecutionPath" : ExecutionPath = theNode.InnerText
                    Case "ConnectFromAll" : ConnectFromAll = CBool(theNode.InnerText)
                    Case "Machine" : AddMachine(theNode.InnerText)
                    Case "History" : AddMachineHistory(theNode.InnerText)
                End Select
            Next
        Catch ex As Exception
            ' A read failure is reported to the user, and the server carries on with whatever
            ' values were set.
            MsgBox("The server initialization file " & ConfigFileName & " could not be read." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Process Server")
        End Try
    End Sub
End Class
