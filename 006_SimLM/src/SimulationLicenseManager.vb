Option Strict On
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Public Class SimulationLicenseManager

    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Set while the list is changed in code so the selection handler ignores the resulting events.
    ''' </summary>
    Private m_UpdateInProgress As Boolean = False
    ''' <summary>
    ''' Set while fields are filled or cleared in code so each change does not revalidate.
    ''' </summary>
    Private m_SkipValidation As Boolean = False
    Private m_LicenseFileChanged As Boolean = False
    ''' <summary>
    ''' -1 means no drop target has been seen in the current drag.
    ''' </summary>
    Private m_DragIndex As Integer = -1
    ''' <summary>
    ''' This is the row whose values fill the input fields. It is Nothing when zero or several rows
    ''' are selected.
    ''' </summary>
    Private m_UserSelectedLicense As ListViewItem = Nothing
    ''' <summary>
    ''' Comment lines read from the file, kept verbatim so WriteLicenseFile can write them back.
    ''' </summary>
    Private m_LicenseFileComments As New List(Of String)
    ''' <summary>
    ''' Kept so a later click can bring the running query tool forward.
    ''' </summary>
    Private m_LSQProcess As Process = Nothing
    Private m_ProductID As SimulationProduct.ID = SimulationProduct.ID.Undefined
    ''' <summary>
    ''' Numeric key numbers from the command line; bound to cboKeyName for Key entries.
    ''' </summary>
    Private m_KeyList As New List(Of String)

    Public Sub New()
        ' This call is needed by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Initialized = True

        ' Enable/disable buttons according to whether the query tool and help file are installed.
        Me.btnLSQ.Enabled = SimulationProduct.LicServQueryInstalled
        Me.btnHelp.Enabled = SimulationProduct.HelpFileInstalled

        ' Initialize UI.
        Me.cboType.SelectedIndex = 0

        ' Parse command-line arguments from the arguments collection.
        Dim intArgumentFlag As Integer = 0

        ' Arguments are positional: product, then "s" or a "|"-separated key list, then version.
        ' Anything beyond the third is ignored.
        For Each arg As String In My.Application.CommandLineArgs
            ' We process only the first three args.
            Select Case intArgumentFlag
                Case 0
                    ' Parse the product code (AutoMod, ZalvaNex, AutoStat).
                    If (String.Compare(arg, Constants.AutoMod, True) = 0) Then
                        ' Any product argument other than AutoMod or AutoStat selects ZalvaNex.
                        Me.InitializeForSimulationProduct(SimulationProduct.ID.AutoMod)
                    ElseIf String.Compare(arg, Constants.AutoStat, True) = 0 Then
                        Me.InitializeForSimulationProduct(SimulationProduct.ID.AutoStat)
                    Else
                        Me.InitializeForSimulationProduct(SimulationProduct.ID.ZalvaNex)
                    End If

                    ' Product is specified, so enable OK button.
                    Me.btnOK.Enabled = True

                Case 1
                    ' Parse the type.
                    If arg = "s" Then
                        Me.cboType.SelectedIndex = 1            ' Lic Server
                    Else
                        ' This runs after case 0 has read the license file, so keys already in the
                        ' file can be skipped. The product argument must therefore come first.
                        Me.SetInitialKeyNumber(arg)             ' Key Number
                    End If

                Case 2
                    ' Parse the version.
                    Me.txtVersion.Text = arg

                Case Else
                    Exit For

            End Select

            intArgumentFlag = intArgumentFlag + 1
        Next
        Me.lblStatus.Text = String.Empty

        ' If product not set on startup, default to ZalvaNex.
        If (Me.m_ProductID = SimulationProduct.ID.Undefined) Then
            Me.InitializeForSimulationProduct(SimulationProduct.ID.ZalvaNex)
        End If

        ' Exit code stays -1 until the license file is written.
        Environment.ExitCode = -1

    End Sub

#Region " Properties "

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    Private Property UpdateInProgress() As Boolean
        Get
            Return m_UpdateInProgress
        End Get
        Set(ByVal value As Boolean)
            m_UpdateInProgress = value
        End Set
    End Property

    Private Property SkipValidation() As Boolean
        Get
            Return m_SkipValidation
        End Get
        Set(ByVal value As Boolean)
            m_SkipValidation = value
        End Set
    End Property

    Private Property LicenseFileChanged() As Boolean
        Get
            Return m_LicenseFileChanged
        End Get
        Set(ByVal value As Boolean)
            ' Setting the same value does nothing. So the False set after a fresh read leaves the
            ' status untouched and shows no "saved." text; only a True-to-False change reports the
            ' save.
            If (Me.m_LicenseFileChanged = value) Then Exit Property
            Me.m_LicenseFileChanged = value
            Me.btnApply.Enabled = value
            If (value OrElse (Me.txtFileName.Text = String.Empty)) Then
                Me.lblStatus.Text = String.Empty
            Else
                Me.lblStatus.Text = Path.GetFileName(Me.txtFileName.Text) & " saved."
            End If
        End Set
    End Property

#End Region

#Region " Utility Functions "

    ' Updates the span calculations for auth codes.
    Private Sub UpdateCheckSum(ByVal src As TextBox, ByVal dest As TextBox)
        Dim val As String
        Dim ck As Integer
        Dim k As Integer

        val = Trim(src.Text)
        If (val = String.Empty) Then
            dest.Text = String.Empty
            Exit Sub
        End If

        ck = 0
        For k = 0 To Len(val) - 1
            ' Each character code is weighted by its 1-based position, and the sum is reduced mod
            ' 1000 at every step, so the shown value is always 0 to 999. For "AB": 65*1 = 65, then
            ' 65 + 66*2 = 197.
            ck = ck + (Asc(val.Substring(k, 1)) * (k + 1))
            ck = ck Mod 1000
        Next k

        dest.Text = ck.ToString()
    End Sub

    ' Returns true if the license definition is valid.
    Private Function ValidLicenseDefinition(ByVal theVersion As String) As Boolean

        ' Check version.
        If (theVersion = Constants.Invalid) Then Return False

        Dim keyName As String = Trim(Me.cboKeyName.Text)

        ' If type is key, then the key name must be a number.
        If (Me.cboType.SelectedItem.ToString() = Constants.Key) Then
            If ((keyName <> String.Empty) AndAlso Not IsNumeric(keyName)) Then Return False
            If ((Trim(Me.txtAuth1.Text) = String.Empty) OrElse (Trim(Me.txtAuth2.Text) = String.Empty)) Then Return False
        Else

            ' If type is lic server, there must be at least a server name.
            If (keyName.Length = 0) Then Return False

        End If

        Return True
    End Function

    ' Sets the enabled property for the buttons used to add and update a license definition.
    Private Sub SetAddUpdateButtonsEnabledProperty()

        ' Validate the form.
        If (Me.SkipValidation) Then Exit Sub

        ' Parse the version.
        Dim version As String = Me.ParseVersion(Trim(Me.txtVersion.Text))

        ' An invalid version or definition disables both Add and Update.
        If Not Me.ValidLicenseDefinition(version) Then
            Me.btnAdd.Enabled = False
            Me.btnUpdate.Enabled = False
            Return
        End If

        ' Search the list view for a matching license definition.
        Dim matchedLDLVI As ListViewItem
        Dim exactMatch As Boolean = False
        Dim licDef As LicenseDef = Nothing

        matchedLDLVI = Me.GetMatchingLicenseDefLVI(version, exactMatch)
        If (Not IsNothing(matchedLDLVI)) Then
            licDef = CType(matchedLDLVI.Tag, LicenseDef)
        End If

        ' If we found a matching license def, disable (grey) the Add button.
        If Not IsNothing(licDef) Then

            ' See whether the found license def was selected by the user or just remains lingering in the listview.
            Me.btnAdd.Enabled = False
            If Not IsNothing(Me.m_UserSelectedLicense) Then
                If Me.m_UserSelectedLicense.Tag IsNot licDef Then
                    Me.btnUpdate.Enabled = False
                Else

                    ' A matching license def was found and the user has selected this one. Therefore
                    ' enable the Update button if the found license def is not the same as the selected one.
                    Me.btnUpdate.Enabled = Not exactMatch
                End If
            Else
                Me.btnUpdate.Enabled = False
            End If
        Else

            ' No matching license definition was found, so enable the Add button.
            Me.btnAdd.Enabled = True
            ' With no identity match, a selected row may be updated to take on the new type, key,
            ' version or module.
            Me.btnUpdate.Enabled = (Not IsNothing(Me.m_UserSelectedLicense))

        End If

    End Sub

    ' Parses the version out of the input value.
    Private Function ParseVersion(ByVal theVersion As String) As String
        Dim vers As String = String.Empty
        Dim majvers As Integer = 0
        Dim minvers As Integer = 0

        If (theVersion = String.Empty) Then Return vers

        ' Add decimal point if not there.
        If Not (theVersion.Contains(".")) Then
            ' A version typed without a dot gets one before its last digit, so "125" becomes
            ' "12.5" and "12" becomes "1.2".
            theVersion = theVersion.Substring(0, (theVersion.Length - 1)) & "." & theVersion.Substring(theVersion.Length - 1)
        End If

        ' Check string sizes.
        Dim versAry() As String = theVersion.Split(CChar("."))
        ' The dot is guaranteed by now, so versAry(1) exists. The five-digit limit keeps CInt
        ' below 100000, well inside Integer range.
        If ((Not IsNumeric(versAry(0))) OrElse (versAry(0).Length > 5) OrElse (versAry(1).Length > 5)) Then

            Return Constants.Invalid

        End If

        ' Validate major version number.
        majvers = CInt(versAry(0))

        Dim prodInfo As ProductInfo

        Select Case Me.m_ProductID
            Case SimulationProduct.ID.AutoMod

                ' If module is MTool, version must be 12.0 or greater.
                If (Me.cboModule.SelectedIndex >= 0) Then
                    prodInfo = CType(Me.cboModule.SelectedItem, ProductInfo)
                    If (prodInfo.Code <> 30) Then           ' 30=MTool. If not MTool, version must be at least 12.0
                        If majvers < 12 Then Return Constants.Invalid
                    End If
                Else
                    ' Product info not specified, so invalid version.
                    Return Constants.Invalid
                End If

            Case SimulationProduct.ID.ZalvaNex

                ' Version must be at least 10.0.
                If (majvers < 10) Then Return Constants.Invalid

            Case SimulationProduct.ID.AutoStat

                ' Version must be at least 5.0.
                If (majvers < 5) Then Return Constants.Invalid

        End Select

        ' Validate minor version number.
        If (versAry(1) = String.Empty) Then
            minvers = 0
        ElseIf IsNumeric(versAry(1)) Then
            minvers = CInt(versAry(1))
        Else
            Return Constants.Invalid
        End If

        ' The result is rebuilt from integers, so leading zeros are dropped ("012.0" gives "12.0")
        ' and "12." gives "12.0". Matching against list items therefore compares this normalized
        ' form.
        vers = majvers.ToString() & "." & minvers.ToString()

        Return vers
    End Function

    ' Gets the LV item for the LicenseDef matching the specified version.
    Private Function GetMatchingLicenseDefLVI(ByVal theVersion As String) As ListViewItem
        ' This overload discards the exact-match flag.
        Dim retVal As Boolean
        Return Me.GetMatchingLicenseDefLVI(theVersion, retVal)
    End Function

    ' Gets the LV item for the LicenseDef matching the specified version.
    Private Function GetMatchingLicenseDefLVI(ByVal theVersion As String, ByRef theExactMatchFlag As Boolean) As ListViewItem
        Dim theType As String = Me.cboType.SelectedItem.ToString()
        Dim theKey As String = Trim(Me.cboKeyName.Text)
        Dim theModule As ProductInfo = CType(Me.cboModule.SelectedItem, ProductInfo)

        Dim lstItem As ListViewItem
        Dim licenseDef As LicenseDef

        For Each lstItem In Me.lstLicense.Items
            licenseDef = CType(lstItem.Tag, LicenseDef)
            ' The four-argument Equals decides whether an item is the same definition (type, key,
            ' version, module). ExactMatch also compares auth codes and comment, which tells
            ' Update whether anything changed.
            If (licenseDef.Equals(theType, theKey, theVersion, theModule)) Then
                theExactMatchFlag = licenseDef.ExactMatch(theType, theKey, theVersion, theModule, Trim(Me.txtAuth1.Text), Trim(Me.txtAuth2.Text), Trim(Me.txtComment.Text))
                Return lstItem
            End If
        Next

        Return Nothing
    End Function

    ' Clears the input controls.
    Private Sub ClearInputFields(ByVal theAddFlag As Boolean)
        ' Each field change fires a handler that revalidates. Callers validate once afterwards
        ' instead.
        Me.SkipValidation = True

        ' On Add for AutoMod, key name and version are kept; only auth codes and comment are
        ' cleared.
        If (theAddFlag = False) OrElse (Me.m_ProductID <> SimulationProduct.ID.AutoMod) Then
            Me.cboKeyName.Text = String.Empty
            Me.txtVersion.Text = String.Empty
        End If
        Me.txtAuth1.Text = String.Empty
        Me.txtAuth2.Text = String.Empty
        Me.txtComment.Text = String.Empty

        Me.SkipValidation = False
    End Sub

    ' Creates a license definition from the current contents of the input fields.
    Private Function CreateLicenseDef() As LicenseDef
        Dim licDef As New LicenseDef( _
            Me.cboType.SelectedItem.ToString(), _
            Trim(Me.cboKeyName.Text), _
            Me.ParseVersion(Trim(Me.txtVersion.Text)), _
            CType(Me.cboModule.SelectedItem, ProductInfo), _
            Trim(Me.txtAuth1.Text), _
            Trim(Me.txtAuth2.Text), _
            Trim(Me.txtComment.Text.Replace(vbTab, " ")) _
        )

        Return licDef
    End Function

    ' Updates the selection colors for the list view items.
    Private Sub UpdateListViewItemColors()

        Dim anyErrors As Boolean = False
        Dim lstViewItem As ListViewItem
        Dim licenseDef As LicenseDef

        For Each lstViewItem In Me.lstLicense.Items
            If lstViewItem.Selected Then
                lstViewItem.ForeColor = SystemColors.HighlightText
                lstViewItem.BackColor = SystemColors.Highlight
            Else
                lstViewItem.ForeColor = SystemColors.ControlText
                lstViewItem.BackColor = SystemColors.Window
            End If

            ' Check whether license file contains any errors.
            If Not anyErrors Then
                licenseDef = CType(lstViewItem.Tag, LicenseDef)
                If licenseDef.InError Then anyErrors = True
            End If
        Next lstViewItem

        ' If no errors, remove the state-image list from the list view so it won't show.
        If Not anyErrors AndAlso Not IsNothing(Me.lstLicense.StateImageList) Then
            Me.lstLicense.StateImageList = Nothing
        End If

    End Sub

    ' Launches the license server query program.
    Private Sub LaunchLicenseServerQuery(ByVal theExePath As String)

        Try
            ' A still-running query tool is brought to the front instead of starting a second
            ' copy. If that fails, a new one is started.
            If Not IsNothing(Me.m_LSQProcess) AndAlso Not Me.m_LSQProcess.HasExited Then

                ' If the lsq is still running, bring it back up.
                Try
                    SimulationProduct.ShowWindow(CInt(Me.m_LSQProcess.MainWindowHandle), 1)
                    AppActivate(Me.m_LSQProcess.Id)
                    Exit Sub
                Catch ex As Exception
                    ' Ignore the exception caught while showing/activating the LSQ window.  Just set the variable to nothing so that
                    ' we create a new window in the code below
                    Me.m_LSQProcess = Nothing
                End Try

            End If

            ' Create a new window.
            Dim startInfo As New ProcessStartInfo(theExePath)
            ' The tool starts in its own folder rather than this program's working directory.
            startInfo.WorkingDirectory = Path.GetDirectoryName(theExePath)

            Me.m_LSQProcess = New Process()
            Me.m_LSQProcess.StartInfo = startInfo
            Me.m_LSQProcess.Start()
        Catch ex As Exception
            MsgBox(Messages.CantLaunchLSQ(ex.Message), MsgBoxStyle.Critical, Messages.Title)
        End Try

    End Sub

    ' Sets key number according to what's in the license file. Typically, the first license key that's
    ' found in the file is selected. If there is more than one key in the file, each key that's found
    ' in sequence is used to set the initial selected key number that's not already in the file.
    Private Sub SetInitialKeyNumber(ByVal theKeys As String)

        Dim keyAry() As String = theKeys.Split(CChar("|"))

        For Each key As String In keyAry
            key = key.Trim()
            ' Blank and non-numeric entries are dropped, so m_KeyList holds only numeric key
            ' numbers.
            If (key.Trim() = String.Empty) OrElse Not IsNumeric(key) Then Continue For
            m_KeyList.Add(key)
        Next

        ' Exit if no keys were gathered from the command line.
        If m_KeyList.Count = 0 Then Exit Sub

        ' Iterate through the gathered key numbers, and look for the first one that is not
        ' already currently defined in the license file. Select it and return.
        Dim keyNum As String
        Dim exactMatch As Boolean
        Dim aKey As LicenseDef
        Dim lstItem As ListViewItem

        For Each keyNum In Me.m_KeyList
            exactMatch = False

            For Each lstItem In Me.lstLicense.Items
                aKey = CType(lstItem.Tag, LicenseDef)
                ' Only Key entries are compared; a server with the same name does not count as
                ' present.
                If (aKey.Type = Constants.Key) AndAlso (aKey.Name = keyNum) Then
                    exactMatch = True
                    Exit For
                End If
            Next lstItem

            ' If key was not already in the section we are updating, initialize key number to this value and exit.
            If Not exactMatch Then
                ' Going through -1 forces SelectedIndexChanged even when Key is already selected.
                ' That rebinds cboKeyName to m_KeyList before the key is picked below.
                Me.cboType.SelectedIndex = -1                               ' reset combo box
                Me.cboType.SelectedIndex = 0
                Me.cboKeyName.SelectedItem = keyNum
                Exit Sub
            End If
        Next

        ' Select the first key number to put into the currently selected section. 
        ' Note that the key selection drop-down should never be empty because a key exists in the license file.
        Me.cboKeyName.SelectedItem = Me.m_KeyList(0)

    End Sub

    ' Initializes the form for the specified simulation product.
    Private Sub InitializeForSimulationProduct(ByVal theSimProdID As SimulationProduct.ID)

        ' Set the product.
        Me.m_ProductID = theSimProdID

        ' Clear the listview.
        Me.lstLicense.BeginUpdate()
        ' Clearing items raises selection changes. The flag keeps the selection handler from
        ' touching the input fields meanwhile.
        Me.UpdateInProgress = True
        Me.lstLicense.Items.Clear()
        Me.UpdateInProgress = False
        Me.lstLicense.EndUpdate()

        ' Set module list and license-file name.
        Dim licName As String = String.Empty

        Select Case Me.m_ProductID
            Case SimulationProduct.ID.AutoMod
                Me.cboModule.DataSource = SimulationProduct.AutoModModules
                Me.lblProduct.Text = Me.lblProduct.Text & " " & SimulationProduct.AutoMod
                licName = SimulationProduct.AMLicFileName
            Case SimulationProduct.ID.ZalvaNex
                Me.cboModule.DataSource = SimulationProduct.ZalvaNexModules
                Me.lblProduct.Text = Me.lblProduct.Text & " " & SimulationProduct.ZalvaNex
                licName = SimulationProduct.APLicFileName
            Case SimulationProduct.ID.AutoStat
                Me.cboModule.DataSource = SimulationProduct.AutoStatModules
                Me.lblProduct.Text = Me.lblProduct.Text & " " & SimulationProduct.AutoStat
                licName = SimulationProduct.ASLicFileName
        End Select
        Me.cboModule.SelectedIndex = 0
        ' The module choice is disabled when the product offers only one module.
        Me.cboModule.Enabled = (Me.cboModule.Items.Count > 1)
        Me.txtFileName.Text = licName

        ' Reading the file also clears the input fields and the changed flag.
        Me.ReadLicenseFile()

    End Sub

#End Region

#Region " Event Handlers "

    Private Sub btnCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodes.Click
        Dim url As String = "mailto:"
        Select Case Me.m_ProductID
            Case SimulationProduct.ID.ZalvaNex
                url &= "zalvanex_support@vendor.example" & Constants.EmailSubject(SimulationProduct.ZalvaNex)
            Case SimulationProduct.ID.AutoStat
                url &= "automod_support@vendor.example" & Constants.EmailSubject("AutoStat")
            Case Else
                url &= "automod_support@vendor.example" & Constants.EmailSubject(SimulationProduct.AutoMod)
        End Select
        Try
            Process.Start(url)
        Catch ex As Exception
            MsgBox(Messages.CantLaunchEmail(ex.Message), MsgBoxStyle.Exclamation, Messages.Title)
        End Try
    End Sub

    Private Sub btnLSQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLSQ.Click

        ' Launch license server query.

        If (Me.m_ProductID = SimulationProduct.ID.ZalvaNex) AndAlso File.Exists(SimulationProduct.LicServQueryAP) Then
            LaunchLicenseServerQuery(SimulationProduct.LicServQueryAP)

        ElseIf (Me.m_ProductID <> SimulationProduct.ID.ZalvaNex) AndAlso File.Exists(SimulationProduct.LicServQueryAM) Then
            LaunchLicenseServerQuery(SimulationProduct.LicServQueryAM)

        ElseIf (File.Exists(SimulationProduct.LicServQueryAP)) Then
            LaunchLicenseServerQuery(SimulationProduct.LicServQueryAP)

        ElseIf (File.Exists(SimulationProduct.LicServQueryAM)) Then
            LaunchLicenseServerQuery(SimulationProduct.LicServQueryAM)

        End If

    End Sub

    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        ' ClearInputFields suppresses validation while clearing. The Exit below covers the
        ' transient -1 set in SetInitialKeyNumber, when SelectedItem is Nothing.
        Me.ClearInputFields(False)
        If (Me.cboType.SelectedIndex = -1) Then Exit Sub

        ' Initialize controls according to the type.
        If (Me.cboType.SelectedItem.ToString() = Constants.LicServer) Then

            ' Lic server. Display server name in place of the key name.
            Me.lblKeyName.Text = Constants.ServName

            ' Disable authorization code text boxes.
            Me.txtAuth1.Enabled = False
            Me.txtAuth2.Enabled = False
            Me.txtCkSum1.Enabled = False
            Me.txtCkSum2.Enabled = False

            ' Clear cboKeyName control's datasource and set its style so that it behaves as a text box.
            Me.cboKeyName.DataSource = Nothing
            ' Simple style lets the combo accept free text like a text box for server names.
            Me.cboKeyName.DropDownStyle = ComboBoxStyle.Simple
            Me.cboKeyName.Text = String.Empty
        Else

            ' Key. Display key number in dropdown combo box.
            Me.lblKeyName.Text = Constants.KeyNum

            ' Enable keys.
            Me.txtAuth1.Enabled = True
            Me.txtAuth2.Enabled = True
            Me.txtCkSum1.Enabled = True
            Me.txtCkSum2.Enabled = True

            ' Clear cboKeyName control's datasource.
            Me.cboKeyName.DataSource = Nothing

            If (Me.cboType.SelectedItem.ToString() = Constants.Key) Then

                ' If at least one key number was specified at app startup, populate dropdown combo box with collected keys and allow editing.
                ' Otherwise, do not allow editing.
                If (Me.m_KeyList.Count > 0) Then
                    Me.cboKeyName.DropDownStyle = ComboBoxStyle.DropDown
                    Me.cboKeyName.DataSource = Me.m_KeyList
                Else
                    Me.cboKeyName.DropDownStyle = ComboBoxStyle.Simple
                End If

            End If
        End If

        ' Validate form.
        Me.SetAddUpdateButtonsEnabledProperty()

    End Sub

    Private Sub cboModule_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboModule.SelectedIndexChanged
        ' Validate form.
        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub txtVersion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVersion.TextChanged
        ' Validate form.
        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub cboKeyName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeyName.TextChanged
        ' Validate the form.
        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub txtAuth1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAuth1.TextChanged
        Me.UpdateCheckSum(Me.txtAuth1, Me.txtCkSum1)
        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub txtAuth2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAuth2.TextChanged
        Me.UpdateCheckSum(Me.txtAuth2, Me.txtCkSum2)
        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub txtComment_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtComment.TextChanged
        ' Validate form.
        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub txtFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        ' Clear status label.
        Me.lblStatus.Text = String.Empty
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' Create a license definition object based on the current data.
        Dim licDef As LicenseDef = Me.CreateLicenseDef()

        ' Add the license definition to the listview.
        Me.lstLicense.BeginUpdate()
        Dim lstViewItem As New ListViewItem(licDef.Type)
        lstViewItem.SubItems.Add(licDef.ProductInfo.Name)
        lstViewItem.SubItems.Add(licDef.Name)
        lstViewItem.SubItems.Add(licDef.Version)
        lstViewItem.SubItems.Add(licDef.AuthCode1)
        lstViewItem.SubItems.Add(licDef.AuthCode2)
        lstViewItem.SubItems.Add(licDef.Comment)
        lstViewItem.Tag = licDef
        ' Index -1 shows no error icon for a definition entered through the form.
        lstViewItem.StateImageIndex = -1
        Me.lstLicense.Items.Add(lstViewItem)

        ' Update column widths.
        Me.UpdateInProgress = True
        ' UpdateInProgress keeps lstLicense_ItemSelectionChanged from reloading input fields while
        ' the selection is cleared.
        Me.lstLicense.SelectedItems.Clear()
        Me.m_UserSelectedLicense = Nothing
        Me.UpdateListViewItemColors()
        Dim header As ColumnHeader
        For Each header In Me.lstLicense.Columns
            ' A width of -2 sizes each column to fit both header and content.
            header.Width = -2
        Next
        Me.UpdateInProgress = False

        Me.lstLicense.EndUpdate()

        ' Mark the lic file as changed.
        Me.LicenseFileChanged = True

        ' Clear the input fields.
        Me.ClearInputFields(True)

        Me.SetAddUpdateButtonsEnabledProperty()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Me.UpdateInProgress = True

        ' Remove stays disabled until a new selection is made.
        Me.btnRemove.Enabled = False

        ' Mark the lic file as changed.
        Me.LicenseFileChanged = True

        ' Remove selected items from listview.
        Me.lstLicense.BeginUpdate()
        Dim lstViewItem As ListViewItem
        For Each lstViewItem In Me.lstLicense.SelectedItems
            Me.lstLicense.Items.Remove(lstViewItem)
        Next
        Me.UpdateListViewItemColors()
        Dim header As ColumnHeader
        For Each header In Me.lstLicense.Columns
            header.Width = -2
        Next header

        Me.lstLicense.EndUpdate()

        ' Clear input fields and reset state vars.
        Me.SkipValidation = True
        Me.cboKeyName.Text = String.Empty
        Me.txtVersion.Text = String.Empty
        Me.txtAuth1.Text = String.Empty
        Me.txtAuth2.Text = String.Empty
        Me.txtComment.Text = String.Empty
        Me.SkipValidation = False

        Me.m_UserSelectedLicense = Nothing
        Me.UpdateInProgress = False

        Me.SetAddUpdateButtonsEnabledProperty()

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        ' Find the LVI to be updated. If it was ever set, then it should still be available in the listview,
        ' although it is possible that a different LV item (as opposed to the originally found item) contains a
        ' license def that matches the one being updated. This occurs when a second lic def is dragged and dropped
        ' onto the first one. Since LV items are the objects that have been dragged and dropped positions, the
        ' originally found item might not be the one that is identified below.

        Dim lstViewItem As ListViewItem = Me.m_UserSelectedLicense
        ' Without a selected row, the item whose identity matches the inputs is updated instead.
        ' If none matches, nothing changes.
        If IsNothing(lstViewItem) Then
            lstViewItem = Me.GetMatchingLicenseDefLVI(Me.ParseVersion(Trim(Me.txtVersion.Text)))
        End If
        If IsNothing(lstViewItem) Then Exit Sub

        ' Create a license definition object based on the current data.
        Dim licDef As LicenseDef = Me.CreateLicenseDef()

        Me.lstLicense.BeginUpdate()

        ' Set properties of the LV item to be updated.
        lstViewItem.Tag = licDef
        lstViewItem.SubItems.Clear()
        ' The row is rebuilt in the same column order used by btnAdd_Click and ReadLicenseFile.
        lstViewItem.Text = licDef.Type
        lstViewItem.SubItems.Add(licDef.ProductInfo.Name)
        lstViewItem.SubItems.Add(licDef.Name)
        lstViewItem.SubItems.Add(licDef.Version)
        lstViewItem.SubItems.Add(licDef.AuthCode1)
        lstViewItem.SubItems.Add(licDef.AuthCode2)
        lstViewItem.SubItems.Add(licDef.Comment)
        lstViewItem.StateImageIndex = -1

        ' Update column widths.
        Me.UpdateListViewItemColors()
        Dim header As ColumnHeader
        For Each header In Me.lstLicense.Columns
            header.Width = -2
        Next header

        Me.lstLicense.EndUpdate()

        ' Mark the lic file as changed.
        Me.LicenseFileChanged = True

        ' Enable/disable buttons.
        Me.SetAddUpdateButtonsEnabledProperty()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Process.Start(SimulationProduct.HelpFileName)
        Catch ex As Exception
            MsgBox(Messages.CantOpenHelp(ex.Message), MsgBoxStyle.Exclamation, Messages.Title)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' If either of the Add or Update buttons are enabled, warn the user that coninuing with "OK" will
        ' result in the contents of the input fields not being added to the license list.
        If (Me.btnAdd.Enabled OrElse Me.btnUpdate.Enabled) Then
            Dim addOrUpdateFrm As New AddOrUpdateFrm(Me.btnAdd.Enabled, Me.btnUpdate.Enabled)
            Select Case addOrUpdateFrm.ShowDialog()
                Case Windows.Forms.DialogResult.OK      ' add
                    Me.btnAdd.PerformClick()
                Case Windows.Forms.DialogResult.Yes     ' update
                    Me.btnUpdate.PerformClick()
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If

        ' Mimic clicking Apply button.
        Me.btnApply.PerformClick()

        ' Close this form.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Close this form.
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        ' Write the license file.
        If Me.LicenseFileChanged Then
            ' The flag is cleared only after a successful write. After a failure, Apply stays
            ' enabled and closing prompts again.
            If Me.WriteLicenseFile() Then Me.LicenseFileChanged = False
        End If

    End Sub

    Private Sub lstLicense_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstLicense.DragDrop

        ' Handle dropped items.
        If Not e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection).ToString(), False) Then Exit Sub

        Dim dragItemIndex As Integer = -1
        Dim dragCount As Integer = 0

        ' The screen coordinates where the mouse button is released.
        Dim dragToPoint As Point = Me.lstLicense.PointToClient(New Point(e.X, e.Y))

        ' Get the items/index of the selected item collection and if necessary re-adjust the target drop index.
        Dim dropItem As ListViewItem = Me.lstLicense.GetItemAt(dragToPoint.X, dragToPoint.Y)
        ' A drop onto empty space below the items does nothing.
        If IsNothing(dropItem) Then Exit Sub
        dragItemIndex = dropItem.Index

        Dim dragItems As New List(Of ListViewItem)
        Dim lstViewItem As ListViewItem
        For Each lstViewItem In Me.lstLicense.SelectedItems

            ' Add each selected item to the list.
            dragItems.Add(lstViewItem)

            ' If the current index is smaller than the target/drop index, we can surely assume that it will be 
            ' removed from the list and all items with higher indexes will be decremented by one. 
            If (lstViewItem.Index < dragItemIndex) Then
                dragCount = dragCount + 1
            End If

            ' Remove the current item from the list.
            lstViewItem.Remove()
        Next

        ' Re-adjust the drop index according to the removed items located before the current drop index / position.
        If (dragCount > 0) Then
            ' This index shift places items after the target when dragging down and before it when
            ' dragging up. For [A,B,C,D,E], dragging B onto D gives count 1, index 3, and
            ' [A,C,D,B,E]. Dragging A and B onto D gives count 2, index 2, and [C,D,A,B,E].
            ' Dragging E onto B gives count 0, index 1, and [A,E,B,C,D].
            dragItemIndex = dragItemIndex - (dragCount - 1)
        End If

        ' Loop through added items again, and insert them to the new target-indexes.
        For Each lstViewItem In dragItems

            ' Insert the current item exactly after the drop index.
            Me.lstLicense.Items.Insert(dragItemIndex, lstViewItem)
            dragItemIndex = dragItemIndex + 1

        Next

        Me.LicenseFileChanged = True

    End Sub

    Private Sub lstLicense_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstLicense.DragEnter
        ' Specifies the dragging type [in our case move-effect].
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub lstLicense_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstLicense.DragOver

        Dim dragToItem As ListViewItem = Me.lstLicense.GetItemAt(Me.lstLicense.PointToClient(New Point(e.X, e.Y)).X, _
                                                            Me.lstLicense.PointToClient(New Point(e.X, e.Y)).Y)

        ' The last target index is remembered so EnsureVisible runs only when the pointer reaches
        ' a new item.
        If Not IsNothing(dragToItem) AndAlso (dragToItem.Index <> Me.m_DragIndex) Then

            ' Make sure the item to drop on is visible.
            dragToItem.EnsureVisible()

            ' Saves the current drop index/position(as item index).
            Me.m_DragIndex = dragToItem.Index

        End If

    End Sub

    Private Sub lstLicense_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstLicense.ItemDrag

        ' Reset the current drop index.
        Me.m_DragIndex = -1

        ' Sets and starts the drop process.
        Me.DoDragDrop(Me.lstLicense.SelectedItems, DragDropEffects.Move)

    End Sub

    Private Sub lstLicense_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstLicense.ItemSelectionChanged

        If Me.UpdateInProgress Then Exit Sub

        ' Loading fields from the selected row fires several change events; validation runs once
        ' at the end.
        Me.SkipValidation = True

        ' Fields are loaded only for a single selection. With none or several, there is no row for
        ' Update to target.
        If (Me.lstLicense.SelectedItems.Count = 1) Then
            Me.m_UserSelectedLicense = Me.lstLicense.SelectedItems(0)
            Dim licDef As LicenseDef = CType(Me.m_UserSelectedLicense.Tag, LicenseDef)
            ' Type must be set before the other fields. A type change fires
            ' cboType_SelectedIndexChanged, which clears the inputs and rebinds cboKeyName.
            Me.cboType.SelectedItem = licDef.Type
            Me.cboKeyName.Text = licDef.Name
            Me.cboModule.SelectedItem = licDef.ProductInfo
            Me.txtVersion.Text = licDef.Version
            Me.txtAuth1.Text = licDef.AuthCode1
            Me.txtAuth2.Text = licDef.AuthCode2
            Me.txtComment.Text = licDef.Comment
        Else
            Me.m_UserSelectedLicense = Nothing
        End If

        Me.UpdateListViewItemColors()
        Me.SkipValidation = False

        Me.btnRemove.Enabled = (Me.lstLicense.SelectedItems.Count > 0)
        Me.SetAddUpdateButtonsEnabledProperty()

    End Sub

    Private Sub SimulationLicenseManager_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyClass.FormClosing

        ' If the license file has changed, prompt the user to save the changes and return "yes, no or cancel" 
        ' to close the dialog.
        If Me.LicenseFileChanged Then
            Dim result As MsgBoxResult
            result = MsgBox(Messages.SaveChanges(Me.txtFileName.Text), _
                            MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNoCancel, _
                            Messages.Title)
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
            ElseIf result = MsgBoxResult.Yes Then
                Me.btnApply.PerformClick()
            End If
        End If

    End Sub

#End Region

#Region " License File Functions "

    ' Reads license file.
    Private Function ReadLicenseFile() As Boolean

        ' Clear the license file comments.
        Me.m_LicenseFileComments.Clear()

        Dim reader As StreamReader = Nothing
        Dim scanVar As String = String.Empty
        Dim ary() As String

        Try

            ' Read the license file.
            Me.lstLicense.BeginUpdate()
            If File.Exists(Me.txtFileName.Text) Then
                reader = New StreamReader(Me.txtFileName.Text)
                scanVar = reader.ReadLine()
                While (Not (scanVar Is Nothing))

                    If Not (scanVar.StartsWith("#")) Then

                        ' Retrieve license definition.
                        ary = scanVar.Split(vbTab.ToCharArray())
                        Dim licenseDef As LicenseDef
                        Dim strType, strName, strAuth1, strAuth2, strCmt As String
                        Dim lstViewItem As ListViewItem
                        Dim strVersion As String
                        Dim strProduct As ProductInfo
                        ' Proper case makes a type read as "KEY" or "key" compare equal to the
                        ' "Key" item in cboType.
                        strType = StrConv(Me.GetFieldValue(FieldName.TYPE, ary), VbStrConv.ProperCase)
                        strProduct = SimulationProduct.GetProductInfo(Me.m_ProductID, Me.GetFieldValue(FieldName.PRODUCTCODE, ary))
                        strName = Me.GetFieldValue(FieldName.NAME, ary)
                        strVersion = Me.ParseVersion(Me.GetFieldValue(FieldName.VERSION, ary))
                        strAuth1 = Me.GetFieldValue(FieldName.AUTHCODE1, ary)
                        strAuth2 = Me.GetFieldValue(FieldName.AUTHCODE2, ary)
                        strCmt = Me.GetFieldValue(FieldName.COMMENT, ary)

                        licenseDef = New LicenseDef(strType, strName, strVersion, strProduct, strAuth1, strAuth2, strCmt)

                        ' Add it to the listview.
                        lstViewItem = New ListViewItem(licenseDef.Type)

                        If licenseDef.InError Then

                            ' Initialize state image list if not already done.
                            If IsNothing(Me.lstLicense.StateImageList) Then
                                Me.lstLicense.StateImageList = Me.ImageList1
                            End If
                            ' Index 0 is the error icon in ImageList1.
                            lstViewItem.StateImageIndex = 0

                        End If

                        lstViewItem.SubItems.Add(licenseDef.ProductInfo.Name)
                        lstViewItem.SubItems.Add(licenseDef.Name)
                        lstViewItem.SubItems.Add(licenseDef.Version)
                        lstViewItem.SubItems.Add(licenseDef.AuthCode1)
                        lstViewItem.SubItems.Add(licenseDef.AuthCode2)
                        lstViewItem.SubItems.Add(licenseDef.Comment)
                        lstViewItem.Tag = licenseDef
                        Me.lstLicense.Items.Add(lstViewItem)

                    ElseIf Not (scanVar.StartsWith(Messages.GeneratedBy)) Then

                        ' The line is a comment. Save the string in the m_LicenseFileComments
                        ' list so that the comment will survive upon saving the license file.
                        ' Exclude comments added during the write of a new license file.
                        Me.m_LicenseFileComments.Add(scanVar)

                    End If

                    scanVar = reader.ReadLine()

                End While
            End If

        Catch ex As Exception
            MsgBox(Messages.ReadError(ex.Message), MsgBoxStyle.Critical, Messages.Title)
        Finally

            Dim header As ColumnHeader
            For Each header In Me.lstLicense.Columns
                header.Width = -2
            Next header
            Me.lstLicense.EndUpdate()

            ' These resets run even after a read error. The list keeps whatever lines were read
            ' before the failure.
            Me.m_UserSelectedLicense = Nothing
            Me.LicenseFileChanged = False
            Me.ClearInputFields(False)
            Me.SetAddUpdateButtonsEnabledProperty()

            If Not IsNothing(reader) Then
                Try
                    ' A failure while closing is ignored; the read result already stands.
                    reader.Close()
                Catch ex As Exception

                End Try
            End If

        End Try

    End Function

    ' Retrieves the value of the specified field from the array.
    Private Function GetFieldValue(ByVal theField As FieldName, ByVal theFlds() As String) As String

        ' Check for out of bounds.
        If (theFlds.Length > theField) Then
            Return theFlds(theField)
        End If

        ' Field not found.
        Return String.Empty
    End Function

    ' Writes license file.
    Private Function WriteLicenseFile() As Boolean

        Dim bSuccess As Boolean = True
        Dim writer As StreamWriter = Nothing

        Try

            ' Create the target path if it doesn't already exist.
            Dim thePath As String = Path.GetDirectoryName(Me.txtFileName.Text)
            ' A missing folder is created. An existing file is rewritten in place, so its creation
            ' time is stamped to now explicitly.
            If Not Directory.Exists(thePath) Then

                ' Create the directory.
                Directory.CreateDirectory(thePath)

            ElseIf File.Exists(Me.txtFileName.Text) Then

                ' Set the date on the file to be re-written to the current system date.
                Dim fileInfo As New FileInfo(Me.txtFileName.Text)
                fileInfo.CreationTime = Now()

            End If

            ' Open the writer for the file.
            writer = New StreamWriter(Me.txtFileName.Text, False)

            ' Put our own generated by line in the license file.
            writer.WriteLine(Messages.GeneratedComment())

            ' Write the comments collected from the read operation.
            Dim commentLine As String
            For Each commentLine In Me.m_LicenseFileComments
                writer.WriteLine(commentLine)
            Next

            ' Write the license definitions to the file.
            Dim lstViewItem As ListViewItem
            For Each lstViewItem In Me.lstLicense.Items
                writer.WriteLine((CType(lstViewItem.Tag, LicenseDef)).ToString())
            Next

            ' Set the exit code to 0 to indicate that changes were made.
            Environment.ExitCode = 0

        Catch ex As Exception
            MsgBox(Messages.WriteError(ex.Message), MsgBoxStyle.Critical, Messages.Title)
            bSuccess = False
        Finally
            If Not IsNothing(writer) Then
                Try
                    writer.Close()
                Catch ex As Exception

                End Try
            End If
        End Try

        Return bSuccess

    End Function

#End Region

End Class
