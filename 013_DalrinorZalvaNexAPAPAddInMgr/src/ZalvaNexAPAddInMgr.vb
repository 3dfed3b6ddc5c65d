''' <summary>
''' Exposes the class to COM under the fixed GUIDs below. Changing any of them breaks clients that
''' are already registered.
''' </summary>
<ComClass(ZalvaNexAPAddInMgr.ClassId, ZalvaNexAPAddInMgr.InterfaceId, ZalvaNexAPAddInMgr.EventsId)> _
Public Class ZalvaNexAPAddInMgr
    Public Const ClassId As String = "DCA0DA70-E952-45B7-B50E-7D1AA8E91E69"
    Public Const InterfaceId As String = "09D0648C-1EB4-4547-A65B-030E93E9F812"
    Public Const EventsId As String = "41167E86-60F2-4294-B8F2-D9FADAF91949"

    ' Set AddInType to an AddIn type
    Public Enum AddInType
        ''' <summary>
        ''' These values index the APExcelApps arrays: ModelEditor 0, ReportViewer 1. MAX_ENTRIES
        ''' sets the array size, so a new type must go before it.
        ''' </summary>
        ModelEditor
        ReportViewer
        MAX_ENTRIES
    End Enum


    Private itsModelPath As String
    Private itsType As AddInType

    ' *******************************************************************************
    ' * Properties type and modelPath
    ' *
    ' * Purpose: Set and Get the Properties for the instance
    ' *
    ' * Class Variables Referenced(read only): itsModelPath, itsType
    ' *                 
    ' * Class Variables Modified: None
    ' *
    ' * Output:          None
    ' *
    ' * Parameters(get):      None
    ' *
    ' * Parameters(set):      Value       - The Add-In Type, ModelPath
    ' *
    ' * Return Value -   Add-In Type, ModelPath
    ' *
    ' * Date Created:    05/12/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/12/2010                Initial revision.
    Public Property type() As AddInType
        Get
            Return itsType
        End Get
        Set(ByVal value As AddInType)
            itsType = value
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

    ' *******************************************************************************
    ' * ZalvaNexAPAddInMgr()
    ' *
    ' * Purpose: Initialize the Class
    ' *
    ' * Class Variables Referenced(read only): none
    ' *                 
    ' * Class Variables Modified: modelPath
    ' *
    ' * Output:          None
    ' *
    ' * Parameters:      None 
    ' *
    ' * Return Value -   None
    ' *
    ' * Date Created:    05/12/2010
    ' *
    ' * Modification Record
    ' * Ver    Date             Resp     Description
    ' * -----  ---------------  -------  -----------------------------------------------
    ' * 1.1    05/12/2010                Initial revision.

    Public Sub New()
        itsModelPath = ""
        ' Every manager takes the next value from the shared counter, so a constructed manager's
        ' code is never 0.
        itsAccessCode = APExcelMgr.getAddInMgrAccessCode()
    End Sub

    ''' <summary>
    ''' A manager for one model's add-in: it takes the model's path and type, and its access code
    ''' is recorded in the model's entry so that the add-in's calls can be matched to it.
    ''' </summary>
    Public Sub New(ByVal theAPExcel As APExcelApps, ByVal theType As AddInType)
        Me.New()
        itsModelPath = theAPExcel.modelPath
        itsType = theType
        theAPExcel.accessCode(theType) = itsAccessCode
    End Sub

    Private itsAccessCode As Integer
    ''' <summary>
    ''' Read-only, because the code is assigned once at construction.
    ''' </summary>
    Public ReadOnly Property accessCode() As Integer
        Get
            Return itsAccessCode
        End Get
    End Property

End Class
