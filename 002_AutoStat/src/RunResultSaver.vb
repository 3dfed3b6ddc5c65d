Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System.IO

' In the applications layer, there is the capacity to save the results of a run.
Public MustInherit Class RunResultSaver
	Protected m_ErrorMessage As String = String.Empty
	Protected m_ReportSrcPath As String = String.Empty
	Protected m_FactorSrcPath As String = String.Empty
	Protected m_DestPath As String = String.Empty

	' This version of SaveResults doesn't hold responsibility for setting the run object
	' to an error case; it simply returns False in the case of failure.  The epectation is
	' that callers will set the run object accordingly.
	Public MustOverride Function SaveResults(ByVal thisRun As Run, ByVal theExec As RunExecutor) As Boolean

	Public Sub New()
		' place holder default constructor - do nothing
	End Sub

	Public ReadOnly Property ErrorMessage() As String
		Get
			Return m_ErrorMessage
		End Get
	End Property

	''' <summary>
	''' Takes the source from the report folder when IsReport is true, otherwise from the factor
	''' folder. Throws NotSupportedException if the source is missing. DoCopy copies with overwrite,
	''' otherwise the file is moved. For autostat.def, apretval.err is also copied from the bin
	''' folder under ASIEnvVar when it exists.
	''' </summary>
	Public Sub CopyFile(ByVal theFileName As String, ByVal DoCopy As Boolean, ByVal IsReport As Boolean)
		Dim srcPath As String
		Dim dstPath As String

		If theFileName = "autostat.def" Then
			Dim apretvalPath As String = System.IO.Path.Combine(System.IO.Path.Combine(ASEnvironment.ASIEnvVar, "bin"), "apretval.err")

			If File.Exists(apretvalPath) Then
				File.Copy(apretvalPath, System.IO.Path.Combine(m_DestPath, "apretval.err"), True)
			End If
		End If

		srcPath = CStr(IIf(IsReport, System.IO.Path.Combine(m_ReportSrcPath, theFileName), System.IO.Path.Combine(m_FactorSrcPath, theFileName)))
        dstPath = System.IO.Path.Combine(m_DestPath, theFileName)

		If Not File.Exists(srcPath) Then
			Throw New NotSupportedException("The file """ + System.IO.Path.GetFileName(srcPath) + """ does not exist.")
		End If

		' File.Move throws if the destination exists, so it is deleted before a move.
		If Not DoCopy AndAlso File.Exists(dstPath) Then
			File.Delete(dstPath)
		End If

		Dim gzippedFileName As String
		gzippedFileName = dstPath + ".gz"

		' A .gz file next to the destination is deleted in both copy and move modes.
		If File.Exists(gzippedFileName) Then
			File.Delete(gzippedFileName)
		End If

		If DoCopy Then
			File.Copy(srcPath, dstPath, True)
		Else
			File.Move(srcPath, dstPath)
		End If
	End Sub
End Class
