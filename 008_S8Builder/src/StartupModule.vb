' Starts the program either as an interactive dialog or as a command-line converter. With no
' arguments it shows the frmS8 form modally and returns 0. Otherwise it reads the -s (source XML)
' and -d (destination) switches, derives an output folder and base filename, creates that folder,
' and calls Convert2Amod on the same form instance, which records failures in its ErrorCode. The
' process then ends through Environment.Exit with the value from CheckForErrors.
Option Strict On
Option Explicit On
Imports System.Diagnostics
Imports System.Windows
Imports Microsoft.VisualBasic

Module StartupModule
    Private Const mINVALID_FILEDOESNOTEXIST As Integer = 1

    <STAThread()>
    Function Main(ByVal CmdArgs() As String) As Integer


        Dim Shell As New frmS8
        Dim blc, opc As Integer
        Dim dest As String = ""
        Dim root As String = ""
        Dim filename As String = ""
        Dim source As String = ""
        Dim temp As String()
        ' From here on any runtime error is skipped silently; the Err.Clear/Err.Number pair around
        ' CreateDirectory is the only point where a failure is checked.
        On Error Resume Next

        'make us EXTREMELY international
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-us")
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-us")

        'hanlde the command line
        If CmdArgs.Length = 0 Then
            Shell.ShowDialog()
            Return 0
        End If

        ' Loop through the command line
        Dim i As Integer
        ' A switch given as the last argument has no value and is ignored; if a switch is
        ' repeated, the later value wins.
        For i = 0 To CmdArgs.Length - 1
            ' Destination switch
            If CmdArgs(i) = "-d" Then
                ' Destination path
                If i < CmdArgs.Length - 1 Then
                    dest = CmdArgs(i + 1)
                End If
            End If

            If CmdArgs(i) = "-s" Then
                ' Source file (xml)
                If i < CmdArgs.Length - 1 Then
                    source = CmdArgs(i + 1)
                End If
            End If
        Next

        ' let's check for errors as much as we can

        If System.IO.File.Exists(source) = False Then
            Shell.ErrorCode = frmS8.Error.Source
        Else
            If dest.Length > 0 Then
                ' InStrRev is 1-based: for "C:\out\result.xml" blc is 7, so root is "C:\out" and
                ' filename is "result.xml". With no backslash blc is 0, root becomes the current
                ' directory and filename is the whole string.
                blc = InStrRev(dest, "\")
                root = If(blc > 0, dest.Substring(0, blc - 1), System.IO.Directory.GetCurrentDirectory())
                filename = dest.Substring(blc)
                temp = filename.Split(New Char() {"."c})
                ' Only the text before the first dot is kept, so "a.b.xml" becomes "a".
                filename = temp(0)
            Else
                ' Without -d the output goes beside the source, using the source's base name.
                blc = InStrRev(source, "\")
                root = If(blc > 0, source.Substring(0, blc - 1), System.IO.Directory.GetCurrentDirectory())
                filename = source.Substring(blc)
                temp = filename.Split(New Char() {"."c})
                filename = temp(0)
            End If

            Err.Clear()
            System.IO.Directory.CreateDirectory(root)

            If Err.Number <> 0 Then
                Shell.ErrorCode = frmS8.Error.Destination
            End If
        End If

        ' everything checks out, let's run it.
        If Shell.ErrorCode = frmS8.Error.None Then
            Shell.Convert2Amod(source, root, filename, "sdxarc")
        End If

        'since we ran from the command line, clean up
        Environment.Exit(Shell.CheckForErrors)

        Return 0

    End Function

End Module
