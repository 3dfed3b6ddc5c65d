''' <summary>
''' Base for the audit definitions derived from it. It holds the comparison operator and threshold,
''' and each subclass supplies its own XML form.
''' </summary>
Public MustInherit Class AuditDef
    Private m_Compare As String = String.Empty
    Private m_Value As Double = 0.0

    Public MustOverride Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
    Public MustOverride Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean

    ''' <summary>
    ''' Compare stays empty and Value stays 0 until set.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal theCompare As String, ByVal theValue As Double)
        m_Compare = theCompare
        m_Value = theValue
    End Sub

    ''' <summary>
    ''' Get or Set the string used for comparison.
    ''' Must be one of =, &lt;, &gt;, !=
    ''' </summary>
    Public Property Compare() As String
        Get
            Return m_Compare
        End Get
        Set(ByVal value As String)
            m_Compare = value
        End Set
    End Property

    ''' <summary>
    ''' Get or Set the value used for comparison
    ''' Must be a number
    ''' </summary>
    Public Property Value() As Double
        Get
            Return m_Value
        End Get
        Set(ByVal value As Double)
            m_Value = value
        End Set
    End Property
End Class
