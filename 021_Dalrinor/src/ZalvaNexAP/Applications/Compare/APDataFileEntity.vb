' Builds a tree of named entities for one side of a comparison. Each node owns a collection
' holding either child entities or raw definition lines, and IsTip reports whether that collection
' holds definition data. Option Strict Off lets the loosely typed conversions below compile.
' GetDataFileEntity creates or reuses children and AddData appends lines. The shared
' DefinitionLine helpers let a caller walk the lines of a left and right tip side by side.
Option Strict Off
Imports Dalrinor.ZalvaNexAP.Common
Namespace ZalvaNexAP.Applications.Compare

    Public Class APDataFileEntity
        Implements System.IComparable

#Region "Private Data"
        Private myDataCollection As ACCollection = Nothing
        Private MyName As String = String.Empty
        Private MyUniqueFlag As Boolean
        Private MyNormalizedCompareFlag As Boolean
        Private MyAutoAlignFlag As Boolean
#End Region

#Region "Construction/Destruction"
        Public Sub New(ByVal Name As String, ByVal UniqueFlag As Boolean, ByVal NormalizedCompareFlag As Boolean, ByVal AutoAlign As Boolean)
            MyName = Name
            MyUniqueFlag = UniqueFlag
            MyNormalizedCompareFlag = NormalizedCompareFlag
            MyAutoAlignFlag = AutoAlign

            ' The collection's uniqueness follows this node's flag, which GetDataFileEntity relies
            ' on when looking a child up by name.
            myDataCollection = New ACCollection(UniqueFlag)
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property Unique() As Boolean
            Get
                Return MyUniqueFlag
            End Get
        End Property

        Public ReadOnly Property AutoAlign() As Boolean
            Get
                Return MyAutoAlignFlag
            End Get
        End Property

        Public ReadOnly Property NormalizedCompare() As Boolean
            Get
                Return MyNormalizedCompareFlag
            End Get
        End Property

        Public ReadOnly Property IsTip() As Boolean
            Get
                Return myDataCollection.DataTypeIsAPEntityDefinitionData
            End Get
        End Property

        ''' <summary>
        ''' If either given entity is not a tip the result is 0; otherwise it is the longer line
        ''' list, so 3 lines left and 5 right give 5, and a missing entity counts as 0.
        ''' </summary>
        Public Shared Function DefinitionLineCount(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity) As Integer
            Dim Count As Integer

            If Not IsNothing(LEntity) AndAlso Not LEntity.IsTip Then
                Return 0
            ElseIf Not IsNothing(REntity) AndAlso Not REntity.IsTip Then
                Return 0
            End If

            Count = 0
            If Not IsNothing(LEntity) Then
                Count = LEntity.AllItems.Count
            End If
            If Not IsNothing(REntity) Then
                Count = IIf(REntity.AllItems.Count > Count, REntity.AllItems.Count, Count)
            End If

            Return Count
        End Function

        ''' <summary>
        ''' Returns an empty string past the end of a shorter tip, so a caller looping to
        ''' DefinitionLineCount gets blanks for the shorter side.
        ''' </summary>
        Public Shared Function DefinitionLine(ByRef theEntity As APDataFileEntity, ByVal Index As Integer) As String

            If IsNothing(theEntity) OrElse Not theEntity.IsTip Then
                Return String.Empty
            ElseIf Index > theEntity.AllItems.Count - 1 Then
                Return String.Empty
            End If

            Return CType(theEntity.AllItems(Index), APEntityDefinitionData).DefinitionLine
        End Function
#End Region

#Region "Access Methods"
        ''' <summary>
        ''' On a unique node a child with the same name is reused, so repeated names merge into one
        ''' subtree; on a non-unique node every call appends a new child. New children inherit this
        ''' node's normalized-compare flag but take uniqueness and alignment from the arguments.
        ''' </summary>
        Public Function GetDataFileEntity(ByVal theName As String, ByVal theUniqueFlag As Boolean, ByVal theAutoAlignFlag As Boolean) As APDataFileEntity
            Dim anEntity As APDataFileEntity = Nothing

            If MyUniqueFlag Then
                anEntity = CType(myDataCollection.Item(theName), APDataFileEntity)
                If IsNothing(anEntity) Then
                    anEntity = New APDataFileEntity(theName, theUniqueFlag, MyNormalizedCompareFlag, theAutoAlignFlag)
                    myDataCollection.Add(anEntity)
                End If
            Else
                anEntity = New APDataFileEntity(theName, theUniqueFlag, MyNormalizedCompareFlag, theAutoAlignFlag)
                myDataCollection.Add(anEntity)
            End If
            Return anEntity
        End Function

        Public Function AllItems() As ArrayList
            Return myDataCollection.AllItems
        End Function

        ''' <summary>
        ''' The line is wrapped in APEntityDefinitionData, the type DefinitionLine casts items back
        ''' to.
        ''' </summary>
        Public Sub AddData(ByVal theData As String)
            myDataCollection.Add(New APEntityDefinitionData(theData))
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return MyName
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        ''' <summary>
        ''' Compares lowercased names, so names differing only in case compare as 0.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            CompareTo = 0
            If Me.ToString.ToLower = CType(obj, APDataFileEntity).ToString.ToLower Then
                CompareTo = 0
            ElseIf Me.ToString.ToLower < CType(obj, APDataFileEntity).ToString.ToLower Then
                CompareTo = -1
            Else
                CompareTo = 1
            End If
        End Function

#End Region

    End Class

End Namespace
