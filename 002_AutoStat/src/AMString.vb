''' <summary>
''' String value whose display text shows underscores as spaces.
''' </summary>
Public Class AMString

#Region " Constructors "

    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="theValue">
    ''' The value to be represented by this instance of <see cref="AMString">AMString</see>.
    ''' </param>
    Public Sub New(ByVal theValue As String)
        m_Value = theValue
    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' String value of this instance.
    ''' </summary>
    Private m_Value As String = String.Empty

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets or sets the string value of this instance.
    ''' </summary>
    Public Property Value() As String
        Get
            Return Me.m_Value
        End Get
        Set(ByVal value As String)
            Me.m_Value = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the <see cref="Value">value</see> string with underscores replaced by spaces, trimmed.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Display text only: "Load_Type_A " gives "Load Type A". m_Value must not be Nothing here,
        ' although the constructor and the Value setter both accept Nothing.
        Return Trim(Me.m_Value.Replace("_"c, " "c))
    End Function

    ''' <summary>
    ''' Determines whether the specified AMString is equal to the current AMString.
    ''' </summary>
    ''' <param name="obj">The AMString to compare with the current AMString.</param>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim str As AMString = TryCast(obj, AMString)
        ' Compares the raw values without regard to case, so "Part_A" equals "part_a" but not
        ' "Part A". Nothing, or any other type, gives False.
        Return Not IsNothing(str) AndAlso String.Compare(Me.Value, str.Value, True) = 0
    End Function

#End Region

End Class
