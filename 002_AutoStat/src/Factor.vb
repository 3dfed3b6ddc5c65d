Option Explicit On 

Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports AutoStat.ASEnvironment.TextTypedef
Imports AutoStat.ASEnvironment.XML

''' <summary>Base class for factors</summary>
Public MustInherit Class Factor
    Implements IComparable

#Region "variable declarations"
    Private m_Name As String = String.Empty
    Protected m_DataType As ASType = Nothing
    Private m_DefaultValue As FactorValuePair = Nothing
    Protected m_UserInfo As String = String.Empty
#End Region

    ''' <summary>abstract readxml function implemneted by factor subclass</summary>
    ''' <param name="aNode">XML node describing the factor</param>
    ''' <returns>boolean indicating success or failure</returns>
    Public MustOverride Function ReadXML(ByVal aNode As Xml.XmlNode) As Boolean

    ''' <summary>abstract writexml function implemneted by factor subclass</summary>
    ''' <param name="OutFile">Current xmlTextWriter object.  Class should open and close it's own tag</param>
    ''' <returns>boolean indicating success or failure</returns>
    Public MustOverride Function WriteXML(ByVal OutFile As Xml.XmlTextWriter) As Boolean

    ''' <summary>Implementor of the factor.  Tells how to perform calculations and read in data for every factor type.</summary>
    ''' <returns>FactorImplementor specific to factor type.</returns>
    Public MustOverride Function GetImplementor(ByVal fval As FactorValuePair) As FactorImplementor

    ''' <summary>
    ''' abstract function used to tell if one factor overlaps another.  Overlap defined to be
    ''' set/subset relationship between factors: typically common data files, but can be cell factor on
    ''' subset of data file Cells, or combination factor which includeds some of the other factors values, for example
    ''' </summary>
    ''' <param name="fac">factor to test for overlap</param>
    ''' <returns>boolean indicating if there is an overlap</returns>
    Public MustOverride Function Overlaps(ByVal fac As Factor) As Boolean

    ''' <summary>
    ''' abstract function to see if a factor is deemed to be "valid": this is currently only used
    ''' to check validity for combinationfactor, but could be open ended in future.
    ''' </summary>
    ''' <returns>boolean</returns>
    Public MustOverride Function Valid() As Boolean

    Public MustOverride Sub ClearAllRefs()

    Public Sub New(ByVal theName As String)
        ' Sets the field directly, so no rename event fires and FactorContainer is not touched.
        m_Name = theName
    End Sub

#Region "properties"
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            Dim orginalName As String = m_Name
            m_Name = value
            ' The first assignment from an empty name is not reported as a rename. A factor
            ' renamed while not in FactorContainer is added to it by this call.
            If orginalName <> String.Empty AndAlso orginalName <> m_Name Then FactorContainer.RaiseFactorNameChangedEvent(Me, orginalName)
        End Set
    End Property

    ''' <summary>information the factor can provide about itself to the user when Change is selected.</summary>
    ''' <value>string that displays additional information about the factor</value>
    ''' <returns>string that displays additional information about the factor</returns>
    Public Overridable Property UserInfo() As String
        Get
            Return m_UserInfo
        End Get
        Set(ByVal value As String)
            m_UserInfo = value
        End Set
    End Property

    ''' <summary>ASType for the factor: ASTypes used in AutoStat are Disrete, Continuous,
    ''' Data File, Deck and String.  Each type of factor has a particular data type that it uses</summary>
    ''' <value>Data type of the factor</value>
    ''' <returns>Data type of the factor</returns>
    ''' <remarks>Setter sets the default value</remarks>
    <SkipXMLReadWrite()>
    Public Property DataType() As ASType
        Get
            ' The default value's type takes precedence over m_DataType.
            If Not IsNothing(m_DefaultValue) AndAlso Not IsNothing(m_DefaultValue.Value) Then
                Return m_DefaultValue.Value.Type
            Else : Return m_DataType
            End If
        End Get
        Set(ByVal value As ASType)
            ' Ignored once a default value exists, so the stored type cannot drift from the
            ' value's type.
            If IsNothing(m_DefaultValue) Then m_DataType = value
        End Set
    End Property

    ''' <summary>Indicates whether the factor can be added or subtracted from other factors.
    ''' Used to determne whether a plus or minus is valid in a combination factor</summary>
    ''' <value>Boolean indicating whether the factor is combinable (is numeric)</value>
    ''' <returns>Boolean indicating whether the factor is combinable (is numeric)</returns>
    ''' <remarks>Discrete, Contiuous, Cell and CombinationFactor are allowed to be combined.</remarks>
    Public Overridable ReadOnly Property IsNumeric() As Boolean
        Get
            ' A factor without a type is never numeric.
            If IsNothing(DataType) Then Return False
            Return DataType.IsAddable
        End Get
    End Property

#End Region

    ''' <summary>
    ''' for use as a hashtable key
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim factor2 As Factor = TryCast(obj, Factor)
        ' Equality is by Name only, so two factors with the same name count as the same in lookups
        ' such as List.Contains.
        Return (Not IsNothing(factor2)) AndAlso (Me.Name = factor2.Name)
    End Function

    ''' <summary>
    ''' for ordering factors
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' Compares names ignoring case, so sorting treats names that differ only by case as equal.
        ' Throws when obj is Nothing.
        Return String.Compare(ToString(), obj.ToString(), True)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Tied to Name, so a factor held as a key in a hashed collection must be removed before
        ' renaming and added again afterwards.
        Return Name.GetHashCode()
    End Function

#Region " static functions "

    ''' <summary>
    ''' static function that is used to "test" if one factor overlaps the other.  Overlap defined to be
    ''' set/subset relationship between factors: typically common data files, but can be cell factor on
    ''' subset of data file Cells, or combination factor which includeds some of the other factors values, for example
    ''' </summary>
    Public Shared Function Overlap(ByVal fac1 As Factor, ByVal fac2 As Factor) As Boolean
        ' Both directions are checked because an Overlaps override only recognises the factor
        ' types it knows. DataFileFactor, for one, answers False for any other type.
        If fac1.Overlaps(fac2) OrElse fac2.Overlaps(fac1) Then Return True
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Each reference is released through its own ClearAllRefs before being dropped.
    ''' </summary>
    Public Sub ClearAllBaseRefs()
        If Not IsNothing(m_DataType) Then
            m_DataType.ClearAllRefs()
            m_DataType = Nothing
        End If
        If Not IsNothing(m_DefaultValue) Then
            m_DefaultValue.ClearAllRefs()
            m_DefaultValue = Nothing
        End If
    End Sub

    ''' <summary>default value of the ASValue property, needed for on-grid default values in analysis editor</summary>
    <SkipXMLReadWrite()> _
    Public Overridable Property DefaultValue() As FactorValuePair
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal value As FactorValuePair)
            ' Nothing is ignored, so a default value once set can be replaced but not cleared
            ' here.
            If Not IsNothing(value) Then
                m_DefaultValue = value
                If Not IsNothing(m_DefaultValue.Value) Then
                    ' Keeps m_DataType equal to the value's type. A pair with no Value leaves the
                    ' previous type in place.
                    m_DataType = m_DefaultValue.Value.Type
                End If
            End If
        End Set
    End Property

    Public Overridable Function ConvertDefaultValueToFactorEditorData() As IFactorEditorData
        Dim theFEData As New FactorEditorData(Me, FactorEditorData.EditorType.OneEntry)
        ' With no default value, or a default value with no Value, the editor data
        ' has no entry.
        If Not IsNothing(DefaultValue) AndAlso Not IsNothing(DefaultValue.Value) Then theFEData.AddEditorData(DefaultValue.Value.ASValueToEditorData)
        Return theFEData
    End Function
End Class
