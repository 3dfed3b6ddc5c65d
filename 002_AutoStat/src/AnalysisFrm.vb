Option Explicit On
Option Strict On

Imports EDS = ESDLEditor.SimModel.DataStructs
Imports EM = ESDLEditor.SimModel.Methods
Imports ESDLEditor.Support

''' <summary>
''' A dialog box that allows the user to add, edit or examine other analyses committed
''' to this project.
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class AnalysisFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call. When reached from
        ' finalization, disposing is False and they are left alone. The Nothing check covers a
        ' form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the Form still releases its own resources when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstViewVaryFactors As ListView
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnNewFactor1 As Button
    Friend WithEvents pnlResolution As Panel
    Friend WithEvents pnlSetValuesUsing As Panel
    Friend WithEvents pnlResolutionMsg As Panel
    Friend WithEvents ConstFactorInfo As FactorInfo
    Friend WithEvents VaryFactorInfo As FactorInfo
    Friend WithEvents numMaxRep As NumUpDownControl
    Friend WithEvents numMaxGen As NumUpDownControl
    Friend WithEvents numGenPer As NumUpDownControl
    Friend WithEvents numGenCnt As NumUpDownControl
    Friend WithEvents numParCnt As NumUpDownControl
    Friend WithEvents colType As DataGridViewComboBoxColumn
    Friend WithEvents colName As DataGridViewComboBoxColumn
    Friend WithEvents colCoefficient As DataGridViewTextBoxColumn
    Friend WithEvents colDirection As DataGridViewComboBoxColumn
    Friend WithEvents lblOffSpring As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ValidationStatus As ToolStripStatusLabel

    Private m_EditAnalysis As Analysis

    'Table for management of the active view elements used to specify value of factors that
    'are held constant when varying one factor but are not currently being viewed in the
    'Constant Factors tab of the User Interface.
    Private m_CurrentConstFactorLVI As ListViewItem

    Private m_CurrentVaryFactorLVI As ListViewItem

    Private m_HasCustomRunControl As Boolean
    Private m_WarmupTime As Double
    Private m_WarmupUnits As String
    Private m_SnapLength As Double
    Private m_SnapUnits As String

End Class
