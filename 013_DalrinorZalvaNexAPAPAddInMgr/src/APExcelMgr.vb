Imports System.Runtime.InteropServices

''' <summary>
''' Shared registry of one APExcelApps entry per model path. It has only shared members, and the
''' private constructor stops anyone creating an instance.
''' </summary>
Public Class APExcelMgr

    ' Create and object that we can sync 
    Private Shared itsAPExcelList As New ArrayList
    Private Shared accessCodeLock As New Object

    ' *******************************************************************************
    ' * getAPExcelForModel()
    ' *
    ' * Purpose: Given a model path verify if there is an existing copy of APExcel for the 
    ' *          model.  Return Nothing is there is no copy
    ' *
    ' * Class Variables Referenced(read only):  itsAPExcelList
    ' *                 
    ' * Class Variables Modified: 
    ' *
    ' * Output:          moduleInfo
    ' *
    ' * Parameters   -   theModelPath                - The path to the model
    ' *              -   createNew                   - Create an APExcelApps Object if one does not exist
    ' *                                                default: true 
    ' *
    ' * Return Value -   APExcelApps                 - Iff an APExcel for the model exists return it 
    ' *                                                otherwise return nothing
    ' *
    ' * Date Created:    05/12/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/12/2010                Initial revision.


    Public Shared Function getAPExcelForModel(ByVal theModelPath As String, Optional ByVal createNew As Boolean = True) As APExcelApps
        Dim theAPExcel As APExcelApps = Nothing
        Dim theExcelItem As APExcelApps

        ' The lookup and the add run under one lock, so two callers asking for the same new model
        ' get the same entry instead of adding two.
        SyncLock itsAPExcelList.SyncRoot
            Try

                For Each theExcelItem In itsAPExcelList
                    ' Paths are compared case-insensitively, so "C:\Models\A.mdl" and
                    ' "c:\models\a.mdl" find the same entry.
                    If theExcelItem.modelPath.ToLower = theModelPath.ToLower Then
                        theAPExcel = theExcelItem
                        Exit For
                    End If
                Next
                ' With createNew False, a model that has no entry returns Nothing and the list is
                ' left unchanged.
                If IsNothing(theAPExcel) Then
                    If createNew Then
                        theAPExcel = New APExcelApps(theModelPath)
                        itsAPExcelList.Add(theAPExcel)
                    End If
                End If
            Catch ex As Exception
            End Try
        End SyncLock

        Return theAPExcel
    End Function

    ' *******************************************************************************
    ' * removeIfAllExcelAreClosed()
    ' *
    ' * Purpose: If neither the Report Viewer or Model Editor have a valid instance of 
    ' *          excel remove the APExcelApps object from itsAPExcelList
    ' *
    ' * Class Variables Referenced(read only):  itsAPExcelList
    ' *                 
    ' * Class Variables Modified: 
    ' *
    ' * Output:          moduleInfo
    ' *
    ' * Parameters   -   theAPExcel                - An instance of APExcelApps
    ' *
    ' * Return Value -   None
    ' *
    ' * Date Created:    05/12/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/12/2010                Initial revision.


    Public Shared Sub removeIfAllExcelAreClosed(ByRef theAPExcel As APExcelApps)
        With theAPExcel
            ' The entry is dropped only when both the editor and viewer fields are Nothing, so
            ' callers must clear the field after releasing that Excel. ArrayList.Remove does
            ' nothing if the entry is already gone.
            If IsNothing(.xlModelEditor) AndAlso IsNothing(.xlReportViewer) Then
                SyncLock itsAPExcelList.SyncRoot
                    itsAPExcelList.Remove(theAPExcel)
                End SyncLock
            End If
        End With
    End Sub

    ' *******************************************************************************
    ' * releaseExcelObject()
    ' *
    ' * Purpose: Quit Excel and release the instance to the com object
    ' *
    ' * Class Variables Referenced(read only): none
    ' *                 
    ' * Class Variables Modified: None
    ' *
    ' * Output:          None
    ' *
    ' * Parameters   -   xlApp                 - An instance of APExcelApps
    ' *              -   callQuit              - Quit Excel
    ' *
    ' * Return Value -   None
    ' *
    ' * Date Created:    05/24/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/24/2010                Initial revision.


    <CLSCompliant(False)> _
    Public Shared Sub releaseExcelObject(ByRef xlApp As Excel.Application, Optional ByVal callQuit As Boolean = True)

        ' Quit and release are in separate Try blocks, so a failing Quit does not skip the COM
        ' release.
        Try
            If callQuit Then
                xlApp.Quit()
            End If
        Catch ex As Exception

        End Try
        Try
            ' This lowers the runtime wrapper's reference count on the Excel object. Pair it with
            ' garbageCollector so wrappers that are still outstanding get finalized.
            Marshal.ReleaseComObject(xlApp)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Releases the model's Excel of the given add-in type, clears that field and drops the
    ''' model's entry once neither Excel is left.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Shared Sub releaseExcelObject(ByRef theAPExcel As APExcelApps, ByVal theType As ZalvaNexAPAddInMgr.AddInType, Optional ByVal callQuit As Boolean = True)
        If theType = ZalvaNexAPAddInMgr.AddInType.ModelEditor Then
            releaseExcelObject(theAPExcel.xlModelEditor, callQuit)
            theAPExcel.xlModelEditor = Nothing
        Else
            releaseExcelObject(theAPExcel.xlReportViewer, callQuit)
            theAPExcel.xlReportViewer = Nothing
        End If
        theAPExcel.accessCode(theType) = 0
        removeIfAllExcelAreClosed(theAPExcel)
    End Sub

    ' *******************************************************************************
    ' * getAddInMgrAccessCode()
    ' *
    ' * Purpose: Generate an AccessCode for an Object of type ZalvaNexAPAddMgr
    ' *
    ' * Class Variables Referenced(read only): none
    ' *                 
    ' * Class Variables Modified: None
    ' *
    ' * Output:          None
    ' *
    ' * Parameters:      None
    ' *
    ' * Return Value -   Integer     The next access code
    ' *
    ' * Date Created:    05/24/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/24/2010                Initial revision.


    Public Shared Function getAddInMgrAccessCode() As Integer
        ' A Static local keeps its value across calls, so every caller in the process shares one
        ' counter.
        Static accessCode As Integer = 0

        ' The counter wraps: a value of 1000000 returns 1000001, and the call after that resets to
        ' 0 and returns 1. Codes run 1 to 1000001 and are never 0, but they repeat after 1000001
        ' calls.
        SyncLock accessCodeLock
            If accessCode > 1000000 Then
                accessCode = 0
            End If
            accessCode += 1

            Return accessCode
        End SyncLock
    End Function

    ' *******************************************************************************
    ' * garbageCollector()
    ' *
    ' * Purpose: Wrapper to force garbage collection and wait for any pending finalizers
    ' *
    ' * Class Variables Referenced(read only): none
    ' *                 
    ' * Class Variables Modified: None
    ' *
    ' * Output:          None
    ' *
    ' * Parameters:      None
    ' *
    ' * Return Value -   None
    ' *
    ' * Date Created:    05/24/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/24/2010                Initial revision.


    Public Shared Sub garbageCollector()
        GC.Collect()
        ' Waiting lets the finalizers of dropped COM wrappers run before this returns, so Excel
        ' references are released now rather than at some later collection.
        GC.WaitForPendingFinalizers()
    End Sub

    Private Sub New()
    End Sub

End Class
