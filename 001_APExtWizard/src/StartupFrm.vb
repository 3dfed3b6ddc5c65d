' Picks one wizard or project-upgrade dialog from the command-line arguments, shows it modally,
' then closes without ever appearing. Load sets upgrade mode on "UpgradeVCProjMode" and passes
' each dotted argument to GetConfiguration, which maps a version number to one of three
' configurations; the last valid version wins.
Imports System.Windows.Forms

Public Class StartupFrm

	Private Enum Config
		V93
		V1001
		Current
	End Enum

	Private Sub StartupFrm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Visible = False

		Dim frm As Form = Nothing
		Dim cfg As Config = Config.Current
		Dim vcproj As Boolean = False
		For Each s As String in Environment.GetCommandLineArgs
			If s = "UpgradeVCProjMode" Then
				vcproj = True
				' Arguments after the upgrade flag are not scanned, so a version has effect only
				' if it comes before the flag.
				Exit For
			End If
			If s.Contains(".") Then
				cfg = GetConfiguration(s, cfg)
			End If
		Next
		If vcproj Then
			Select Case cfg
				Case Config.V93
					frm = New APConvertProj_v93()
				Case Config.V1001
					frm = New APUpgradeVCProj_v1001()
				Case Else
					frm = New APUpgradeVCProj()
			End Select
		Else
			Select Case cfg
				Case Config.V93
					frm = New APWizardMain_v93()
				Case Config.V1001
					frm = New APWizardMain_v1001()
				Case Else
					frm = New APWizardMain()
			End Select
		End If

		If Not IsNothing(frm) Then
			frm.ShowDialog()
			frm.Dispose()
		End If

		Close()
	End Sub

	''' <summary>
	''' Any non-numeric part or a missing minor part returns theDefault. For example, "9.3" gives
	''' V93, "10.0.1" gives V1001, and "10.0.2" gives Current.
	''' </summary>
	Private Function GetConfiguration(ByVal theVersion As String, ByVal theDefault As Config) As Config
		Dim vers As String() = theVersion.Split(CType(".", Char))
		For Each s As String In vers
			If Not IsNumeric(s) Then
				Return theDefault
			End If
		Next
		Dim major As Integer
		Dim minor As Integer
		Dim build As Integer = 0
		Try
			major = CType(vers(0), Integer)
			minor = CType(vers(1), Integer)
			If vers.Length > 2 Then
				build = CType(vers(2), Integer)
			End If
			If major <= 9 Then
				Return Config.V93
			ElseIf major = 10 AndAlso minor = 0 AndAlso build < 2 Then
				Return Config.V1001
			End If
		Catch ex As Exception
			Return theDefault
		End Try
		Return Config.Current
	End Function

End Class
