' Opens pages of two compiled HTML help manuals, one for AutoMod models and one for ZalvaNexAP
' models, chosen by a numeric topic index. The shared constructor runs once, before any shared
' member is first used. It looks for each manual file beside the installation and then under the
' ASI environment folder, creates a HelpProvider only for a file it finds, and fills the
' index-to-page table. At display time GetHelpTopic and GetHelpProvider both read ASModel.Type to
' pick a page path and a manual file, and Help.ShowHelp opens that page with AutoStatMainForm as
' parent. The second DisplayHelp overload and the debug walks skip the model type and name the
' manual directly.
Imports System.IO

''' <summary>
''' Everything is Shared, and the private instance constructor below means no instance is ever
''' created. All state is set up by the shared constructor and read by the public methods.
''' </summary>
Public NotInheritable Class AutoStatHelp

    '=======================================================================================
    ' Private Clases/Enums and member variables
    '=======================================================================================
    Private NotInheritable Class HelpTopic
        ''' <summary>
        ''' Holds one index's page path in each manual. An empty string stands for "this manual has
        ''' no such page". Both values are fixed here and cannot be changed afterwards.
        ''' </summary>
        Public Sub New(ByVal theAMTopic As String, ByVal theAPTopic As String)
            ' Explicitly calls the Object constructor. It has no effect beyond what the implicit
            ' call would do.
            MyBase.new()

            m_AMTopic = theAMTopic
            M_APTopic = theAPTopic
        End Sub

        Public ReadOnly Property Topic() As String
            Get
                ' The model type is read on every access, so the same topic index can resolve to a
                ' different page after the model type changes. When the type is AutoMod or
                ' ZalvaNexAP and that manual's path is blank, this returns an empty string, and
                ' DisplayHelp then shows nothing.
                If ASModel.Type = ASModel.ModelType.AutoMod Then
                    Return (m_AMTopic)
                ElseIf ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                    Return (M_APTopic)
                Else
                    ' Just return whichever is not blank
                    If m_AMTopic <> String.Empty Then Return (m_AMTopic)
                    ' Reached for any model type other than the two named. Entry 50 gives its
                    ' ZalvaNexAP path here because its AutoMod path is blank, and entry 77 gives
                    ' an empty string because both paths are blank.
                    Return (M_APTopic)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Raw AutoMod path, ignoring the model type. DEBUG_Display_All_AutoMod_TOPICS and the
        ''' two-argument DisplayHelp use it to name a manual explicitly.
        ''' </summary>
        Public ReadOnly Property AMTopic() As String
            Get
                Return m_AMTopic
            End Get
        End Property


        ''' <summary>
        ''' Raw ZalvaNexAP path, ignoring the model type. It is the counterpart of AMTopic for the
        ''' ZalvaNexAP debug walk and the two-argument DisplayHelp.
        ''' </summary>
        Public ReadOnly Property APTopic() As String
            Get
                Return M_APTopic
            End Get
        End Property

        ''' <summary>
        ''' The constructor overwrites both defaults. If Nothing is passed, the comparisons in Topic
        ''' still treat it as blank, because VB string comparison treats Nothing as equal to an
        ''' empty string.
        ''' </summary>
        Private m_AMTopic As String = String.Empty
        Private M_APTopic As String = String.Empty
    End Class


    '=======================================================================================
    ' Private Shared Member Variables 
    '=======================================================================================
    Private Shared AMHelpProvider As HelpProvider = Nothing
    ''' <summary>
    ''' A provider stays Nothing when its manual file was not found at startup, and nothing in this
    ''' class assigns it later. Only its HelpNamespace, the full path of the .chm file, is read
    ''' here.
    ''' </summary>
    Private Shared APHelpProvider As HelpProvider = Nothing
    ''' <summary>
    ''' Backing field for AutoStatMainForm. It is passed as the parent window to every Help.ShowHelp
    ''' call in this class.
    ''' </summary>
    Private Shared ASForm As Form = Nothing
    ''' <summary>
    ''' Maps the integer topic indexes that callers pass to DisplayHelp onto HelpTopic entries. It
    ''' is filled with keys 0 through 145 by InitializeHelpTopics.
    ''' </summary>
    Private Shared m_AllHelpTopics As New Dictionary(Of Integer, HelpTopic)


    '=======================================================================================
    ' Constructors
    '=======================================================================================
    Private Sub New()
    End Sub


    ''' <summary>
    ''' Runs once per application domain, on first use of any shared member. The providers must be
    ''' resolved before InitializeHelpTopics runs and before any display call. A missing file does
    ''' not stop setup: it only leaves the matching provider as Nothing.
    ''' </summary>
    Shared Sub New()

        ' Get the AS6 Help File
        Dim AlreadyInstalledDir As String = _
        Path.GetDirectoryName(Path.GetDirectoryName(Application.ExecutablePath))
        ' Taking GetDirectoryName twice climbs from the executable's folder to its parent. For
        ' example, an executable at <root>\bin\app.exe gives <root>, so the AutoMod manual is
        ' looked for at <root>\help\autostat_automod.chm.
        Dim AMHelpPath As String = Path.Combine(AlreadyInstalledDir, Path.Combine("help", "autostat_automod.chm"))
        ' Try the directory containing the ASI_ENV if AMHelpPath does not exist
        If Not File.Exists(AMHelpPath) AndAlso (String.Compare(AlreadyInstalledDir, ASEnvironment.ASIEnvVar, True) <> 0) Then
            ' The fallback is only tried when the environment folder differs from the installation
            ' folder. The case-insensitive compare prevents checking the same location twice when
            ' the two differ only in letter case.
            AMHelpPath = Path.Combine(ASEnvironment.ASIEnvVar, Path.Combine("help", "autostat_automod.chm"))
        End If

        ' The existence check is made only here, at startup. A manual added or removed later is
        ' not noticed until the application restarts.
        If File.Exists(AMHelpPath) Then
            AMHelpProvider = New HelpProvider
            AMHelpProvider.HelpNamespace = AMHelpPath
        End If

        ' Get the AP Help File
        Dim APHelpPath As String = Path.Combine(AlreadyInstalledDir, Path.Combine("asap\help", "autostat_zalvanex.chm"))
        ' Try the directory containing the ASI_ENV if APHelpPath does not exist
        If Not File.Exists(APHelpPath) AndAlso (String.Compare(AlreadyInstalledDir, ASEnvironment.ASIEnvVar, True) <> 0) Then
            ' The ZalvaNexAP manual lives under asap\help rather than help, in both the
            ' installation folder and the environment folder.
            APHelpPath = Path.Combine(ASEnvironment.ASIEnvVar, Path.Combine("asap\help", "autostat_zalvanex.chm"))
        End If

        ' Same rule as for AutoMod: a provider is created only when the ZalvaNexAP file exists at
        ' the chosen path.
        If File.Exists(APHelpPath) Then
            APHelpProvider = New HelpProvider
            APHelpProvider.HelpNamespace = APHelpPath
        End If

        ' Display a warning to the user if no help was setup
        If (AMHelpProvider Is Nothing) AndAlso (APHelpProvider Is Nothing) Then
            ' Warns only when both files are missing. With one manual present, no message appears,
            ' and GetHelpProvider falls back to whichever provider exists.
            ASEnvironment.Msg("Unable to find the AutoStat help file.", MsgBoxStyle.Critical, "AutoStat")
        End If

        ' The topic table is filled whether or not any manual was found. Lookups therefore still
        ' succeed, and DisplayHelp simply shows nothing when its provider is Nothing.
        InitializeHelpTopics()
    End Sub


    ''' <summary>
    ''' Builds the fixed table of page paths, relative to the root of each .chm file. Keys run
    ''' without gaps from 0 to 145, and the two debug walks rely on that.
    ''' </summary>
    Private Shared Sub InitializeHelpTopics()

        ' Dictionary.Add throws on a duplicate key, so clearing first keeps a second call from
        ' failing on key 0.
        m_AllHelpTopics.Clear()

        ' In each entry the first path is the page in the AutoMod manual and the second is the
        ' page in the ZalvaNexAP manual. A blank path means that manual has no such page.
        m_AllHelpTopics.Add(0, New HelpTopic("Topics\AutoStat.htm", "Topics\AutoStat.htm"))
        m_AllHelpTopics.Add(1, New HelpTopic("Topics\AutoStat_frequently_asked_questions__FAQ_.htm", "Topics\AutoStat_frequently_asked_questions__FAQ_.htm"))
        m_AllHelpTopics.Add(2, New HelpTopic("Topics\Entities_popup.htm", "Topics\Entities_popup.htm"))
        m_AllHelpTopics.Add(3, New HelpTopic("Topics\Entity_Type_popup.htm", "Topics\Entity_Type_popup.htm"))
        m_AllHelpTopics.Add(4, New HelpTopic("Topics\IDH_AST_Getting_Started.htm", "Topics\IDH_AST_Getting_Started.htm"))
        m_AllHelpTopics.Add(5, New HelpTopic("Topics\IDH_AST_Sensitivity_Analysis_Tab.htm", "Topics\IDH_AST_Sensitivity_Analysis_Tab.htm"))
        m_AllHelpTopics.Add(6, New HelpTopic("Topics\IDH_AST_Single_Factor_Tab.htm", "Topics\IDH_AST_Single_Factor_Tab.htm"))
        m_AllHelpTopics.Add(7, New HelpTopic("Topics\IDH_AST_Single_Scenario_Tab.htm", "Topics\IDH_AST_Single_Scenario_Tab.htm"))
        m_AllHelpTopics.Add(8, New HelpTopic("Topics\IDH_AST_Vary_Multiple_Factors.htm", "Topics\IDH_AST_Vary_Multiple_Factors.htm"))
        m_AllHelpTopics.Add(9, New HelpTopic("Topics\IDH_Data_File_Change.htm", "Topics\IDH_Data_File_Change.htm"))
        m_AllHelpTopics.Add(10, New HelpTopic("Topics\IDH_Use_CRN__Wizard.htm", "Topics\IDH_Use_CRN__Wizard.htm"))
        m_AllHelpTopics.Add(11, New HelpTopic("Topics\Names.htm", "Topics\Names.htm"))
        m_AllHelpTopics.Add(12, New HelpTopic("Topics\Number_of_replications.htm", "Topics\Number_of_replications.htm"))
        m_AllHelpTopics.Add(13, New HelpTopic("Topics\Opening_graphs.htm", "Topics\Opening_graphs.htm"))
        m_AllHelpTopics.Add(14, New HelpTopic("Topics\Popup_common_random_numbers.htm", "Topics\Popup_common_random_numbers.htm"))
        m_AllHelpTopics.Add(15, New HelpTopic("Topics\Run_Control.htm", "Topics\Run_Control.htm"))
        m_AllHelpTopics.Add(16, New HelpTopic("Topics\seed_increment_value.htm", "Topics\seed_increment_value.htm"))
        m_AllHelpTopics.Add(17, New HelpTopic("Topics\snaps_popup.htm", "Topics\snaps_popup.htm"))
        ' These entries have only an AutoMod page. With an ZalvaNexAP model, Topic returns an
        ' empty string and no help is shown.
        m_AllHelpTopics.Add(18, New HelpTopic("Topics\Statistic_popup.htm", ""))
        m_AllHelpTopics.Add(19, New HelpTopic("Topics\System_popup.htm", "Topics\System_popup.htm"))
        m_AllHelpTopics.Add(20, New HelpTopic("Topics\Troubleshooting_a_Model_Using_AutoStat.htm", "Topics\Troubleshooting_a_Model_Using_AutoStat.htm"))
        m_AllHelpTopics.Add(21, New HelpTopic("Topics\Type_popup.htm", "Topics\Type_popup.htm"))
        m_AllHelpTopics.Add(22, New HelpTopic("Topics\Value_popup.htm", "Topics\Value_popup.htm"))
        m_AllHelpTopics.Add(23, New HelpTopic("Topics\Value_Type_popup.htm", "Topics\Value_Type_popup.htm"))
        m_AllHelpTopics.Add(24, New HelpTopic("Topics\Analysis_tab\Analyses.htm", "Topics\Analysis_tab\Analyses.htm"))
        m_AllHelpTopics.Add(25, New HelpTopic("Topics\Analysis_tab\Analysis_Types.htm", "Topics\Analysis_tab\Analysis_Types.htm"))
        m_AllHelpTopics.Add(26, New HelpTopic("Topics\Analysis_tab\Defining_New_Analyses.htm", "Topics\Analysis_tab\Defining_New_Analyses.htm"))
        m_AllHelpTopics.Add(27, New HelpTopic("Topics\Analysis_tab\Deleting_Analyses.htm", "Topics\Analysis_tab\Deleting_Analyses.htm"))
        m_AllHelpTopics.Add(28, New HelpTopic("Topics\Analysis_tab\Displaying_Analysis_Results.htm", "Topics\Analysis_tab\Displaying_Analysis_Results.htm"))
        m_AllHelpTopics.Add(29, New HelpTopic("Topics\Analysis_tab\Editing_Analyses.htm", "Topics\Analysis_tab\Editing_Analyses.htm"))
        m_AllHelpTopics.Add(30, New HelpTopic("Topics\Analysis_tab\IDH_AST_Analyses_Tab.htm", "Topics\Analysis_tab\IDH_AST_Analyses_Tab.htm"))
        m_AllHelpTopics.Add(31, New HelpTopic("Topics\Diagnostics_menu\Auditing_a_Model___Overview.htm", "Topics\Diagnostics_menu\Auditing_a_Model___Overview.htm"))
        m_AllHelpTopics.Add(32, New HelpTopic("Topics\Diagnostics_menu\Displaying_Failed_Audits.htm", "Topics\Diagnostics_menu\Displaying_Failed_Audits.htm"))
        m_AllHelpTopics.Add(33, New HelpTopic("Topics\Diagnostics_menu\IDH_Outliers.htm", "Topics\Diagnostics_menu\IDH_Outliers.htm"))
        m_AllHelpTopics.Add(34, New HelpTopic("Topics\Diagnostics_menu\IDH_Setting_Up_a_Model_Audit.htm", ""))
        m_AllHelpTopics.Add(35, New HelpTopic("Topics\Diagnostics_menu\IDH_Setting_Up_a_Response_Audit.htm", "Topics\Diagnostics_menu\IDH_Setting_Up_a_Response_Audit.htm"))
        m_AllHelpTopics.Add(36, New HelpTopic("Topics\Displaying_results\confidence_level_popup.htm", "Topics\Displaying_results\confidence_level_popup.htm"))
        m_AllHelpTopics.Add(37, New HelpTopic("Topics\Displaying_results\IDH_Compare_All_to_All.htm", "Topics\Displaying_results\IDH_Compare_All_to_All.htm"))
        m_AllHelpTopics.Add(38, New HelpTopic("Topics\Displaying_results\IDH_Compare__All_to_One.htm", "Topics\Displaying_results\IDH_Compare__All_to_One.htm"))
        m_AllHelpTopics.Add(39, New HelpTopic("Topics\Displaying_results\IDH_Confidence_Interval.htm", "Topics\Displaying_results\IDH_Confidence_Interval.htm"))
        m_AllHelpTopics.Add(40, New HelpTopic("Topics\Displaying_results\IDH_History.htm", "Topics\Displaying_results\IDH_History.htm"))
        m_AllHelpTopics.Add(41, New HelpTopic("Topics\Displaying_results\IDH_Runs_Used.htm", "Topics\Displaying_results\IDH_Runs_Used.htm"))
        m_AllHelpTopics.Add(42, New HelpTopic("Topics\Displaying_results\IDH_Run_Results.htm", "Topics\Displaying_results\IDH_Run_Results.htm"))
        m_AllHelpTopics.Add(43, New HelpTopic("Topics\Displaying_results\IDH_Summary_Statistics.htm", "Topics\Displaying_results\IDH_Summary_Statistics.htm"))
        m_AllHelpTopics.Add(44, New HelpTopic("Topics\Displaying_results\Saving_output_to_text.htm", "Topics\Displaying_results\Saving_output_to_text.htm"))
        m_AllHelpTopics.Add(45, New HelpTopic("Topics\DOE_analysis\DOE_high_low.htm", "Topics\DOE_analysis\DOE_high_low.htm"))
        m_AllHelpTopics.Add(46, New HelpTopic("Topics\DOE_analysis\IDH_AST_Factorial_DOE_Analysis_Tab.htm", "Topics\DOE_analysis\IDH_AST_Factorial_DOE_Analysis_Tab.htm"))
        m_AllHelpTopics.Add(47, New HelpTopic("Topics\DOE_analysis\Interpreting_output_for_DOE.htm", "Topics\DOE_analysis\Interpreting_output_for_DOE.htm"))
        m_AllHelpTopics.Add(48, New HelpTopic("Topics\DOE_analysis\Selecting_a_resolution_for_a_DOE.htm", "Topics\DOE_analysis\Selecting_a_resolution_for_a_DOE.htm"))
        m_AllHelpTopics.Add(49, New HelpTopic("Topics\DOE_analysis\Statistical_Significance_popup.htm", "Topics\DOE_analysis\Statistical_Significance_popup.htm"))
        ' These entries have only an ZalvaNexAP page. With an AutoMod model, no help is shown.
        m_AllHelpTopics.Add(50, New HelpTopic("", "Topics\Execution_menu\Error_message__Service_Error_100.htm"))
        m_AllHelpTopics.Add(51, New HelpTopic("Topics\Execution_menu\IDH_Running_on_Multiple_Machines.htm", "Topics\Execution_menu\IDH_Running_on_Multiple_Machines.htm"))
        m_AllHelpTopics.Add(52, New HelpTopic("", "Topics\Execution_menu\Making_parallel_AutoStat_runs___overview.htm"))
        m_AllHelpTopics.Add(53, New HelpTopic("", "Topics\Execution_menu\Making_parallel_runs_on_remote_machines.htm"))
        m_AllHelpTopics.Add(54, New HelpTopic("", "Topics\Execution_menu\Making_parallel_runs_on_the_local_machine.htm"))
        m_AllHelpTopics.Add(55, New HelpTopic("Topics\Execution_menu\Making_Runs.htm", "Topics\Execution_menu\Making_Runs.htm"))
        m_AllHelpTopics.Add(56, New HelpTopic("Topics\Execution_menu\Running_AutoStat_From_the_Command_Line.htm", "Topics\Execution_menu\Running_AutoStat_From_the_Command_Line.htm"))
        m_AllHelpTopics.Add(57, New HelpTopic("Topics\Execution_menu\Running_temporary_files_popup.htm", ""))
        m_AllHelpTopics.Add(58, New HelpTopic("", "Topics\Execution_menu\Starting_the_AP_Process_Server_on_a_remote_Sun_machine.htm"))
        m_AllHelpTopics.Add(59, New HelpTopic("", "Topics\Execution_menu\Starting_the_AP_Process_Server_on_a_remote_Windows_2000_machine.htm"))
        m_AllHelpTopics.Add(60, New HelpTopic("", "Topics\Execution_menu\Starting_the_AP_Process_Server_on_a_remote_Windows_machine.htm"))
        m_AllHelpTopics.Add(61, New HelpTopic("Topics\Factors_tab\Assigning_Factor_Values_Examples.htm", "Topics\Factors_tab\Assigning_Factor_Values_Examples.htm"))
        m_AllHelpTopics.Add(62, New HelpTopic("Topics\Factors_tab\Assigning_Values_to_Factors.htm", "Topics\Factors_tab\Assigning_Values_to_Factors.htm"))
        m_AllHelpTopics.Add(63, New HelpTopic("Topics\Factors_tab\Constant_Factors.htm", "Topics\Factors_tab\Constant_Factors.htm"))
        m_AllHelpTopics.Add(64, New HelpTopic("Topics\Factors_tab\Defining__Factors.htm", "Topics\Factors_tab\Defining__Factors.htm"))
        m_AllHelpTopics.Add(65, New HelpTopic("Topics\Factors_tab\Deleting_Factors.htm", "Topics\Factors_tab\Deleting_Factors.htm"))
        m_AllHelpTopics.Add(66, New HelpTopic("Topics\Factors_tab\Editing_Factors.htm", "Topics\Factors_tab\Editing_Factors.htm"))
        m_AllHelpTopics.Add(67, New HelpTopic("Topics\Factors_tab\Error_range.htm", "Topics\Factors_tab\Error_range.htm"))
        m_AllHelpTopics.Add(68, New HelpTopic("Topics\Factors_tab\Factors.htm", "Topics\Factors_tab\Factors.htm"))
        m_AllHelpTopics.Add(69, New HelpTopic("Topics\Factors_tab\Factor_Types.htm", "Topics\Factors_tab\Factor_Types.htm"))
        m_AllHelpTopics.Add(70, New HelpTopic("Topics\Factors_tab\IDH_AST_Factors_Tab.htm", "Topics\Factors_tab\IDH_AST_Factors_Tab.htm"))
        m_AllHelpTopics.Add(71, New HelpTopic("Topics\Factors_tab\IDH_AutoMod_Factor.htm", ""))
        m_AllHelpTopics.Add(72, New HelpTopic("Topics\Factors_tab\IDH_Cell_factor.htm", ""))
        m_AllHelpTopics.Add(73, New HelpTopic("Topics\Factors_tab\IDH_Combination_Factor.htm", "Topics\Factors_tab\IDH_Combination_Factor.htm"))
        m_AllHelpTopics.Add(74, New HelpTopic("Topics\Factors_tab\IDH_Data_File_Cell_Factor.htm", ""))
        m_AllHelpTopics.Add(75, New HelpTopic("Topics\Factors_tab\IDH_Entire_Data_File_Factor.htm", ""))
        m_AllHelpTopics.Add(76, New HelpTopic("", "Topics\Factors_tab\IDH_ZalvaNex_AP_Factor.htm"))
        ' Both paths are blank, so index 77 never shows a page, whatever the model type or
        ' overload.
        m_AllHelpTopics.Add(77, New HelpTopic("", ""))
        m_AllHelpTopics.Add(78, New HelpTopic("", "Topics\Factors_tab\Using_custom_data_files_for_AP_factors.htm"))
        m_AllHelpTopics.Add(79, New HelpTopic("Topics\File_menu\Closing_a_Model_in_AutoStat.htm", "Topics\File_menu\Closing_a_Model_in_AutoStat.htm"))
        m_AllHelpTopics.Add(80, New HelpTopic("Topics\File_menu\Opening_a_Model_in_AutoStat.htm", "Topics\File_menu\Opening_a_Model_in_AutoStat.htm"))
        m_AllHelpTopics.Add(81, New HelpTopic("Topics\File_menu\Saving.htm", "Topics\File_menu\Saving.htm"))
        m_AllHelpTopics.Add(82, New HelpTopic("Topics\Graphs\Changing_colors_and_patterns_in_graphs.htm", "Topics\Graphs\Changing_colors_and_patterns_in_graphs.htm"))
        m_AllHelpTopics.Add(83, New HelpTopic("Topics\Graphs\Changing_the_graph_type.htm", "Topics\Graphs\Changing_the_graph_type.htm"))
        m_AllHelpTopics.Add(84, New HelpTopic("Topics\Graphs\Copying_graphs_to_the_clipboard.htm", "Topics\Graphs\Copying_graphs_to_the_clipboard.htm"))
        m_AllHelpTopics.Add(85, New HelpTopic("Topics\Graphs\Displaying_graph_grids.htm", "Topics\Graphs\Displaying_graph_grids.htm"))
        m_AllHelpTopics.Add(86, New HelpTopic("Topics\Graphs\Graph_data___editing.htm", "Topics\Graphs\Graph_data___editing.htm"))
        m_AllHelpTopics.Add(87, New HelpTopic("Topics\Graphs\Graph_display_options__editing.htm", "Topics\Graphs\Graph_display_options__editing.htm"))
        m_AllHelpTopics.Add(88, New HelpTopic("Topics\Graphs\IDH_Bar_Graphs.htm", "Topics\Graphs\IDH_Bar_Graphs.htm"))
        m_AllHelpTopics.Add(89, New HelpTopic("Topics\Graphs\IDH_Graph_Options.htm", "Topics\Graphs\IDH_Graph_Options.htm"))
        m_AllHelpTopics.Add(90, New HelpTopic("Topics\Graphs\IDH_Line_Graphs.htm", "Topics\Graphs\IDH_Line_Graphs.htm"))
        m_AllHelpTopics.Add(91, New HelpTopic("Topics\Graphs\IDH_Vary_Multiple_Factors_Graph.htm", "Topics\Graphs\IDH_Vary_Multiple_Factors_Graph.htm"))
        m_AllHelpTopics.Add(92, New HelpTopic("Topics\Graphs\Printing_graphs.htm", "Topics\Graphs\Printing_graphs.htm"))
        m_AllHelpTopics.Add(93, New HelpTopic("Topics\Graphs\Rotating_graphs.htm", "Topics\Graphs\Rotating_graphs.htm"))
        m_AllHelpTopics.Add(94, New HelpTopic("Topics\Graphs\Saving_graphs.htm", "Topics\Graphs\Saving_graphs.htm"))
        m_AllHelpTopics.Add(95, New HelpTopic("Topics\Graphs\Showing_or_hiding_the_graph_legend.htm", "Topics\Graphs\Showing_or_hiding_the_graph_legend.htm"))
        m_AllHelpTopics.Add(96, New HelpTopic("Topics\Graphs\Switching_between_3D_and_2D_views.htm", "Topics\Graphs\Switching_between_3D_and_2D_views.htm"))
        m_AllHelpTopics.Add(97, New HelpTopic("Topics\Graphs\Viewing_a_Z_cluster_graph.htm", "Topics\Graphs\Viewing_a_Z_cluster_graph.htm"))
        m_AllHelpTopics.Add(98, New HelpTopic("Topics\Graphs\Zooming_on_a_graph.htm", "Topics\Graphs\Zooming_on_a_graph.htm"))
        m_AllHelpTopics.Add(99, New HelpTopic("Topics\Optimization\Comparison_popup.htm", "Topics\Optimization\Comparison_popup.htm"))
        m_AllHelpTopics.Add(100, New HelpTopic("Topics\Optimization\evolution_strategies_popup.htm", "Topics\Optimization\evolution_strategies_popup.htm"))
        m_AllHelpTopics.Add(101, New HelpTopic("Topics\Optimization\Fitness_Function.htm", "Topics\Optimization\Fitness_Function.htm"))
        m_AllHelpTopics.Add(102, New HelpTopic("Topics\Optimization\Fitness_Score___popup.htm", "Topics\Optimization\Fitness_Score___popup.htm"))
        m_AllHelpTopics.Add(103, New HelpTopic("Topics\Optimization\IDH_AST_Optimization_Tab.htm", "Topics\Optimization\IDH_AST_Optimization_Tab.htm"))
        m_AllHelpTopics.Add(104, New HelpTopic("Topics\Optimization\IDH_Progress_Graph_Optimization.htm", "Topics\Optimization\IDH_Progress_Graph_Optimization.htm"))
        m_AllHelpTopics.Add(105, New HelpTopic("Topics\Optimization\local_optimum_poopup.htm", "Topics\Optimization\local_optimum_poopup.htm"))
        m_AllHelpTopics.Add(106, New HelpTopic("Topics\Optimization\Making_Runs_for_Children_in_Optimization.htm", "Topics\Optimization\Making_Runs_for_Children_in_Optimization.htm"))
        m_AllHelpTopics.Add(107, New HelpTopic("Topics\Optimization\Mutation_pop_up.htm", "Topics\Optimization\Mutation_pop_up.htm"))
        m_AllHelpTopics.Add(108, New HelpTopic("Topics\Optimization\Optimization_Algorithm.htm", "Topics\Optimization\Optimization_Algorithm.htm"))
        m_AllHelpTopics.Add(109, New HelpTopic("Topics\Optimization\Optimization_Options.htm", "Topics\Optimization\Optimization_Options.htm"))
        m_AllHelpTopics.Add(110, New HelpTopic("Topics\Optimization\progress_graph___unusual_cases.htm", "Topics\Optimization\progress_graph___unusual_cases.htm"))
        m_AllHelpTopics.Add(111, New HelpTopic("Topics\Optimization\term_popup.htm", "Topics\Optimization\term_popup.htm"))
        m_AllHelpTopics.Add(112, New HelpTopic("Topics\Preferences_menu\IDH_AST_Model_Properties.htm", "Topics\Preferences_menu\IDH_AST_Model_Properties.htm"))
        m_AllHelpTopics.Add(113, New HelpTopic("Topics\Preferences_menu\Sample_Time.htm", "Topics\Preferences_menu\Sample_Time.htm"))
        m_AllHelpTopics.Add(114, New HelpTopic("Topics\Responses_tab\Defining_Reponses.htm", "Topics\Responses_tab\Defining_Reponses.htm"))
        m_AllHelpTopics.Add(115, New HelpTopic("Topics\Responses_tab\Deleting_Responses.htm", "Topics\Responses_tab\Deleting_Responses.htm"))
        m_AllHelpTopics.Add(116, New HelpTopic("Topics\Responses_tab\Editing_Responses.htm", "Topics\Responses_tab\Editing_Responses.htm"))
        m_AllHelpTopics.Add(117, New HelpTopic("Topics\Responses_tab\IDH_AST_Responses_Tab.htm", "Topics\Responses_tab\IDH_AST_Responses_Tab.htm"))
        m_AllHelpTopics.Add(118, New HelpTopic("Topics\Responses_tab\IDH_AutoMod_Response.htm", ""))
        m_AllHelpTopics.Add(119, New HelpTopic("", "Topics\Responses_tab\IDH_ZalvaNex_AP_Response.htm"))
        m_AllHelpTopics.Add(120, New HelpTopic("Topics\Responses_tab\IDH_Combination_Response.htm", "Topics\Responses_tab\IDH_Combination_Response.htm"))
        m_AllHelpTopics.Add(121, New HelpTopic("Topics\Responses_tab\IDH_User_Response.htm", "Topics\Responses_tab\IDH_User_Response.htm"))
        m_AllHelpTopics.Add(122, New HelpTopic("Topics\Responses_tab\Responses.htm", "Topics\Responses_tab\Responses.htm"))
        m_AllHelpTopics.Add(123, New HelpTopic("Topics\Responses_tab\Response_Types.htm", "Topics\Responses_tab\Response_Types.htm"))
        m_AllHelpTopics.Add(124, New HelpTopic("Topics\Responses_tab\Snap_separator_popup.htm", "Topics\Responses_tab\Snap_separator_popup.htm"))
        m_AllHelpTopics.Add(125, New HelpTopic("", "Topics\Responses_tab\Using_custom_report_files_for_AP_responses.htm"))
        m_AllHelpTopics.Add(126, New HelpTopic("Topics\Runs_tab\Debugging_Runs.htm", "Topics\Runs_tab\Debugging_Runs.htm"))
        m_AllHelpTopics.Add(127, New HelpTopic("Topics\Runs_tab\Deleting_Runs.htm", "Topics\Runs_tab\Deleting_Runs.htm"))
        m_AllHelpTopics.Add(128, New HelpTopic("Topics\Runs_tab\Displaying_Completed_Runs.htm", "Topics\Runs_tab\Displaying_Completed_Runs.htm"))
        m_AllHelpTopics.Add(129, New HelpTopic("Topics\Runs_tab\IDH_AST_Runs_Tab.htm", "Topics\Runs_tab\IDH_AST_Runs_Tab.htm"))
        m_AllHelpTopics.Add(130, New HelpTopic("Topics\Runs_tab\Making_Error_Runs.htm", "Topics\Runs_tab\Making_Error_Runs.htm"))
        m_AllHelpTopics.Add(131, New HelpTopic("Topics\Runs_tab\Viewing_Run_Reports.htm", "Topics\Runs_tab\Viewing_Run_Reports.htm"))
        m_AllHelpTopics.Add(132, New HelpTopic("Topics\Setup_wizard\IDH_AST_Random_Deterministic.htm", "Topics\Setup_wizard\IDH_AST_Random_Deterministic.htm"))
        m_AllHelpTopics.Add(133, New HelpTopic("Topics\Setup_wizard\IDH_AST_Setup_Wizard.htm", "Topics\Setup_wizard\IDH_AST_Setup_Wizard.htm"))
        m_AllHelpTopics.Add(134, New HelpTopic("Topics\Setup_wizard\IDH_Infinite_Loops.htm", "Topics\Setup_wizard\IDH_Infinite_Loops.htm"))
        m_AllHelpTopics.Add(135, New HelpTopic("Topics\Warmup\Averaging_Window__popup.htm", "Topics\Warmup\Averaging_Window__popup.htm"))
        m_AllHelpTopics.Add(136, New HelpTopic("Topics\Warmup\Determining_Steady_State.htm", "Topics\Warmup\Determining_Steady_State.htm"))
        m_AllHelpTopics.Add(137, New HelpTopic("Topics\Warmup\IDH_AST_Warmup_Analysis_Tab.htm", "Topics\Warmup\IDH_AST_Warmup_Analysis_Tab.htm"))
        m_AllHelpTopics.Add(138, New HelpTopic("Topics\Warmup\IDH_Snap_length_estimate__Wizard.htm", "Topics\Warmup\IDH_Snap_length_estimate__Wizard.htm"))
        m_AllHelpTopics.Add(139, New HelpTopic("Topics\Warmup\IDH_Warmup_Estimate_in_Setup_Wizard.htm", "Topics\Warmup\IDH_Warmup_Estimate_in_Setup_Wizard.htm"))
        m_AllHelpTopics.Add(140, New HelpTopic("Topics\Warmup\IDH_Warmup_Graph.htm", "Topics\Warmup\IDH_Warmup_Graph.htm"))
        m_AllHelpTopics.Add(141, New HelpTopic("Topics\Warmup\IDH_Warmup_Y_N_in_Wizard.htm", "Topics\Warmup\IDH_Warmup_Y_N_in_Wizard.htm"))
        m_AllHelpTopics.Add(142, New HelpTopic("Topics\Warmup\IDH_Warmup___Create_Analysis_Y_N_.htm", "Topics\Warmup\IDH_Warmup___Create_Analysis_Y_N_.htm"))
        m_AllHelpTopics.Add(143, New HelpTopic("Topics\Warmup\Run_Control_for_Warmup.htm", "Topics\Warmup\Run_Control_for_Warmup.htm"))
        m_AllHelpTopics.Add(144, New HelpTopic("Topics\Warmup\Warmup_pop_up.htm", "Topics\Warmup\Warmup_pop_up.htm"))
        ' Key 145 is the highest. It sits out of folder order, after the Warmup entries. A new
        ' entry must take key 146 and also raise the upper bound of both debug loops.
        m_AllHelpTopics.Add(145, New HelpTopic("Topics\Displaying_results\IDH_Scenario_Results.htm", "Topics\Displaying_results\IDH_Scenario_Results.htm"))
    End Sub


    '=======================================================================================
    ' Private Methods:
    '=======================================================================================
    Private Shared ReadOnly Property GetHelpProvider() As HelpProvider
        Get
            ' Picks the manual for the current model type, but only when that manual was found.
            ' For example, with an AutoMod model and no AutoMod file, control falls into the Else
            ' branch below and returns the ZalvaNexAP provider. The page path still comes from
            ' HelpTopic.Topic, which chooses by model type alone.
            If (ASModel.Type = ASModel.ModelType.AutoMod) AndAlso (Not AMHelpProvider Is Nothing) Then
                Return AMHelpProvider
            ElseIf (ASModel.Type = ASModel.ModelType.ZalvaNexAP) AndAlso (Not APHelpProvider Is Nothing) Then
                ' VB identifiers are case-insensitive, so this lower-case name is the same
                ' APHelpProvider field.
                Return aphelpprovider
            Else
                ' Model types other than AutoMod and ZalvaNexAP land here and get the AutoMod
                ' manual when it exists.
                If Not AMHelpProvider Is Nothing Then
                    Return AMHelpProvider
                Else
                    ' When neither file was found, this returns Nothing, and DisplayHelp then
                    ' skips the call.
                    Return aphelpprovider
                End If

            End If
            End Get
    End Property


    ''' <summary>
    ''' Converts an index into the page path for the current model type. An index outside the table
    ''' gives an empty string instead of an exception.
    ''' </summary>
    Private Shared ReadOnly Property GetHelpTopic(ByVal theTopic As Integer) As String
        Get
            ' For example, index 200 is not a key, so the result is an empty string and
            ' DisplayHelp does nothing. Index 2 with an AutoMod model gives
            ' "Topics\Entities_popup.htm".
            Return If(m_AllHelpTopics.ContainsKey(theTopic), _
                      m_AllHelpTopics(theTopic).Topic, _
                      String.Empty)
        End Get
    End Property


    '=======================================================================================
    ' Public Properties and Methods
    '=======================================================================================
    Public Shared Property AutoStatMainForm() As Form
        Get
            ' May be Nothing if it is never set. The value is handed unchanged to Help.ShowHelp as
            ' the parent.
            Return ASForm
        End Get
        Set(ByVal Value As Form)
            ' Setting it affects only later help calls. Any help window already open keeps its
            ' original parent.
            ASForm = value
        End Set
    End Property


    ''' <summary>
    ''' Reports whether the named manual was found when the shared constructor ran. For example,
    ''' HelpFileExists(False) is True only when the ZalvaNexAP .chm existed at one of the two
    ''' searched paths.
    ''' </summary>
    Public Shared Function HelpFileExists(ByVal ForAutoMod As Boolean) As Boolean
        If ForAutoMod Then
            Return Not IsNothing(AMHelpProvider)
        Else
            Return Not IsNothing(APHelpProvider)
        End If
    End Function


    ''' <summary>
    ''' Walks every index in order and opens each non-blank AutoMod page one at a time, pausing for
    ''' confirmation between pages. If the AutoMod manual was not found, it only shows a message.
    ''' </summary>
    Public Shared Sub DEBUG_Display_All_AutoMod_TOPICS()
        If Not IsNothing(AMHelpProvider) Then
            ' The bounds are fixed to the table's current key range rather than taken from the
            ' dictionary's count.
            For i As Integer = 0 To 145
                ' Keys 0 to 145 must all be present, because the Dictionary indexer throws
                ' KeyNotFoundException for a missing key.
                Dim theTopic As HelpTopic = m_AllHelpTopics(i)
                ' Reads AMTopic directly, so the walk covers the AutoMod manual no matter what
                ' ASModel.Type currently is. Blank entries such as 50 are skipped silently.
                Dim aTopic As String = theTopic.AMTopic
                If aTopic <> String.Empty Then
                    ' HelpNavigator.Topic tells Help.ShowHelp to open the given page path inside
                    ' the .chm named by HelpNamespace.
                    Help.ShowHelp(AutoStatMainForm, AMHelpProvider.HelpNamespace, HelpNavigator.Topic, aTopic)

                    ' The modal box blocks until answered. OK moves on to the next non-blank
                    ' index, and Cancel ends the walk early.
                    If MsgBox("Topic Index = " + i.ToString() + vbCrLf + _
                               "Topic Name: " + aTopic, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Exit For
                    End If
                End If
            Next
        Else
            MsgBox("AutoStat Help for AutoMod Not Available")
        End If
    End Sub


    ''' <summary>
    ''' This is the ZalvaNexAP counterpart of the AutoMod walk above and follows the same rules.
    ''' </summary>
    Public Shared Sub DEBUG_Display_All_ZalvaNexAP_TOPICS()
        If Not IsNothing(APHelpProvider) Then
            ' As above, keys 0 to 145 must exist, or the indexer throws.
            For i As Integer = 0 To 145
                Dim theTopic As HelpTopic = m_AllHelpTopics(i)
                ' Reads APTopic directly. Indexes with only an AutoMod page, such as 18, 34 and
                ' 57, are skipped.
                Dim aTopic As String = theTopic.APTopic
                If aTopic <> String.Empty Then
                    Help.ShowHelp(AutoStatMainForm, APHelpProvider.HelpNamespace, HelpNavigator.Topic, aTopic)

                    If MsgBox("Topic Index = " + i.ToString() + vbCrLf + _
                               "Topic Name: " + aTopic, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        Exit For
                    End If
                End If
            Next
        Else
            MsgBox("AutoStat Help for ZalvaNex AP Not Available")
        End If
    End Sub


    '=======================================================================================
    ' These individual methods display the appropriate help given a topic index:
    '=======================================================================================
    Public Shared Sub DisplayHelp(ByVal theHelpTopic As Integer)
        ' Both the page and the manual are chosen from ASModel.Type at the moment of the call, so
        ' the same index can open different files after the model type changes.
        Dim aTopic As String = GetHelpTopic(theHelpTopic)
        Dim theProvider As HelpProvider = GetHelpProvider

        ' Does nothing when no manual was found or the index has no page for the chosen type. No
        ' error or message is raised, so the caller gets no sign of failure.
        If (Not theProvider Is Nothing) AndAlso (aTopic <> String.Empty) Then
            Help.ShowHelp(AutoStatMainForm, theProvider.HelpNamespace, HelpNavigator.Topic, aTopic)
        End If
    End Sub


    ''' <summary>
    ''' Names the manual explicitly instead of following the model type. There is no fallback to the
    ''' other manual. For example, DisplayHelp(50, True) finds a blank AutoMod path and shows
    ''' nothing, even if the ZalvaNexAP manual exists.
    ''' </summary>
    Public Shared Sub DisplayHelp(ByVal theHelpTopic As Integer, ByVal ForAutoMod As Boolean)
        Dim aTopic As String = String.Empty
        If m_AllHelpTopics.ContainsKey(theHelpTopic) Then
            ' Reads the raw path for the requested manual, not HelpTopic.Topic, so the current
            ' model type has no effect here. An unknown index leaves aTopic empty.
            aTopic = If(ForAutoMod, m_AllHelpTopics(theHelpTopic).AMTopic, m_AllHelpTopics(theHelpTopic).APTopic)
        End If
        ' Starts with the AutoMod provider and switches only when ForAutoMod is False, so the
        ' provider always matches the path chosen above.
        Dim theProvider As HelpProvider = AMHelpProvider

        If Not ForAutoMod Then
            theProvider = APHelpProvider
        End If

        ' Same guard as the first overload. For example, DisplayHelp(18, False) gets an empty
        ' ZalvaNexAP path and returns without opening anything.
        If (Not theProvider Is Nothing) AndAlso (aTopic <> String.Empty) Then
            Help.ShowHelp(AutoStatMainForm, theProvider.HelpNamespace, HelpNavigator.Topic, aTopic)
        End If
    End Sub

End Class
