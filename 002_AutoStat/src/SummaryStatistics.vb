Imports System.Collections.Generic
Imports System.Math

''' <summary>
''' this class will hold all the samples.  It will calc
''' everything once it is set.
''' It will look and act like an array to the client.
''' </summary>
''' <remarks>the only way to add samples is to use the
''' Samples setter.  go ahead and expose the array as an xml-object.
''' No support for multiple result sets yet!
''' When this is used in the event statement it will always
''' contain the list of samples for all the active runs.
''' I beleive than for both delete terminal and snap location
''' the client will bypass any cached values and get their own
''' samples.  Actually, even for delete terminal they won't be
''' cached.  The others (analysis, output, response) will use this
''' class to calculate step and relative step loss.</remarks>
Public Class SummaryStatistics

#Region "Fields"
    ' these are the samples sent in the Samples set statement
    Private m_Samples As New List(Of Double)

    ' these are the run ids corresponding to the samples pf each
    ' run.  there is a one to one correspondence between members
    ' in this list and m_Samples.
    Private m_RunRngIDs As New List(Of Integer)

    ' number of samples analyzed
    Private m_NumberOfSamples As Integer = 0

    ' summary stats
    Private m_Average As Double
    Private m_Stddev As Double
    Private m_Median As Double
    Private m_Maximum As Double
    Private m_Minimum As Double
#End Region


#Region "Construction and Destruction"
    ''' <summary>
    ''' Empties both lists but leaves the count and the computed statistics at their last values.
    ''' </summary>
    Public Sub ClearAllDefs()
        m_Samples.Clear()
        m_RunRngIDs.Clear()
    End Sub

    Public Sub New()
    End Sub


    Public Sub DebugPrint()
        Dim d As Double
        Dim n As Integer

        For Each d In m_Samples
        Next d

        If Not IsNothing(m_RunRngIDs) Then
            For Each n In m_RunRngIDs
            Next n
        End If
    End Sub
#End Region

#Region "Exposed Properties"
#Region "Summary Statistics"
    Public ReadOnly Property Average() As Double
        Get
            Return m_Average
        End Get
    End Property

    Public ReadOnly Property StdDev() As Double
        Get
            Return m_Stddev
        End Get
    End Property

    ''' <summary>
    ''' Held as an Integer but exposed as a Double.
    ''' </summary>
    Public ReadOnly Property NumberOfSamples() As Double
        Get
            Return m_NumberOfSamples
        End Get
    End Property
    Public ReadOnly Property Median() As Double
        Get
            Return m_Median
        End Get
    End Property

    Public ReadOnly Property Maximum() As Double
        Get
            Return m_Maximum
        End Get
    End Property

    Public ReadOnly Property Minimum() As Double
        Get
            Return m_Minimum
        End Get
    End Property
#End Region
#End Region


    Public Function GetHalfWidth(ByVal confidenceLevel As Double) As Double
        ' With one sample StdDev is positive infinity, which is passed on here.
        Return StatUtil.GetHalfWidth(StdDev, m_NumberOfSamples, confidenceLevel)
    End Function

    ''' <summary>
    ''' exposes the samples list.  This is the only way to set it.
    ''' And whenever it changes the summary statistics are calculated.
    ''' All of the numbers in this list must be positive.
    ''' </summary>
    ''' <remarks>do not use the getter when handling the GenOutput
    ''' event.  There is no guarantee that the two will be synchronized.
    ''' </remarks>
    <SkipXMLReadWrite()> _
    Public Property Samples() As List(Of Double)
        Get
            ' Returns the internal list. Changes made through it do not recalculate the
            ' statistics.
            Return m_Samples
        End Get
        Set(ByVal Value As List(Of Double))
            ' The values are copied into the existing list, so the caller's list is not kept.
            ' Nothing leaves the list empty and sets every statistic to NaN.
            ' The getter's own list is copied first, so assigning it back keeps the samples.
            If Value Is m_Samples Then Value = New List(Of Double)(Value)
            m_Samples.Clear()
            If Not IsNothing(Value) Then
                m_Samples.AddRange(Value)
            End If
            ' need to do this more than on OnGenOutput to
            ' support multiple samples in one scenario in one design point.
            Recalculate()
        End Set
    End Property

    <SkipXMLReadWrite()> _
    Public Property RunRngIDs() As List(Of Integer)
        Get
            Return m_RunRngIDs
        End Get
        Set(ByVal Value As List(Of Integer))
            ' Stores the reference as given, with no copy and no recalculation. Keeping the IDs
            ' aligned index by index with Samples is up to the caller.
            m_RunRngIDs = Value
        End Set
    End Property

    ''' <summary>
    ''' The first two parameters will have all double values with the same
    ''' RunIDs so only pair samples that have the same runIDs. Return two lists
    ''' that represent the two statsSummaries
    ''' </summary>
    ''' <param name="st1">The first Summary Statistics which will have samples removed so that both lists
    ''' represent the same RunIDs.</param>
    ''' <param name="st2">The second Summary Statistics which will have samples removed so that
    ''' both lists represent the same RunIDs</param>
    ''' <remarks></remarks>
    Public Shared Sub PairStats(ByVal st1 As SummaryStatistics, ByVal st2 As SummaryStatistics)
        Dim paired1, paired2 As New List(Of Double)
        Dim pairedR1, pairedR2 As New List(Of Integer)

        ' From each stat take the pairs that have the same RunID
        Dim ids1, ids2 As List(Of Integer)
        Dim samples1, samples2 As List(Of Double)
        ' Cost is O(n * m). Each ID in st1 pairs with the first equal ID in st2, so a duplicate in
        ' st2 is never used. Pairs whose index has no sample are dropped. Example: st1 IDs {1,2,3}
        ' and st2 IDs {3,1} leave both holding IDs {1,3} in st1's order.
        For i1 As Integer = 0 To st1.RunRngIDs.Count - 1
            Dim found As Boolean = False
            Dim i2 As Integer = 0
            Do While i2 <= st2.RunRngIDs.Count - 1 AndAlso Not found
                If st1.RunRngIDs(i1) = st2.RunRngIDs(i2) Then
                    found = True
                    ' found the same runID in both
                    ' we need to add runID i1 and i2 if it is not there
                    If i1 < st1.Samples.Count AndAlso i2 < st2.Samples.Count Then
                        paired1.Add(st1.Samples(i1))
                        pairedR1.Add(st1.RunRngIDs(i1))
                        paired2.Add(st2.Samples(i2))
                        pairedR2.Add(st2.RunRngIDs(i2))
                    End If
                End If
                i2 += 1
            Loop
        Next
        samples1 = New List(Of Double)
        samples2 = New List(Of Double)
        ids1 = New List(Of Integer)
        ids2 = New List(Of Integer)
        For i As Integer = 0 To paired1.Count - 1
            samples1.Add(paired1(i))
            ids1.Add(pairedR1(i))
        Next
        For i As Integer = 0 To paired2.Count - 1
            samples2.Add(paired2(i))
            ids2.Add(pairedR2(i))
        Next
        ' Assigning Samples recalculates both statistics. The ID lists are then replaced so that
        ' index i in each object refers to the same run.
        st1.Samples = samples1
        st2.Samples = samples2
        st1.RunRngIDs = ids1
        st2.RunRngIDs = ids2
    End Sub


    ''' <summary>
    ''' Update the summary statistics based on the current list
    ''' of samples.
    ''' </summary>
    ''' <remarks>easy-to-read code was choosen over
    ''' minimal number of operations code</remarks>
    Private Sub Recalculate()

        m_NumberOfSamples = m_Samples.Count

        If (m_NumberOfSamples > 1) Then
            Dim spot As Integer
            Dim med As Double

            Dim avstddev As List(Of Double) = StatUtil.calcave_stdev(m_Samples, m_NumberOfSamples)
            m_Average = avstddev(0)
            m_Stddev = avstddev(1)

            'the selcall changes the list so we have to
            'create a new list for each call.
            spot = m_NumberOfSamples \ 2 + 1
            Dim samplesCopy As New List(Of Double)
            samplesCopy.AddRange(m_Samples)
            med = Sort.select(spot, samplesCopy, m_NumberOfSamples)

            Dim temp As Double
            ' For an even count, the largest of the first spot - 1 entries of the reordered copy
            ' is averaged with med.
            If m_NumberOfSamples Mod 2 = 0 Then
                ' calc median for even number of samples
                temp = samplesCopy.Item(0)
                For i As Integer = 1 To spot - 2
                    If samplesCopy.Item(i) > temp Then
                        temp = samplesCopy.Item(i)
                    End If
                Next
                m_Median = (med + temp) / 2
            Else
                ' odd number of samples, m_Medain = med
                m_Median = med
            End If

            ' find the minimum and maximum
            m_Maximum = med
            m_Minimum = med
            For i As Integer = 0 To spot - 2
                If samplesCopy(i) < m_Minimum Then
                    m_Minimum = samplesCopy(i)
                End If
            Next

            For i As Integer = spot To m_NumberOfSamples - 1
                If samplesCopy(i) > m_Maximum Then
                    m_Maximum = samplesCopy(i)
                End If
            Next
        ElseIf m_NumberOfSamples = 1 Then
            m_Average = m_Samples.Item(0)
            ' With a single sample the deviation is infinite, so any half-width built from it is
            ' unbounded.
            m_Stddev = Double.PositiveInfinity
            m_Median = m_Samples.Item(0)
            m_Maximum = m_Samples.Item(0)
            m_Minimum = m_Samples.Item(0)
        Else
            ' called when there are no samples.
            m_Average = Double.NaN
            m_Stddev = Double.NaN
            m_Median = Double.NaN
            m_Maximum = Double.NaN
            m_Minimum = Double.NaN
        End If
    End Sub

    ''' <summary>
    ''' Return an error in the double value of i is not 0 through 5
    ''' </summary>
    ''' <param name="i"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStatValue(ByVal i As Integer) As Double
        ' 0 average, 1 deviation, 2 minimum, 3 maximum, 4 median, 5 count. Any other index returns
        ' -1 and raises no error.
        Select Case i
            Case 0
                Return Average
            Case 1
                Return StdDev
            Case 2
                Return Minimum
            Case 3
                Return Maximum
            Case 4
                Return Median
            Case 5
                Return NumberOfSamples
        End Select
        Return -1
    End Function

End Class
