Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.UI

    ''' Project:	SimGUISharedDefs
    ''' Class:		IFileView
    ''' <summary>
    ''' Standard print/save/etc methods of forms that browse files
    ''' </summary>
    Public Interface IFileView

        ''' <summary>
        ''' The File name for this view
        ''' </summary>
        ReadOnly Property File() As String

        ''' <summary>
        ''' The Path for this view
        ''' </summary>
        ReadOnly Property Path() As String

        ''' <summary>
        ''' Indicates if the document is dirty and needs saving
        ''' </summary>
        ReadOnly Property Dirty() As Boolean

        ''' <summary>
        ''' Displays the default Print dialog
        ''' </summary>
        Sub PrintDialog()

        ''' <summary>
        ''' Prints the Given view (hidden dialogs)
        ''' </summary>
        Sub Print()

        ''' <summary>
        ''' Prints the given view in the Print Preview dialog
        ''' </summary>
        Sub PrintPreview()

        ''' <summary>
        ''' Displays the default page setup
        ''' </summary>
        Sub PageSetup()

        ''' <summary>
        ''' Saves the document, using filename shown in File.  If the
        ''' document has not yet been given a file name, it forces
        ''' a SaveAs dialog.
        ''' </summary>
        Sub Save()

        ''' <summary>
        ''' Saves the document using the given file name.  The filename can be obtained
        ''' from the Kind of dialog displayed will depend on the derived document type.
        ''' </summary>
        Sub SaveAs(ByVal fileName As String)

        ''' <summary>
        ''' Opens a document using the default dialog and filter for the 
        ''' derived document.
        ''' </summary>
        Sub Open(ByVal fileName As String)

    End Interface

End Namespace
