' Represents one allowed value of an enumerated data type. It keeps the raw entry text, an integer
' value, and two derived strings: a display form and an MFF form. Both derived strings are
' recomputed from the schema mapping whenever the entry text or the data type name changes. The
' display form drives ToString and equality.
Option Strict On

Imports System.Xml

Public Class EnumEntry

	Private m_Entry As String = String.Empty
	Private m_EnumDataType As String = String.Empty
	Private m_GUIValue As String = String.Empty
	Private m_MFFValue As String = String.Empty
	''' <summary>
	''' Stays -1 until a value is given; the parameterless constructor leaves this and every string
	''' at its default without running the mapping.
	''' </summary>
	Private m_EnumValue As Integer = -1

	Public Sub New(ByVal theEntry As String, ByVal theEnumValue As Integer, ByVal theEnumDataType As String)
		m_Entry = theEntry
		m_EnumValue = theEnumValue
		m_EnumDataType = theEnumDataType
		MapEnumEntryForGUIandMFF()
	End Sub

	Public Sub New()

	End Sub

	Public Property EnumDataType() As String
		Get
			Return m_EnumDataType
		End Get
		Set(ByVal Value As String)
			m_EnumDataType = Value
			MapEnumEntryForGUIandMFF()
		End Set
	End Property

	Public Property Entry() As String
		Get
			Return m_Entry
		End Get
		Set(ByVal theString As String)
			m_Entry = theString
			MapEnumEntryForGUIandMFF()
		End Set
	End Property

	Public ReadOnly Property MffValue() As String
		Get
			Return m_MFFValue
		End Get
	End Property

	Public ReadOnly Property DisplayAs As String
		Get
			Return m_GUIValue
		End Get
	End Property

	''' <summary>
	''' Changing EnumValue does not re-run the mapping, which depends only on the entry and the data
	''' type.
	''' </summary>
	Public Property EnumValue() As Integer
		Get
			Return m_EnumValue
		End Get
		Set(ByVal Value As Integer)
			m_EnumValue = value
		End Set
	End Property

	Public Overrides Function ToString() As String
		Return m_GUIValue
	End Function

	Public Overrides Function Equals(obj As Object) As Boolean
		' Compares the display text with the other object's ToString, so two entries showing the
		' same text are equal whatever their EnumValue.
		Return (ToString() = obj.ToString)
	End Function

	Public Overrides Function GetHashCode() As Integer
		' Adding the string hash codes as Doubles avoids Integer overflow in the sum.
		Dim theHash As Double = CDbl(m_EnumValue)
		theHash += m_Entry.GetHashCode()
		theHash += m_GUIValue.GetHashCode()
		theHash += m_MFFValue.GetHashCode()
		Return theHash.GetHashCode()
	End Function

	''' <summary>
	''' With no schema mapping, both forms start as the raw entry. The display form then has
	''' underscores turned into spaces and is proper-cased, while the MFF form stays as is; for
	''' example, an unmapped "LOW_PRIORITY" shows as "Low Priority".
	''' </summary>
	Private Sub MapEnumEntryForGUIandMFF()
		m_GUIValue = m_Entry
		m_MFFValue = m_Entry
		Dim tmpMapVal As ASTSchemaModDefs.MappedValue = ASTSchemaModDefs.GetEnumMappedValue(m_EnumDataType, m_Entry)
		If Not IsNothing(tmpMapVal) Then
			m_GUIValue = tmpMapVal.GUIValue
			m_MFFValue = tmpMapVal.MFFValue
		End If
		m_GUIValue = m_GUIValue.Replace("_"c, " "c)
		m_GUIValue = StrConv(m_GUIValue, VbStrConv.ProperCase)
	End Sub

	Public Function ReadXML(ByVal aNode As XmlNode) As Boolean
		Return ASEnvironment.XML.ReadPropertiesFromXML(Me, aNode)
	End Function

	Public Function WriteXML(ByVal OutFile As XmlTextWriter) As Boolean
		Return ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, True)
	End Function

End Class
