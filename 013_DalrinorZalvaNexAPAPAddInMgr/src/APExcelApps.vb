' Keeps the state of one model's Excel sessions: the model path, the Excel application used by the
' model editor and by the report viewer, and per-add-in-type slots for access codes, Excel
' versions and workbook names. Each slot array is indexed by CInt of an AddInType, so the named
' properties are fixed views onto slots 0 and 1. APExcelMgr finds or creates one instance per
' model path. The access codes tie each slot to the add-in manager that holds it, and are reset to
' 0 when that Excel is released.
Imports System.Runtime.InteropServices

Public Class APExcelApps
    Private itsModelPath As String
    <CLSCompliant(False)> Public xlModelEditor As Excel.Application
    <CLSCompliant(False)> Public xlReportViewer As Excel.Application

    ''' <summary>
    ''' VB array bounds are upper bounds, so each array has MAX_ENTRIES + 1 slots: with ModelEditor
    ''' = 0, ReportViewer = 1 and MAX_ENTRIES = 2 there are three elements.
    ''' </summary>
    Private accessCodes(CInt(ZalvaNexAPAddInMgr.AddInType.MAX_ENTRIES)) As Integer
    Private XLVersions(CInt(ZalvaNexAPAddInMgr.AddInType.MAX_ENTRIES)) As Double
    Private WorkBookNames(CInt(ZalvaNexAPAddInMgr.AddInType.MAX_ENTRIES)) As String

    ' ******************************************************************************
    '
    ' properties accessCode, modelPath, ModelEditorXLVersion, ReportViewerXLVersion,
    ' ModelEditorWorkBookName and ReportViewerWorkBookName
    '
    ' ******************************************************************************

    Public Property accessCode(ByVal index As ZalvaNexAPAddInMgr.AddInType) As Integer
        Get

            ' Locking on the array's SyncRoot lets managers on different threads read and write
            ' access codes without interleaving. An index outside 0 to MAX_ENTRIES throws
            ' IndexOutOfRangeException.
            SyncLock accessCodes.SyncRoot
                Return accessCodes(CInt(index))
            End SyncLock

        End Get
        Set(ByVal value As Integer)

            SyncLock accessCodes.SyncRoot
                accessCodes(CInt(index)) = value
            End SyncLock

        End Set
    End Property
    Public Property modelPath() As String
        Get
            Return itsModelPath
        End Get
        Set(ByVal value As String)
            itsModelPath = value
        End Set
    End Property
    Public Property ModelEditorXLVersion() As Double
        Get
            ' Unlike accessCode, the version and workbook-name properties take no lock.
            Return XLVersions(CInt(ZalvaNexAPAddInMgr.AddInType.ModelEditor))
        End Get

        Set(ByVal value As Double)
            XLVersions(CInt(ZalvaNexAPAddInMgr.AddInType.ModelEditor)) = value
        End Set
    End Property
    Public Property ReportViewerXLVersion() As Double
        Get
            Return XLVersions(CInt(ZalvaNexAPAddInMgr.AddInType.ReportViewer))
        End Get

        Set(ByVal value As Double)
            XLVersions(CInt(ZalvaNexAPAddInMgr.AddInType.ReportViewer)) = value
        End Set
    End Property
    Public Property ModelEditorWorkBookName() As String
        Get
            Return WorkBookNames(CInt(ZalvaNexAPAddInMgr.AddInType.ModelEditor))
        End Get

        Set(ByVal value As String)
            WorkBookNames(CInt(ZalvaNexAPAddInMgr.AddInType.ModelEditor)) = value
        End Set
    End Property
    Public Property ReportViewerWorkBookName() As String
        Get
            Return WorkBookNames(CInt(ZalvaNexAPAddInMgr.AddInType.ReportViewer))
        End Get

        Set(ByVal value As String)
            WorkBookNames(CInt(ZalvaNexAPAddInMgr.AddInType.ReportViewer)) = value
        End Set
    End Property

    ' *******************************************************************************
    ' * APExcelApps()
    ' *
    ' * Purpose: Initialize an instance of the APExcelApps Class
    ' *
    ' * Class Variables Referenced(read only): none
    ' *                 
    ' * Class Variables Modified: 
    ' *          itsModelPath, xlModelEditor, xlReportViewer, accessCodes(), XLVersions()
    ' *
    ' * Output:          None
    ' *
    ' * Parameters   -   theModelPath                - The path to the model
    ' *
    ' * Return Value -   None
    ' *
    ' * Date Created:    05/12/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/12/2010                Initial revision.

    Public Sub New(ByVal theModelPath As String)
        ' Both Excel references start as Nothing, which APExcelMgr.removeIfAllExcelAreClosed reads
        ' as "no Excel open".
        itsModelPath = theModelPath
        xlModelEditor = Nothing
        xlReportViewer = Nothing

        Dim XLVersion As Double
        For Each XLVersion In XLVersions
            XLVersion = 0
        Next
        ' Each workbook name is set to String.Empty so the name getters never return Nothing
        ' before a name is assigned.
        For i As Integer = 0 To WorkBookNames.Length - 1
            WorkBookNames(i) = String.Empty
        Next

    End Sub

End Class
