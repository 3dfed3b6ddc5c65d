' Declares the main application window's shared part: the process entry point, disposal of its
' component container, and the fields for its menus, toolbar, tree view, context menus, file
' dialog and status bar. Main starts the Windows Forms message loop with this form, and the loop
' runs until the form closes. Controls are declared WithEvents, so handlers elsewhere in the
' partial class can bind to them with Handles clauses. Two class-level fields hold an editor form
' and a model node for use by the class's other members. Dispose frees the component container
' before the base Form disposes its child controls.
Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.AddInProvider
Imports System.Windows.Forms
Imports Dalrinor.ZalvaNexAP.AutoModLib
Imports Dalrinor.ZalvaNexAP.Wizards
Imports Dalrinor.ZalvaNexAP.Utilities
Imports WizardLib
Imports Dalrinor.ZalvaNexAP.APCriteria
Imports System.Runtime.Remoting.Messaging

Partial Public Class APMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The leading space means the suffix can be appended directly after another string with no
    ''' extra separator.
    ''' </summary>
    Private Const NOT_INSTALLED As String = " (Not Installed)"

    ''' <summary>
    ''' At class level, Dim makes this field private, so any part of the partial class can read or
    ''' replace the editor form held here. It starts as Nothing until something assigns it.
    ''' </summary>
    Dim itsEditor As Form
    ''' <summary>
    ''' Private model node shared by all parts of the partial class. It starts as Nothing, so code
    ''' that reads it must allow for no node having been set.
    ''' </summary>
    Dim itsRunThenExitModelNode As APModelNode

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded COM apartment. Windows Forms needs this
    ''' for COM-backed features such as the OpenFileDialog declared below, the clipboard and
    ''' drag-and-drop. Without it, those features can fail at run time.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        ' Using the form's type name as a value gives VB's default instance of the form.
        ' Application.Run shows that instance and blocks until it closes, and then Main returns
        ' and the process ends.
        Application.Run(APMainForm)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose (disposing is True), not during
        ' finalization. The container can be Nothing if it was never created, which is why it is
        ' checked first.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whether disposing is True or False, so the Form releases its
        ' window handle and child controls in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field is a property that can be reassigned. When a new control is assigned,
    ''' handlers declared with Handles on that field detach from the old control and attach to the
    ''' new one.
    ''' </summary>
    Friend WithEvents mnuCloseInactiveModelWindows As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBrowseWeb As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The splitter sits between docked controls and lets the user resize the pane it borders, such
    ''' as the tree view, at run time.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    ''' <summary>
    ''' Toolbar buttons raise no Click events of their own. A click is reported through the owning
    ''' ToolBar's ButtonClick event, and handlers tell buttons apart by comparing the event's Button
    ''' with these fields.
    ''' </summary>
    Friend WithEvents cmdNewModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdOpenModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdEditModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdImportModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdRunModel As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' The toolbar gets its button images from an ImageList, so each button refers to an image by
    ''' index or key in MainImageList.
    ''' </summary>
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MainImageList As System.Windows.Forms.ImageList
    ''' <summary>
    ''' The MainMenu becomes the form's menu bar once it is assigned to the form's Menu property.
    ''' The MenuItem fields below are its top-level and nested entries.
    ''' </summary>
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAuthorize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUseSingleWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAboutAP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRelNotes As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAPHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFrameworkHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenModel As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The tree view shows the item hierarchy that the right-click menus below act on.
    ''' </summary>
    Friend WithEvents MainTreeView As System.Windows.Forms.TreeView
    Friend WithEvents mnuFile_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp_Bar2 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A single dialog instance is kept on the form, so settings such as its filter and initial
    ''' directory persist between uses unless the code resets them.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' There are four context menus, one each for the tree background, model nodes, folder nodes
    ''' and project nodes. Which one appears depends on what was right-clicked.
    ''' </summary>
    Friend WithEvents TreeRightClick As System.Windows.Forms.ContextMenu
    Friend WithEvents ModelRightClick As System.Windows.Forms.ContextMenu
    Friend WithEvents FolderRightClick As System.Windows.Forms.ContextMenu
    Friend WithEvents ProjectRightClick As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuTreeNewProj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTreeOpenProj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTreeExpand As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTreeCollapse As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFoldNewModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTree_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFoldExistModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFoldAddFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFold_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFoldRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFoldDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjAddExistModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjAddFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProj_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjAddNewModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTool_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModelRun As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModelEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModelImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModelRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModelProperties As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelRun As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelQuickEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelSelImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsAutoStat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModel_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModel_Bar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModel_Bar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModel_Bar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModel_Bar3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelNewModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelOpenModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModel_Bar3 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' These are toolbar buttons whose style is set to separator. They only add spacing and take up
    ''' index positions in the toolbar's Buttons collection.
    ''' </summary>
    Friend WithEvents Separator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Separator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdNewProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdOpenProject As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' The progress bar and the status bar with its panel give feedback during long operations. A
    ''' StatusBarPanel only shows when the status bar's ShowPanels property is True.
    ''' </summary>
    Friend WithEvents mainProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mainStatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents mnuRCModelRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGraphViewer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGraphEditor As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Bar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile_Bar4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGraphs As System.Windows.Forms.MenuItem
    Friend WithEvents cmdSaveProject As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSaveAllProjects As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuModelAutoStat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCModelAutoStat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGraphsModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWizard As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' These are component fields rather than standard controls. As WithEvents fields, handlers in
    ''' the class can subscribe to their events like any other control.
    ''' </summary>
    Friend WithEvents mnuImageProvider As MenuImageProvider
    Friend WithEvents mnuAPCompare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAPCompare As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCLeft As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCRight As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenuListProvider As MenuListProvider
    ''' <summary>
    ''' A second set of toolbar buttons, separated from the first group by Separator3 through
    ''' Separator5. They arrive through the same ToolBar ButtonClick event as the buttons above.
    ''' </summary>
    Friend WithEvents btnCreateAMModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnOpenAMModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents Separator3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnEditAMModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnImportAMModel As System.Windows.Forms.ToolBarButton
    Friend WithEvents Separator4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Separator5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuOpenAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAPControls As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMControls As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProgSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjNewAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjOpenAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFldNewAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFldOpenAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFldSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelNewAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelOpenAMModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelSep1 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' These menu items sit under the Tools, Utilities and Help menus. Each one is bound to a
    ''' handler through its WithEvents field, so renaming a field also requires updating the
    ''' matching Handles clause.
    ''' </summary>
    Friend WithEvents mnuAutoModVersionSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTool_Bar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAMEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAMImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUtilities As System.Windows.Forms.MenuItem
    Friend WithEvents mnuACE As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASIConfig As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDTrace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelZip As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOPC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProcServ As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTxt2HTML As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMDoc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMModelEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAMModelImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuModelSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGraphicsTool As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpgradeProj As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAutoView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSimGanttViewer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPathEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGraphEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRUS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBrowseAutoMod As System.Windows.Forms.MenuItem
#End Region

End Class
