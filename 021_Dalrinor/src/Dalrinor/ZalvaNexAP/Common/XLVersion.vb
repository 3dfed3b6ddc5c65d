Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Common
    Public NotInheritable Class XLVersion

        ' These double values are used any place we're going to compare against
        ' the version of Excel.  I'd prefer to only have these values once
        ' (and only in code), so I don't need to worry about multiple matches.
        ' Additionally, we don't need if/then/else blocks to determine the proper
        ' version of Excel when we need to call Excel methods based on the
        ' version number.
        ' The indexes are as follows:
        '   0 = Excel 2000
        '   1 = Excel XP
        '   2 = Excel 2003
        '   3 = Excel 2007
        '   4 = Excel 2010
        '   5 = Excel 2013
        '   6 = first unsupported (newer) version
        Private Shared ReadOnly dVersion() As Double = {9.0, 10.0, 11.0, 12.0, 14.0, 15.0, 16.0}
        ''' <summary>
        ''' This has one entry fewer than dVersion, because dVersion(6) is only an upper bound.
        ''' Indexes in the two arrays must stay aligned.
        ''' </summary>
        Private Shared ReadOnly sVersion() As String = {"2000", "XP", "2003", "2007", "2010", "2013"}
        Private Shared WarnedForUnsupportedXLVersion As Boolean = False

        Public Shared ReadOnly Property ForXMD() As Double
            Get
                ' ForXMD is 11.0 and ForXMDX is 12.0.
                Return dVersion(2)
            End Get
        End Property
        Public Shared ReadOnly Property ForXMDX() As Double
            Get
                Return dVersion(3)
            End Get
        End Property

        Public Shared Function SupportedVersions() As String
            Dim vers As String = String.Empty

            For Each V As String In sVersion
                If vers = String.Empty Then vers = V Else vers += ", " & V
            Next

            Dim lastComma As Integer = vers.LastIndexOf(",")

            ' Only the last comma becomes " or", giving "2000, XP, 2003, 2007, 2010 or 2013".
            ' Substring(lastComma + 1) keeps the leading space. A single entry has no comma and is
            ' returned unchanged.
            If lastComma > 0 Then vers = vers.Substring(0, lastComma) & " or" & vers.Substring(lastComma + 1)

            Return vers
        End Function


        Public Shared Function GetExcelNameForVersion(ByVal Version As String) As String
            Return GetExcelNameForVersion(ConvertExcelVersion(Version))
        End Function
        Public Shared Function GetExcelNameForVersion(ByVal Version As Double) As String
            Dim retval As String = String.Empty

            ' Each band is half-open. 13.0 falls in the 2007 band, while anything below 9.0 or
            ' from 16.0 up returns "version " and the number.
            If (Version >= dVersion(0) AndAlso Version < dVersion(1)) Then
                retval = sVersion(0)
            ElseIf (Version >= dVersion(1) AndAlso Version < dVersion(2)) Then
                retval = sVersion(1)
            ElseIf (Version >= dVersion(2) AndAlso Version < dVersion(3)) Then
                retval = sVersion(2)
            ElseIf (Version >= dVersion(3) AndAlso Version < dVersion(4)) Then
                retval = sVersion(3)
            ElseIf (Version >= dVersion(4) AndAlso Version < dVersion(5)) Then
                retval = sVersion(4)
            ElseIf (Version >= dVersion(5) AndAlso Version < dVersion(6)) Then
                retval = sVersion(5)
            Else
                retval = "version " + Version.ToString
            End If

            Return retval
        End Function

        Public Shared Function ConvertExcelVersion(ByVal Version As String) As Double
            ' A plain number such as "12.0" converts directly. Otherwise the text before the first
            ' dot is used, so "12.0.1" gives 12. Anything else, including a leading dot, gives
            ' 0.0.
            If IsNumeric(Version) Then
                Return CDbl(Version)
            ElseIf Version.IndexOf("."c) > 0 Then
                Dim Num As String = Version.Substring(0, Version.IndexOf("."c))

                If IsNumeric(Num) Then
                    Return CDbl(Num)
                End If
            End If
            Return 0.0
        End Function

        Public Shared Sub VerifyExcelVersionSupported(ByVal Type As APAddIn.AddInType, ByVal Version As String)
            VerifyExcelVersionSupported(Type, ConvertExcelVersion(Version))
        End Sub

        Public Shared Sub VerifyExcelVersionSupported(ByVal Type As APAddIn.AddInType, ByVal Version As Double)
            ' If the version number is given (and > 0) and less than version 2000,
            ' then we don't want to continue.
            If Version > 0 AndAlso Version < dVersion(0) Then
                WarnExcelTooOld(Version, Type)
            ElseIf Version >= dVersion(6) Then
                ' The version number is newer than the latest supported version.
                WarnExcelTooNew(Version, Type)
            End If
        End Sub

        Public Shared Function ExcelVersionAndModelDefinitionFileMatch(ByVal Filename As String, ByVal Version As String) As Boolean
            Return ExcelVersionAndModelDefinitionFileMatch(Filename, ConvertExcelVersion(Version))
        End Function
        Public Shared Function ExcelVersionAndModelDefinitionFileMatch(ByVal Filename As String, ByVal Version As Double) As Boolean
            ' Below 12.0, including an unparsed 0, the name must end in ".xmd", otherwise in
            ' ".xmdx". EndsWith here is case-sensitive.
            If Version < dVersion(3) Then Return Filename.EndsWith(".xmd")
            Return Filename.EndsWith(".xmdx")
        End Function

        Private Shared Sub WarnExcelTooOld(ByVal Version As Double, ByVal Type As APAddIn.AddInType)
            ' One flag covers both warnings, so only the first unsupported version seen in the
            ' process is reported.
            If Not WarnedForUnsupportedXLVersion Then
                MsgBox(APAddIn.Messages.ExcelTooOld(Version, Type), MsgBoxStyle.Exclamation, "Unsupported Version of Microsoft Excel")
                WarnedForUnsupportedXLVersion = True
            End If
        End Sub

        Private Shared Sub WarnExcelTooNew(ByVal Version As Double, ByVal Type As APAddIn.AddInType)
            If Not WarnedForUnsupportedXLVersion Then
                MsgBox(APAddIn.Messages.ExcelTooNew(Version, Type), MsgBoxStyle.Exclamation, "Unsupported Version of Microsoft Excel")
                WarnedForUnsupportedXLVersion = True
            End If
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
