' Applies factor values to a model before a run, with DatafileFactorImplementor handling data-file
' factors. It first restores the data file from its archive, then splits the values into
' whole-file replacements and single-cell edits. A whole-file factor copies the chosen file over
' the model's data file. Cell edits are sorted by row and streamed through a temp file, then
' copied back. ResetFactors restores the archived original.
Imports System.Collections.Generic
Imports System.Text
Imports System.IO

Public MustInherit Class FactorImplementor
    Protected _LastError As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Foward Declaration.  Clean up any Object References on App Close that 
    ''' will prevent garbage collection
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub ClearAllRefs()

    Public MustOverride Function DoFactors(ByVal fvals As FactorValuePairList) As Boolean
    Public MustOverride Function DoFactors(ByVal fvals As FactorValuePairList, ByVal rc As RunControl, ByVal randomseed As RandomSeed) As Boolean
    Public MustOverride Function ResetFactors() As Boolean
    Public MustOverride Function Valid() As Boolean

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return MyBase.Equals(obj)
    End Function

    Public ReadOnly Property LastError() As String
        Get
            Return _LastError
        End Get
    End Property
End Class


Public Class DatafileFactorImplementor
    Inherits FactorImplementor
    Protected m_Datafile As DataFile

    Public Sub New(ByVal theDatafile As DataFile)
        m_Datafile = theDatafile
    End Sub

    Public Overrides Sub ClearAllRefs()
        m_Datafile = Nothing
    End Sub

    Public Overrides Function DoFactors(ByVal fvals As FactorValuePairList, ByVal rc As RunControl, ByVal randomseed As RandomSeed) As Boolean
        Return DoFactors(fvals)
    End Function

    Public Overrides Function DoFactors(ByVal fvals As FactorValuePairList) As Boolean
        Dim result As Boolean = True
        ' Restoring first means each run starts from the archived file, not from the previous
        ' run's changes.
        m_Datafile.RestoreDataFileFromArchive(False)
        Dim dataFileFactors As New List(Of FactorValuePair)()
        Dim dataFileCellFactors As New List(Of CellModifier)()
        For Each fv As FactorValuePair In fvals.List
            If TypeOf fv.Factor Is DataFileFactor Then
                dataFileFactors.Add(fv)
            ElseIf TypeOf fv.Factor Is DataFileCellFactor Then
                Dim cellFactor As DataFileCellFactor = DirectCast(fv.Factor, DataFileCellFactor)
                dataFileCellFactors.Add(New CellModifier(cellFactor, fv.Value))
            Else
                ' One unsupported factor type stops the whole call before any file is changed.
                _LastError = "Error: DatafileFactorImplementor.DoFactors.  The factor '" & fv.Factor.Name & "' is not a valid factor type."
                Return False
            End If
        Next fv
        If dataFileFactors.Count > 0 Then
            If Not DoDataFileFactor(dataFileFactors) Then
                result = False
            End If
        End If
        If dataFileCellFactors.Count > 0 Then
            If Not DoDataFileCellFactor(dataFileCellFactors) Then
                result = False
            End If
        End If
        Return result
    End Function

    Private Function DoDataFileFactor(ByVal theList As List(Of FactorValuePair)) As Boolean
        Try
            ' Only the first whole-file factor in the list is applied. When it names the model's
            ' own data file, nothing is copied.
            Dim factorVal As DataFileValue = DirectCast(theList(0).Value, DataFileValue)
            If Not factorVal.Value.Equals(m_Datafile) Then
                ' The original is archived before being overwritten, so ResetFactors can bring it
                ' back.
                If Not m_Datafile.CreateDataFileArchive() Then
                    Return False
                End If
                File.Copy(factorVal.Value.FullFileName, m_Datafile.FullFileName, True)
            End If
        Catch ex As Exception
            ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "")
            Return False
        End Try
        Return True
    End Function

    Private Class CellModifier
        Implements IComparer, IComparable
        Private m_Factor As DataFileCellFactor = Nothing
        Private m_Value As String = String.Empty

        Public Sub New(ByVal theFactor As DataFileCellFactor, ByVal theValue As ASValue)
            m_Factor = theFactor
            If Not IsNothing(theValue) Then
                m_Value = theValue.ToString()
            End If
        End Sub

        Public ReadOnly Property Factor() As DataFileCellFactor
            Get
                Return m_Factor
            End Get
        End Property

        Public ReadOnly Property Row() As Integer
            Get
                Return m_Factor.Row
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return m_Factor.Col
            End Get
        End Property

        Public ReadOnly Property Value() As String
            Get
                Return m_Value
            End Get
        End Property

        ''' <summary>
        ''' Orders by row only; edits on the same row may end up in either order, which matters only
        ''' when two edits hit the same column.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            If IsNothing(x) OrElse IsNothing(y) Then
                Return 0
            End If
            Return DirectCast(x, CellModifier).Row - DirectCast(y, CellModifier).Row
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return Compare(Me, obj)
        End Function
    End Class

    Private Function DoDataFileCellFactor(ByVal theList As List(Of CellModifier)) As Boolean
        ' Ascending row order lets the file be read once, top to bottom. The caller passes only a
        ' non-empty list, as theList(0) requires.
        theList.Sort()
        If Not m_Datafile.CreateDataFileArchive() Then
            Return False
        End If
        ' The edited copy goes to a temp file next to the data file, so the original is not
        ' overwritten while it is still being read.
        Dim tempFilePath As String = Path.ChangeExtension(m_Datafile.FullFileName, ".astmp")
        Dim sReader As StreamReader = Nothing
        Dim sWriter As StreamWriter = Nothing
        Dim errOccurred As Boolean = False
        Try
            sReader = New StreamReader(m_Datafile.FullFileName)
            sWriter = New StreamWriter(tempFilePath, False)
            Dim curRow As Integer = 0
            Dim cell As CellModifier = theList(0)
            theList.RemoveAt(0)
            Dim row As Integer = cell.Row
            Dim dataLine As String = sReader.ReadLine()
            While dataLine IsNot Nothing
                While curRow = row
                    dataLine = ModifyRow(dataLine, cell)
                    If theList.Count > 0 Then
                        cell = theList(0)
                        theList.RemoveAt(0)
                        row = cell.Row
                    Else
                        ' Integer.MaxValue is never reached by curRow, which stops further
                        ' matches.
                        row = Integer.MaxValue 'No More Cells
                    End If
                End While
                sWriter.WriteLine(dataLine)
                dataLine = sReader.ReadLine()
                curRow += 1
            End While
            ' Puts back the edit that was taken but never applied, so the report below lists every
            ' unapplied row.
            If row <> Integer.MaxValue Then theList.Insert(0, cell)
            If theList.Count > 0 Then
                Dim cellRows As String = String.Empty
                ' Builds the row list in English form: rows 5, 7 and 9 become "5, 7 and 9".
                For i As Integer = 0 To theList.Count - 1
                    Dim oneCell As CellModifier = theList(i)
                    If (i = 0) Then
                        cellRows = oneCell.Row.ToString
                    ElseIf (i = theList.Count - 1) Then
                        cellRows &= " and " & oneCell.Row.ToString
                    Else
                        cellRows &= ", " & oneCell.Row.ToString
                    End If
                Next
                Dim errMsg As String = "Failed to apply all the Data file cell factor(s).  "
                If theList.Count > 1 Then
                    errMsg &= "The data file " & m_Datafile.FileName & " is missing rows " & cellRows
                Else
                    errMsg &= "The data file " & m_Datafile.FileName & " is missing row " & cellRows
                End If
                ' Missing rows are reported, but the function still copies the edited file back
                ' and can return True.
                ASConst.Messages.RaiseOnError(errMsg, ASConst.MsgType.eERROR)
            End If
        Catch ex As Exception
            _LastError = "Failed to apply the Data file cell factor(s).  " & ex.Message
            errOccurred = True
        Finally
            Try
                If Not IsNothing(sReader) Then
                    sReader.Close()
                End If
                If Not IsNothing(sWriter) Then
                    sWriter.Close()
                End If
            Catch ex As Exception
            End Try
        End Try

        ' The temp file replaces the data file only when reading and writing finished without an
        ' exception.
        If Not errOccurred Then
            Try
                File.Copy(tempFilePath, m_Datafile.FullFileName, True)
            Catch ex As Exception
                _LastError = "Failed to apply the Data file cell factor(s).  " & ex.Message
                errOccurred = True
            End Try
        End If
        ' The temp file is removed in every case, and errors doing so are ignored.
        Try
            If File.Exists(tempFilePath) Then
                File.Delete(tempFilePath)
            End If
        Catch ex As Exception
        End Try

        Return Not errOccurred
    End Function

    Private Function ModifyRow(ByVal theLine As String, ByVal theCellMod As CellModifier) As String
        Dim rowParts() As String = theLine.Split(vbTab.ToCharArray())
        ' Pads the row with empty fields when the column lies beyond its end. With "a<tab>b",
        ' column 3 and value "x", the row becomes a, b, empty, x joined by tabs.
        If rowParts.Length <= theCellMod.Col Then
            ReDim Preserve rowParts(theCellMod.Col)
        End If
        rowParts(theCellMod.Col) = theCellMod.Value
        Dim sb As New StringBuilder()
        sb.Append(rowParts(0))
        For i As Integer = 1 To rowParts.Length - 1
            sb.Append(vbTab & rowParts(i))
        Next
        Return sb.ToString()
    End Function

    Public Overrides Function ResetFactors() As Boolean
        Return m_Datafile.RestoreDataFileFromArchive(False)
    End Function

    Public Overrides Function Valid() As Boolean
        Return True
    End Function
End Class
