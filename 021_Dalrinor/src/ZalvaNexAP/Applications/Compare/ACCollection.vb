' Keeps items in insertion order in a list. With UniqueData True, it also indexes them by their
' ToString text, so name lookups go straight to the table and duplicate names are refused. Without
' it, a name lookup scans the list.
Namespace ZalvaNexAP.Applications.Compare
	Public Class ACCollection
		Private MyDataArray As System.Collections.ArrayList
		Private MyDataTable As System.Collections.Hashtable
		Private MyUniqueDataFlag As Boolean
		
		Public Sub New(ByVal UniqueData As Boolean)
			MyBase.New()
			
			MyDataArray = New System.Collections.ArrayList
			MyDataTable = Nothing
			' The table exists only when the flag is True, so every table access checks the flag
			' first.
			MyUniqueDataFlag = False
			
			MyUniqueDataFlag = UniqueData
			If MyUniqueDataFlag = True Then
				MyDataTable = New System.Collections.Hashtable
			End If
		End Sub
		
		Public Sub Add(ByVal theItem As Object)
			If MyUniqueDataFlag = True Then
				' Hashtable.Add throws on a duplicate key before the list is touched, so a
				' rejected item is in neither store.
				MyDataTable.Add(theItem.ToString, theItem)
			End If
			MyDataArray.Add(theItem)
		End Sub
		
		Public ReadOnly Property AllItems() As System.Collections.ArrayList
			Get
				' The list itself is returned; items added through it are missing from the name
				' table.
				Return MyDataArray
			End Get
		End Property
		
		Public ReadOnly Property Count() As Integer
			Get
				Return MyDataArray.Count
			End Get
		End Property
		
		Public ReadOnly Property DataTypeIsAPEntityDefinitionData() As Boolean
			Get
				' Only the first item's type is checked.
				If MyDataArray.Count > 0 AndAlso TypeOf MyDataArray.Item(0) Is APEntityDefinitionData Then
					Return True
				Else
					Return False
				End If
			End Get
		End Property
		
		Public Overloads Function Item(ByVal Index As Integer) As Object
			' An out-of-range index returns Nothing instead of throwing.
			If Index >= 0 AndAlso Index <= MyDataArray.Count - 1 Then
				Return MyDataArray.Item(Index)
			Else
				Return Nothing
			End If
		End Function
		
		Public Overloads Function Item(ByVal Name As String) As Object
			If MyUniqueDataFlag = True Then
				Return MyDataTable.Item(Name)
			Else
				' If several items share a name, the first one added wins.
				For Each thisObj As Object In MyDataArray
					If thisObj.ToString = Name Then
						Return thisObj
					End If
				Next
				Return Nothing
			End If
		End Function
	End Class
End Namespace
