Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.Collections

  Public Class APModelGraphsCollection
    Inherits APGraphDirectoryCollection


    '**********************************************************************
    ' Constructors
    '
    ' Given model.
    '**********************************************************************
    Public Sub New(ByVal model As APModel)
      MyBase.New(model.GraphsDirectory, True)
      itsModel = model
      AddHandler itsModel.PathNameChanged, AddressOf OnPathChanged
    End Sub


    '**********************************************************************
    ' Read-only Model
    '
    ' Gets the model.
    '**********************************************************************
    Public ReadOnly Property Model() As APModel
      Get
        Return itsModel
      End Get
    End Property


    '**********************************************************************
    ' Method Load
    '
    ' Loads graphs
    ' Only loads when model exists, is not already loading, and has not
    ' loaded graphs.
    ' Each part of this is done for other methods so that the execution
    ' path is the same.
    '**********************************************************************
    Public Overrides Sub Load()
      If Not Model.Exists Then Return
      If IsLoading Then Return
      If HasLoadedGraphs Then Return
      MyBase.InternalLoad()
    End Sub


    '**********************************************************************
    ' Method OnPathChanged
    '
    ' Handles change in model directory.
    '**********************************************************************
    Private Sub OnPathChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim m As APModel = CType(sender, APModel)
      Me.CollectionDirectory = m.GraphsDirectory
    End Sub


    Private itsModel As APModel
  End Class

End Namespace
