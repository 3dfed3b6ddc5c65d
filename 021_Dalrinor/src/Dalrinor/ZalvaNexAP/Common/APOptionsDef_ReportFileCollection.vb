' Holds the report pairs for one option, or the master list of every pair the options name, and
' keeps a set of output file names alongside the items. The FileCollection base keys items by
' input file name. It mirrors per-option changes into the master by calling the master's
' completion hooks. This class overrides those hooks to add, swap or drop output names. Reset
' raises the clear hook, so the master's output names are emptied along with its items.
Imports Dalrinor.ZalvaNexAP.Collections

Namespace Dalrinor.ZalvaNexAP.Common
    Partial Class APOptionsDef
        Inherits ModelDataFile

        Public Class ReportFileCollection
            Inherits FileCollection

            ''' <summary>
            ''' Output names of the items in this collection, fed only by the completion hooks
            ''' below. ContainsOutput and ContainsOutputDirectory query it.
            ''' </summary>
            Private itsOutputFiles As FileNameCollection

            ''' <summary>
            ''' Public, unlike the data-file list's constructors, and always writable.
            ''' </summary>
            Public Sub New(ByVal optionsDef As APOptionsDef)
                Me.New(optionsDef, False)
            End Sub

            Protected Friend Sub New(ByVal optionsDef As APOptionsDef, ByVal [readOnly] As Boolean)
                MyBase.New(optionsDef, [readOnly])
                itsOutputFiles = New FileNameCollection
            End Sub

            Protected Overrides ReadOnly Property GlobalList() As FileCollection
                Get
                    Return OptionsDef.itsReportFiles
                End Get
            End Property

#Region " IStrongTypedList Implementation "

            Default Public Overloads Property Item(ByVal index As Integer) As APOptionsDef.ReportFile
                Get
                    Return CType(List.Item(index), APOptionsDef.ReportFile)
                End Get
                Set(ByVal value As APOptionsDef.ReportFile)
                    List.Item(index) = value
                End Set
            End Property

            Public Function Add(ByVal value As APOptionsDef.ReportFile) As Integer
                ' OnInsertComplete is already called by methods within the abstract base list.
                ' Do not call here.
                Return List.Add(value)
            End Function

            Public Function IndexOf(ByVal value As APOptionsDef.ReportFile) As Integer
                Return List.IndexOf(value)
            End Function

            Public Sub Insert(ByVal index As Integer, ByVal value As APOptionsDef.ReportFile)
                List.Insert(index, value)
            End Sub

            Public Sub Remove(ByVal value As APOptionsDef.ReportFile)
                List.Remove(value)
            End Sub

            Public Overloads Function Contains(ByVal value As APOptionsDef.ReportFile) As Boolean
                Return List.Contains(value)
            End Function

            Public Function ContainsOutput(ByVal outputFileName As String, ByVal outputDirectory As String) As Boolean
                Return itsOutputFiles.Contains(outputFileName, outputDirectory)
            End Function

            Public Function ContainsOutputDirectory(ByVal outputFileName As String, ByVal outputDirectory As String) As Boolean
                Return itsOutputFiles.ContainsDirectory(outputFileName, outputDirectory)
            End Function

#End Region

            ''' <summary>
            ''' Keys the lookup by the input file name, so Contains(path) checks inputs; outputs are
            ''' checked through ContainsOutput.
            ''' </summary>
            Public Overrides Function GetPath(ByVal value As Object) As String
                Return CType(value, APOptionsDef.ReportFile).InputFile.FileName
            End Function

            ''' <summary>
            ''' Runs on the master when a per-option list mirrors an insert into it, so the master's
            ''' output names cover every option.
            ''' </summary>
            Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
                MyBase.OnInsertComplete(index, value)

                itsOutputFiles.Add(CType(value, APOptionsDef.ReportFile).OutputFile)
            End Sub

            Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
                MyBase.OnRemoveComplete(index, value)

                itsOutputFiles.Remove(CType(value, APOptionsDef.ReportFile).OutputFile)
            End Sub

            ''' <summary>
            ''' The old output name is removed before the new one is added. Replacing a pair with
            ''' one that writes the same output therefore leaves that name present.
            ''' </summary>
            Protected Overrides Sub OnSetComplete(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
                MyBase.OnSetComplete(index, oldValue, newValue)

                itsOutputFiles.Remove(CType(oldValue, APOptionsDef.ReportFile).OutputFile)
                itsOutputFiles.Add(CType(newValue, APOptionsDef.ReportFile).OutputFile)
            End Sub

            ''' <summary>
            ''' Reached from FileCollection.Reset, which is how Clear empties the master's output
            ''' names.
            ''' </summary>
            Protected Overrides Sub OnClearComplete()
                MyBase.OnClearComplete()

                itsOutputFiles.Clear()
            End Sub

            ''' <summary>
            ''' Rejects anything that is not a ReportFile with ArgumentException before it is
            ''' stored.
            ''' </summary>
            Protected Overrides Sub OnValidate(ByVal value As Object)
                If (Not (TypeOf value Is APOptionsDef.ReportFile)) Then
                    Throw New ArgumentException("value must be of type ReportFile.")
                End If
            End Sub
        End Class    'ReportFileCollection

    End Class
End Namespace
