#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

#End Region

''' <summary>
''' A Sampling Method is: 
''' How a sample is obtained (method)
''' What the sample length is in sim time and observations
''' How much data is discarded
''' </summary>
''' <remarks>
''' 
''' The interesting things here are that a Sampling Method does not actually do any running. It doesn't even
''' have any point to running. It just specifies what the experimenter consideres to be a "sample". It is actually
''' up to some algorithm to use this information and the information from a Warmup Method and Termination Criteria
''' to run the simulation and actually gather statistically valid data.
''' 
''' It may seem to be easier to specify such a method, as would happen in almost any other paradigm. But in Autostat, 
''' the algorithm to use is left with the experimenter and since not all things like MDS or RSL, or GSPS can be used with
''' all simulations, the experimenter needs to carefully choose an algorithm that does actually gather statistically valid
''' data. If the Sampling Method was forced to a certain paradigm this would not be able to be checked. For example, some
''' future sample method may disgard warmup data *after* doing some post prossessing, and the experimenter may merely say
''' he wants data grouped with this number of points in each group (a sample). Autostat shouldn't care about this algorithm
''' but can quickly see that since the warmup time was not included in a run, the GSPS algorithm can not be run (since it
''' needs to discard that data).
''' 
''' </remarks>
Public Class SampleMethod

    ''' <summary>
    ''' Set only by the two Time-based constructors. Other instances, clones included, keep an
    ''' empty name.
    ''' </summary>
    Private m_DBGName As String = String.Empty

    ' The following is kinda cheesy, but used to make sure two SamplingMethods are equal by checking reference equality on it.
    Private Shared m_Index As Int64 = 1

    ' Flag which says if sapshots can be combined. In XMLish CTS, you usually can just combine the snaps into one bit sample,
    ' but in Desmos aka DCS, you can't: you have to do multiple trials and other fancy baggage, requiring you do run
    ' each snap seperately, so they can never be combined and used in a statistically sound manner
    Public Shared CanCombineSnaps As Boolean = False

    ''' <summary>
    ''' The numeric values feed GetHashCode, where Batch (2) contributes 20000.
    ''' </summary>
    Enum Type
        UNDEFINED
        ReplicationDeletion
        Batch
        RunSnaps
    End Enum

    ' This corresponds to just using the snap lengths of the most recent group of runs to get a bunch of samples
    ' Yes, That is somewhat vague
    Public Shared RunSnapsSampleMethod As New SampleMethod(SampleMethod.Type.RunSnaps)

    ' Which warmup algorithm to use. By default its not defined. This is specified later by the ALGO analysis type
    Private _Method As Type = Type.UNDEFINED

    ' How many data points/obs/whatever are warmup time or discarded
    Private _WarmupTime As Time = Nothing

    ' How large the samples that we take are, in terms of sim time
    Private _SampLenTime As Time = Nothing

    ' Is the warmup time exact?  Or can we use a little bit more than what we set the warmup to be
    '  Def true
    Private _ExactWarmup As Boolean


    ''' <summary>
    ''' This constructor and the next leave Warmup and SampLen Nothing and ExactWarmup False.
    ''' GetRunControl and GetNumSamples use Warmup directly, so it must be set, for example by
    ''' ReadXML, before they are called.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal thisMethod As Type)
        _Method = thisMethod
    End Sub
    ' Sampling method using time units for the warmup and samplen
    Public Sub New(ByVal warmup As Time, ByVal samplen As Time, ByVal thisMethod As Type)
        ' The shared counter only names instances. ClearAllRefs resets it to 1, so names can
        ' repeat.
        m_DBGName = "SampleMethod_" & CStr(m_Index)
        m_Index = m_Index + 1
        ' In a new instance the field is always Nothing at this point, so the zero default
        ' applies first. A Nothing warmup therefore means zero warmup, while a Nothing samplen
        ' leaves SampLen Nothing.
        If _WarmupTime Is Nothing Then _WarmupTime = New Time(0, Units.SECONDS)
        If Not warmup Is Nothing Then _WarmupTime = warmup.Clone
        If Not samplen Is Nothing Then _SampLenTime = samplen.Clone
        _Method = thisMethod
        _ExactWarmup = True
    End Sub
    ' Sampling method using time units for the warmup and samplen
    Public Sub New(ByVal samplen As Time, ByVal thisMethod As Type)
        m_DBGName = "SampleMethod_" & CStr(m_Index)
        m_Index = m_Index + 1
        ' Cloned without a check, so samplen must not be Nothing with this constructor.
        _SampLenTime = samplen.Clone
        _WarmupTime = New Time(0, Units.SECONDS)
        _Method = thisMethod
        _ExactWarmup = True
    End Sub

    Public Sub ClearAllRefs()
        If IsNothing(_WarmupTime) = False Then
            _WarmupTime = Nothing
        End If
        If IsNothing(_SampLenTime) = False Then
            _SampLenTime = Nothing
        End If
        ' Resets the shared counter for every instance, not only this one.
        m_Index = 1
    End Sub

    ''' <summary>
    ''' Read XML.  Takes an xml node as an argument.
    ''' </summary>
    Public Function ReadXML(ByVal theNode As System.Xml.XmlNode) As Boolean

        Dim val As Boolean = True
        Dim auxnode As Xml.XmlNode

        Try

            ' Warmup and SampLen are marked SkipXMLReadWrite, so they are read here from their
            ' own child elements instead.
            If ASEnvironment.XML.ReadPropertiesFromXML(Me, theNode) = False Then Return False

            auxnode = theNode.SelectSingleNode("Warmup")
            If IsNothing(auxnode) = False Then
                ' Exactly one child, the Time, is expected; zero or several is a format error.
                ' A missing Warmup element leaves the field unchanged.
                If auxnode.ChildNodes.Count = 1 Then
                    _WarmupTime = New Time
                    If _WarmupTime.ReadXML(auxnode.ChildNodes.Item(0)) = False Then Return False
                Else
                    ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
                    Return False
                End If
            End If

            auxnode = theNode.SelectSingleNode("SnapLength")
            If IsNothing(auxnode) = False Then
                If auxnode.ChildNodes.Count = 1 Then
                    _SampLenTime = New Time
                    If _SampLenTime.ReadXML(auxnode.ChildNodes.Item(0)) = False Then Return False
                Else
                    ASConst.Messages.RaiseOnError(ASConst.Messages.InvalidXMLFormat("Optimization Analysis"), ASConst.MsgType.eERROR)
                    Return False
                End If
            End If

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return val

    End Function

    ''' <summary>
    ''' Write Class Information to the XML
    ''' </summary>
    Public Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

        Dim val As Boolean = True

        Try
            If ASEnvironment.XML.WritePropertiesToXML(Me, OutFile, False) = False Then Return False

            If IsNothing(_WarmupTime) = False Then
                OutFile.WriteStartElement("Warmup")
                _WarmupTime.WriteXML(OutFile)
                OutFile.WriteEndElement()
            End If

            If IsNothing(_SampLenTime) = False Then
                OutFile.WriteStartElement("SnapLength")
                _SampLenTime.WriteXML(OutFile)
                OutFile.WriteEndElement()
            End If

            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try

        Return val

    End Function

    Property Method() As Type
        Get
            Method = _Method
        End Get
        Private Set(ByVal value As Type)
            _Method = value
        End Set
    End Property
    <SkipXMLReadWrite()> Property Warmup() As Time
        Get
            Warmup = _WarmupTime
        End Get
        Private Set(ByVal value As Time)
            _WarmupTime = value
        End Set
    End Property
    <SkipXMLReadWrite()> Property SampLen() As Time
        Get
            SampLen = _SampLenTime
        End Get
        Private Set(ByVal value As Time)
            _SampLenTime = value
        End Set
    End Property
    Property ExactWarmup() As Boolean
        Get
            ExactWarmup = _ExactWarmup
        End Get
        Set(ByVal Value As Boolean)
            _ExactWarmup = Value
        End Set
    End Property
    ''' <summary>
    ''' Times are copied through their string form, so the clone shares no Time instance with
    ''' the original.
    ''' </summary>
    Public Function Clone() As SampleMethod
        Clone = New SampleMethod
        If _WarmupTime IsNot Nothing Then
            Clone.Warmup = Time.FromString(_WarmupTime.ToString)
        Else
            Clone.Warmup = Nothing
        End If

        If _SampLenTime IsNot Nothing Then
            Clone.SampLen = Time.FromString(_SampLenTime.ToString)
        Else
            Clone.SampLen = Nothing
        End If

        Clone.ExactWarmup = _ExactWarmup
        Clone.Method = _Method
    End Function
    ''' <summary>
    ''' ExactWarmup is not compared. A Nothing warmup or sample length on this side equals a
    ''' zero one on the other side.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim sm As SampleMethod

        sm = TryCast(obj, SampleMethod)
        If sm Is Nothing Then
            Return False
        End If

        ' Method must be equal
        If Me._Method <> sm.Method Then Return False

        ' Warmup must be equal
        If Me.Warmup Is Nothing Then
            If sm.Warmup IsNot Nothing Then
                If sm.Warmup.IsZero = False Then Return False
            End If
        Else
            If Me.Warmup.Equals(sm.Warmup) = False Then Return False
        End If

        ' SampleLen must be equal
        If Me.SampLen Is Nothing Then
            If sm.SampLen IsNot Nothing Then
                If sm.SampLen.IsZero = False Then Return False
            End If
        Else
            If Me.SampLen.Equals(sm.SampLen) = False Then Return False
        End If

        ' All tests pass
        Return True

    End Function
    Public Overrides Function GetHashCode() As Int32
        ' Summed as Double so that large component hashes cannot overflow Int32. Example:
        ' Batch starts at 20000 before the Time hashes are added.
        Dim Sum As Double = 10000 * _Method

        If Warmup IsNot Nothing AndAlso Not Warmup.IsZero Then Sum = Sum + Warmup.GetHashCode
        If SampLen IsNot Nothing AndAlso Not SampLen.IsZero Then Sum = Sum + (100.0 * SampLen.GetHashCode)

        Return Sum.GetHashCode
    End Function
    Public Function GetRunControl() As RunControl
        ' Zero warmup gives one snap of SampLen. Otherwise it gives a warmup snap followed by
        ' one sample snap.
        If Warmup.IsZero Then
            Return New RunControl(1, SampLen)
        Else
            Dim rc As New RunControl
            rc.AddSnaps(1, Warmup)
            rc.AddSnaps(1, _SampLenTime)
            Return rc
        End If
    End Function

    Public Function GetRunControl(ByVal numsamples As Integer) As RunControl
        Dim rc As New RunControl

        ' Always adds a warmup snap, even a zero one. Example: numsamples 3 gives one warmup
        ' snap, then three snaps of SampLen.
        rc.AddSnaps(1, Warmup)
        rc.AddSnaps(numsamples, _SampLenTime)

        Return rc
    End Function
    Public Function CanDoManySamples() As Boolean

        ' Only Batch takes more than one sample from a single run.
        Return _Method = Type.Batch

    End Function
    ''' <summary>
    ''' Counts the whole samples the run control's snaps yield. Example, Batch with warmup 10 s
    ''' and SampLen 5 s: snaps 10,5,5,3 give 2 samples, with the final 3 s left over.
    ''' </summary>
    Public Function GetNumSamples(ByVal rc As RunControl) As Integer
        Dim numsamples As Integer = 0

        Dim numSnapsSoFar As Integer = 0

        Dim accumTime As Time = Nothing
        Dim rcSnapCount As Integer
        Dim rcSampLen As Time

        ' IF we dont have a run control, we can't have samples now can we?
        If rc.SnapCount = 0 Then Return 0

        ' Run Sanps is the simplest of the three: Every snap is treated as a sample
        'RunSnaps, Rep-Del, and Batch all use Batch processing to some or other degree
        If _Method = Type.RunSnaps Then Return rc.SnapCount

        ' Handle simplest case for Rep Del without running any math
        If Me._Method = Type.ReplicationDeletion Then
            ' Just 1 sample
            If rc.SnapCount = 1 Then
                ' Just 1 sample, if there is no warmup and the sample length matches the RC
                If Me.Warmup.IsZero AndAlso rc.GetSnapLenOf(0).Equals(Me.SampLen) Then
                    ' Only these exact layouts take the shortcut. Any other rep-del layout
                    ' falls through to the general count below.
                    Return 1
                End If
            End If


            If rc.SnapCount = 2 Then
                ' 2 snaps, if first matches warmup and second matches sample Length, its a 1 sample trivial case
                If rc.GetSnapLenOf(0).Equals(Me.Warmup) AndAlso rc.GetSnapLenOf(1).Equals(Me.SampLen) Then
                    Return 1
                End If
            End If

        End If

        ' Skip All the warmup time (if we have warmup time)
        If _WarmupTime.IsZero = False Then
            ' Whole snaps are summed until the warmup is reached. Example: warmup 10 s with
            ' snaps 4,4,4 reaches 12 s after three snaps.
            accumTime = New Time(0, Units.SECONDS)

            ' Skip all the snaps until the warmup is broken
            While accumTime.Compare(Warmup) < 0 AndAlso numSnapsSoFar < rc.SnapCount
                accumTime.add(rc.GetSnapLenOf(numSnapsSoFar))
                numSnapsSoFar = numSnapsSoFar + 1
            End While

            ' Also true when the last snap exactly completes the warmup, since then no snap is
            ' left for a sample.
            If numSnapsSoFar = rc.SnapCount Then
                ' Didn't finish warmup
                Return 0
            Else
                ' Finished warmup from snaps
                If accumTime.Compare(Warmup) > 0 Then
                    ' Because we finished the warmup, if ExactWarmup then we can't have
                    ' more than the warmup time
                    If ExactWarmup Then
                        ' Overshoot with ExactWarmup yields no samples. Without it, the extra
                        ' time is discarded and counting starts at the next snap. Example:
                        ' warmup 10 s, snaps 4,4,4,5 gives 0 if exact, otherwise the 5 s snap
                        ' is counted.
                        Return 0
                    End If
                End If
            End If
        End If

        accumTime = New Time(0, Units.SECONDS)
        rcSnapCount = 0
        rcSampLen = SampLen

        ' A sample is a run of consecutive snaps summing exactly to SampLen; any overshoot
        ' ends counting. Example, SampLen 5 s with snaps 2,3,5: this gives 2 samples when
        ' CanCombineSnaps is True. It gives 0 when it is False, because the 2+3 pair stops
        ' counting before the 5 s snap is reached.
        While numSnapsSoFar < rc.SnapCount
            accumTime.add(rc.GetSnapLenOf(numSnapsSoFar))
            numSnapsSoFar = numSnapsSoFar + 1
            rcSnapCount = rcSnapCount + 1
            ' Stop If we found what we need
            If accumTime.Compare(rcSampLen) = 0 Then
                ' Check if can combine snaps
                If (SampleMethod.CanCombineSnaps = False AndAlso rcSnapCount > 1) Then
                    ' Not combinable and too many snaps. don't accept it
                    Exit While
                End If

                ' Have a sample
                numsamples = numsamples + 1
                ' Start again
                rcSnapCount = 0
                accumTime = New Time(0, Units.SECONDS)
            ElseIf accumTime.Compare(rcSampLen) > 0 Then
                ' Can't get there from here, numsamples is what it is                    
                Exit While
            End If
        End While


        ' Patch up if rep deletion and numsamples>1
        If _Method = Type.ReplicationDeletion Then
            ' Rep-del never reports more than one sample per run control.
            If numsamples > 1 Then
                numsamples = 1
            End If
        End If

        Return numsamples

    End Function

    Public Overrides Function ToString() As String
        Dim _txt1, _txt2 As String

        If Warmup Is Nothing OrElse Warmup.IsZero Then
            _txt1 = "No warmup"
        Else
            _txt1 = "Warmup " & Warmup.ToString
        End If
        If SampLen Is Nothing Then
            _txt2 = "No sample length"
        Else
            _txt2 = "Sample Length " & SampLen.ToString
        End If

        ToString = _txt1 & " " & _txt2 & " " & _Method.ToString
    End Function

End Class
