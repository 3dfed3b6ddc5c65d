' Holds a typed list of APDataFile objects, either for one option or as the master list of every
' data file the options name. Items are checked to be APDataFile and keyed by their FileName. The
' FileCollection base copies each insert, replacement or removal in a per-option list into the
' options def's master list.
Namespace Dalrinor.ZalvaNexAP.Common
    Partial Class APOptionsDef
        Inherits ModelDataFile

        Public Class DataFileCollection
            Inherits FileCollection

            Protected Friend Sub New(ByVal optionsDef As APOptionsDef)
                Me.New(optionsDef, False)
            End Sub

            Protected Friend Sub New(ByVal optionsDef As APOptionsDef, ByVal [readOnly] As Boolean)
                MyBase.New(optionsDef, [readOnly])
            End Sub

            ''' <summary>
            ''' Names the master list that every per-option data list mirrors into. For the master
            ''' itself this is itself, but the master is built read-only, so edits made directly on
            ''' it throw.
            ''' </summary>
            Protected Overrides ReadOnly Property GlobalList() As APOptionsDef.FileCollection
                Get
                    Return OptionsDef.itsDataFiles
                End Get
            End Property

            Default Public Overloads Property Item(ByVal index As Integer) As APDataFile
                Get
                    Return CType(List.Item(index), APDataFile)
                End Get
                Set(ByVal value As APDataFile)
                    List.Item(index) = value
                End Set
            End Property

            Public Overloads Function Add(ByVal value As APDataFile) As Integer
                Return List.Add(value)
            End Function

            Public Overloads Function IndexOf(ByVal value As APDataFile) As Integer
                Return List.IndexOf(value)
            End Function

            Public Sub Insert(ByVal index As Integer, ByVal value As APDataFile)
                List.Insert(index, value)
            End Sub

            Public Overloads Sub Remove(ByVal value As APDataFile)
                List.Remove(value)
            End Sub

            Public Overloads Function Contains(ByVal value As APDataFile) As Boolean
                Return List.Contains(value)
            End Function

            ''' <summary>
            ''' The key FileCollection uses for Contains(path) lookups: the data file's FileName
            ''' exactly as the file reports it.
            ''' </summary>
            Public Overrides Function GetPath(ByVal value As Object) As String
                Return CType(value, APDataFile).FileName
            End Function

            ''' <summary>
            ''' Rejects anything that is not an APDataFile with ArgumentException before it is
            ''' stored.
            ''' </summary>
            Protected Overrides Sub OnValidate(ByVal value As Object)
                If (Not (TypeOf value Is APDataFile)) Then
                    Throw New ArgumentException("value must be of type APDataFile.")
                End If
            End Sub

        End Class    'DataFileCollection

    End Class
End Namespace
