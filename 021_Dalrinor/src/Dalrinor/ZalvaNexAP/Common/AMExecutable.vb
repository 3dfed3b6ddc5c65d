' Wraps one executable file path. The constructor reads the version string and named-run support,
' splits the version into dotted version and build fields, and records the platform from the file
' name. Path properties then resolve sibling tools in the same folder, and help files two folders
' up, preferring a 64-suffixed variant when the executable is x64 and that variant exists; each
' Has property checks the resolved path on disk. CompareVersion and CompareTo rank executables,
' and model version strings, against the parsed fields, with platform deciding before version.
Option Strict On
Option Explicit On

Imports System.IO

Imports ZalvaNexAP.Applications.SimAppsSharedDefs.Common

Namespace Dalrinor.ZalvaNexAP.Common

    ''' <summary>
    ''' Every field is set in New and every public member is read-only, so version and platform
    ''' reflect the file as it was at construction, while the Has properties and the x64 tool
    ''' lookups probe the disk on each read.
    ''' </summary>
    Public Class AMExecutable
        Implements IComparable

        ''' <summary>
        ''' Empty means no executable, and each path property then returns String.Empty and each Has
        ''' property False.
        ''' </summary>
        Private MyFileName As String = String.Empty
        Private MySupportsNamedRunsFlag As Boolean = False
        ''' <summary>
        ''' Stays "&lt;None&gt;" when the file did not exist at construction; that text is
        ''' non-numeric, so UseLatestAutoStat falls back to False and CompareTo sorts such entries
        ''' after numbered ones of the same platform.
        ''' </summary>
        Private MyVersion As String = "<None>"
        ''' <summary>
        ''' For "12.5 (3.1)" these become {"12","5"} and {"3","1"}; the {"0"} build default stands
        ''' when the version has no "(" part, because ParseVersion then leaves the build array
        ''' untouched.
        ''' </summary>
        Private MyVerFlds() As String = New String() {"0"}
        Private MyBldFlds() As String = New String() {"0"}
        ''' <summary>
        ''' Comes only from the file name suffix, matched case-insensitively, never from the file
        ''' contents.
        ''' </summary>
        Private m_IsX64 As Boolean = False

        Public Sub New(ByVal theExeFileName As String)

            MyFileName = theExeFileName
            m_IsX64 = theExeFileName.ToLower.EndsWith("am264.exe".ToLower)

            ' A missing file keeps the defaults, yet the fields are still parsed so comparisons
            ' work on "<None>".
            If (System.IO.File.Exists(theExeFileName)) Then
                MyVersion = AMVersion.GetVersion(theExeFileName)
                MySupportsNamedRunsFlag = AMVersion.SupportsNamedRuns(theExeFileName)
            End If
            ParseVersion(MyVersion, MyVerFlds, MyBldFlds)

        End Sub

        Public ReadOnly Property FileName() As String
            Get
                Return MyFileName
            End Get
        End Property

        Public ReadOnly Property Version() As String
            Get
                Return MyVersion
            End Get
        End Property

        ''' <summary>
        ''' ToString returns this, so the platform shows wherever the object is turned into text.
        ''' </summary>
        Public ReadOnly Property VersionWithPlatform() As String
            Get
                If (Me.IsX64) Then
                    Return MyVersion & " x64"
                Else
                    Return MyVersion
                End If
            End Get
        End Property

        Public ReadOnly Property SupportsNamedRuns() As Boolean
            Get
                Return (MySupportsNamedRunsFlag)
            End Get
        End Property

        ''' <summary>
        ''' Plain string equality of the two path strings, not a check that both name the same file
        ''' on disk.
        ''' </summary>
        Public ReadOnly Property IsSelected() As Boolean
            Get
                Return (FileName = AMEnvironment.SelectedAutoMod.FileName)
            End Get
        End Property

        ''' <summary>
        ''' "13.0" and "12.5" give True, "12.4" False. A non-numeric major field such as
        ''' "&lt;None&gt;" makes CInt throw, and a bare "12" with no minor field indexes past the
        ''' array; both land in the Catch and give False.
        ''' </summary>
        Private ReadOnly Property UseLatestAutoStat() As Boolean
            Get
                Try
                    Select Case CInt(MyVerFlds(0))
                        Case Is > 12
                            Return (True)
                        Case 12
                            Return (CInt(MyVerFlds(1)) >= 5)
                        Case Else
                            Return (False)
                    End Select
                Catch ex As Exception
                    Return (False)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The name tested follows UseLatestAutoStat, so an install holding only the other stat
        ''' tool reports False.
        ''' </summary>
        Public ReadOnly Property HasAutoStat() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(AutoStat))
            End Get
        End Property

        ''' <summary>
        ''' No 64-suffixed variant here; the version alone picks between autostat.exe and astat.exe,
        ''' and the path is returned whether or not the file exists.
        ''' </summary>
        Public ReadOnly Property AutoStat() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If UseLatestAutoStat Then
                        Return Path.Combine(Path.GetDirectoryName(MyFileName), "autostat.exe")
                    Else
                        Return Path.Combine(Path.GetDirectoryName(MyFileName), "astat.exe")
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Pattern shared by the tool properties below: for an x64 executable the 64-suffixed
        ''' sibling is used only if it exists, otherwise the plain name is returned unchecked; for
        ''' other executables the plain name is returned directly. Callers needing an existing file
        ''' use the matching Has property.
        ''' </summary>
        Public ReadOnly Property AutoView() As String
            Get
                If (MyFileName <> String.Empty) Then

                    If Me.IsX64 Then
                        Dim myAview64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "aview64.exe")
                        If System.IO.File.Exists(myAview64) Then
                            Return (myAview64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "aview.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "aview.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get

        End Property
        ''' <summary>
        ''' Re-resolves AutoView, so on x64 this can report True through the plain fallback when
        ''' only aview.exe exists.
        ''' </summary>
        Public ReadOnly Property HasAutoView() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(AutoView))
            End Get
        End Property

        Public ReadOnly Property ACE() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myACE64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "ace64.exe")
                        If System.IO.File.Exists(myACE64) Then
                            Return (myACE64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "ace.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "ace.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasACE() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(ACE))
            End Get
        End Property

        Public ReadOnly Property AMEdit() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myAMEdit64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "amedit64.exe")
                        If System.IO.File.Exists(myAMEdit64) Then
                            Return (myAMEdit64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "amedit.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "amedit.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasAMEdit() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(AMEdit))
            End Get
        End Property

        Public ReadOnly Property ASIConfig() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myAMConf64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "asiconf64.exe")
                        If System.IO.File.Exists(myAMConf64) Then
                            Return (myAMConf64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "asiconf.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "asiconf.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasASIConfig() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(ASIConfig))
            End Get
        End Property

        Public ReadOnly Property DTrace() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myDTrace64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "dtrace64.exe")
                        If System.IO.File.Exists(myDTrace64) Then
                            Return (myDTrace64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "dtrace.exe")
                        End If
                    Else
                        Return Path.Combine(Path.GetDirectoryName(MyFileName), "dtrace.exe")
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property GraphicsTool() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myAMRend64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "amrendutility64.exe")
                        If System.IO.File.Exists(myAMRend64) Then
                            Return (myAMRend64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "amrendutility.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "amrendutility.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasDTrace() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(DTrace))
            End Get
        End Property

        Public ReadOnly Property HasGraphicsTool() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(GraphicsTool))
            End Get
        End Property

        ''' <summary>
        ''' No platform variant: both platforms get the same ModelZip.exe from the executable's
        ''' folder.
        ''' </summary>
        Public ReadOnly Property ModelZip() As String
            Get
                If (MyFileName <> String.Empty) Then
                    Return (Path.Combine(Path.GetDirectoryName(MyFileName), "ModelZip.exe"))
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasModelZip() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(ModelZip))
            End Get
        End Property

        Public ReadOnly Property OPC() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myOPC64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "OPCUtility64.exe")
                        If System.IO.File.Exists(myOPC64) Then
                            Return (myOPC64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "OPCUtility.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "OPCUtility.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasOPC() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(OPC))
            End Get
        End Property

        ''' <summary>
        ''' Like ModelZip, one name serves both platforms.
        ''' </summary>
        Public ReadOnly Property ProcServ() As String
            Get
                If (MyFileName <> String.Empty) Then
                    Return (Path.Combine(Path.GetDirectoryName(MyFileName), "procserv.exe"))
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasProcServ() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(ProcServ))
            End Get
        End Property

        ''' <summary>
        ''' Climbs two folders from the executable, then into help: for D:\inst\bin\tool.exe the
        ''' folder used is D:\inst\help. For an executable directly in a drive root, the second
        ''' GetDirectoryName yields Nothing and Path.Combine throws ArgumentNullException.
        ''' </summary>
        Public ReadOnly Property AMHelp() As String
            Get
                If (MyFileName <> String.Empty) Then
                    Return (Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(MyFileName)), "help\automod.chm"))
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasAMHelp() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(AMHelp))
            End Get
        End Property

        ''' <summary>
        ''' Same two-level climb as AMHelp, into help\manuals.
        ''' </summary>
        Public ReadOnly Property AMWelcome() As String
            Get
                If (MyFileName <> String.Empty) Then
                    Return (Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(MyFileName)), "help\manuals\welcome.pdf"))
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasAMWelcome() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(AMWelcome))
            End Get
        End Property

        Public ReadOnly Property Text2HTML() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myHTML64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "html64.exe")
                        If System.IO.File.Exists(myHTML64) Then
                            Return (myHTML64)
                        Else
                            Return (Path.Combine(Path.GetDirectoryName(MyFileName), "html.exe"))
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "html.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasText2HTML() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(Text2HTML))
            End Get
        End Property

        Public ReadOnly Property GraphicsEdit() As String

            Get

                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myEdit64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "TemplateEditor64.exe")
                        If System.IO.File.Exists(myEdit64) Then
                            Return (myEdit64)
                        Else
                            Return (Path.Combine(Path.GetDirectoryName(MyFileName), "TemplateEditor.exe"))
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "TemplateEditor.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get

        End Property

        Public ReadOnly Property HasGraphicsEdit() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(GraphicsEdit))
            End Get
        End Property

        Public ReadOnly Property PathEdit() As String
            Get
                If (MyFileName <> String.Empty) Then
                    If Me.IsX64 Then
                        Dim myPathEdit64 As String = Path.Combine(Path.GetDirectoryName(MyFileName), "PathEditor64.exe")
                        If System.IO.File.Exists(myPathEdit64) Then
                            Return (myPathEdit64)
                        Else
                            Return Path.Combine(Path.GetDirectoryName(MyFileName), "PathEditor.exe")
                        End If
                    Else
                        Return (Path.Combine(Path.GetDirectoryName(MyFileName), "PathEditor.exe"))
                    End If
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property HasPathEdit() As Boolean
            Get
                Return ((MyFileName <> String.Empty) AndAlso IO.File.Exists(PathEdit))
            End Get
        End Property

        ''' <summary>
        ''' Has no Has counterpart and no platform variant; the returned path is not checked for
        ''' existence.
        ''' </summary>
        Public ReadOnly Property AModSetFileName() As String
            Get
                If (MyFileName <> String.Empty) Then
                    Return (Path.Combine(Path.GetDirectoryName(MyFileName), "amodset.cmd"))
                Else
                    Return (String.Empty)
                End If
            End Get
        End Property

        Public ReadOnly Property IsX64 As Boolean
            Get
                Return m_IsX64
            End Get
        End Property

        ''' <summary>
        ''' Gives the version with an " x64" suffix when the platform applies.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return VersionWithPlatform
        End Function

        ''' <summary>
        ''' Platform decides first: this x64 and the model not gives 1, the reverse gives -1,
        ''' whatever the versions. Identical strings give 0. Otherwise the model's fields go in as
        ''' Flds1 and this executable's as Flds2, so a positive result means the model's version is
        ''' higher: model "12.6" against "12.5 (3)" gives 1 at the second field. Build fields decide
        ''' only when the version fields tie.
        ''' </summary>
        Public Function CompareVersion(ByVal theModelVersion As String, ByVal theIsX64Flag As Boolean, Optional ByVal theOrderFlag As Boolean = False) As Integer

            If (Not Me.IsX64 = theIsX64Flag) Then
                If Me.IsX64 Then
                    Return (1)
                Else
                    Return (-1)
                End If
            End If
            If (theModelVersion = Version) Then
                Return (0)
            End If

            Dim myModelVerFlds() As String = Nothing
            ' Pre-set to {"0"} because ParseVersion writes the build array only when the string
            ' contains "(".
            Dim myModelBldFlds() As String = New String() {"0"}
            ParseVersion(theModelVersion, myModelVerFlds, myModelBldFlds)

            If (IsNothing(myModelVerFlds)) Then
                Return (1)
            End If
            Dim myResult As Integer = CompareVersionFields(myModelVerFlds, MyVerFlds, theOrderFlag)
            If (myResult <> 0) Then
                Return (myResult)
            End If
            Return (CompareVersionFields(myModelBldFlds, MyBldFlds, theOrderFlag))

        End Function

        ''' <summary>
        ''' Compares field by field. The shorter array is padded with "0", so "12.5" equals
        ''' "12.5.0". Fields are trimmed first. When a differing field is not numeric on either
        ''' side, the result is 1 whichever side it is on; with theOrderFlag (for sorting) a
        ''' non-numeric field ranks above a numeric one, and two non-numeric fields compare
        ''' ordinally. CInt throws OverflowException for numbers beyond Int32, and that exception is
        ''' not caught here.
        ''' </summary>
        Private Shared Function CompareVersionFields(ByVal Flds1() As String, ByVal Flds2() As String, ByVal theOrderFlag As Boolean) As Integer

            Dim myEndIndex As Integer = CInt(IIf(Flds1.Length > Flds2.Length, Flds1.Length, Flds2.Length))
            Dim myFld1 As String
            Dim myFld2 As String

            For I As Integer = 0 To myEndIndex - 1
                myFld1 = "0"
                myFld2 = "0"
                If (I < Flds1.Length) Then
                    myFld1 = Trim(Flds1(I))
                End If
                If (I < Flds2.Length) Then
                    myFld2 = Trim(Flds2(I))
                End If

                If (myFld1 <> myFld2) Then
                    If (IsNumeric(myFld1) AndAlso IsNumeric(myFld2)) Then
                        If (CInt(myFld1) < CInt(myFld2)) Then
                            Return (-1)
                        Else
                            Return (1)
                        End If
                    ElseIf (Not theOrderFlag) OrElse (IsNumeric(myFld2)) Then
                        Return (1)
                    ElseIf (IsNumeric(myFld1)) Then
                        Return (-1)
                    Else
                        ' Both sides non-numeric and different, so the sign is -1 or 1; "beta"
                        ' against "alpha" gives 1.
                        Return (Math.Sign(String.CompareOrdinal(myFld1, myFld2)))
                    End If
                End If

            Next

            Return (0)

        End Function

        ''' <summary>
        ''' Splits on every "(" but uses only the first two pieces: "12.5 (3.1)" gives version
        ''' {"12","5"} and build {"3","1"}. The version piece is trimmed of spaces, while the build
        ''' piece only loses trailing ")" characters; CompareVersionFields trims each field later.
        ''' Split returns at least one element, so theVerFlds is always assigned. theBldFlds is
        ''' assigned only when a "(" is present, and otherwise keeps the caller's value. A Nothing
        ''' version throws NullReferenceException.
        ''' </summary>
        Public Shared Sub ParseVersion(ByVal theVersion As String, ByRef theVerFlds() As String, ByRef theBldFlds() As String)

            Dim myFlds() As String = theVersion.Split(New Char() {"("c})
            If (myFlds.Length >= 2) Then
                theVerFlds = Trim(myFlds(0)).Split(New Char() {"."c})
                theBldFlds = myFlds(1).TrimEnd(New Char() {")"c}).Split(New Char() {"."c})
            ElseIf (myFlds.Length = 1) Then
                theVerFlds = Trim(myFlds(0)).Split(New Char() {"."c})
            End If

        End Sub

        ''' <summary>
        ''' Negating CompareVersion with theOrderFlag puts x64 executables before the others, and
        ''' within a platform versions ascend, so "12.4" comes before "12.5". A non-numeric version
        ''' such as "&lt;None&gt;" sorts after numbered ones. Another type in obj throws
        ''' InvalidCastException, and Nothing throws NullReferenceException at other.Version.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim other As AMExecutable = CType(obj, AMExecutable)
            CompareTo = CompareVersion(other.Version, other.IsX64, True) * -1
        End Function

    End Class

End Namespace
