''' <summary>
''' The statistics the result tables rest on: mean and standard deviation, Student t quantiles,
''' confidence interval half widths (one sample, paired and Welch), rounding to significant
''' figures.
''' </summary>
Public NotInheritable Class StatUtil

  Private Sub New()
  End Sub

  Public Shared Function GetAverage(ByVal theSamples As IList(Of Double), ByVal theCount As Integer) As Double
    If theCount <= 0 Then Return Double.NaN
    Dim sum As Double = 0
    For i As Integer = 0 To theCount - 1
      sum += theSamples(i)
    Next
    Return sum / theCount
  End Function

  ''' <summary>Item 0 the mean, item 1 the sample standard deviation (n - 1).</summary>
  Public Shared Function calcave_stdev(ByVal theSamples As IList(Of Double), ByVal theCount As Integer) As List(Of Double)
    Dim ave As Double = GetAverage(theSamples, theCount)
    Dim ss As Double = 0
    For i As Integer = 0 To theCount - 1
      ss += (theSamples(i) - ave) * (theSamples(i) - ave)
    Next
    Dim sd As Double = If(theCount > 1, Math.Sqrt(ss / (theCount - 1)), Double.PositiveInfinity)
    Return New List(Of Double)(New Double() {ave, sd})
  End Function

  ''' <summary>Half width of the confidence interval of a mean: t(1-(1-c)/2, n-1) s / sqrt(n).</summary>
  Public Shared Function GetHalfWidth(ByVal theStdDev As Double, ByVal theCount As Integer, ByVal theConfidence As Double) As Double
    If theCount < 2 Then Return Double.PositiveInfinity
    Return TQuantile(1 - (1 - theConfidence) / 2, theCount - 1) * theStdDev / Math.Sqrt(theCount)
  End Function

  ''' <summary>Paired t: the half width of the mean of the differences of paired samples.</summary>
  Public Shared Function GetPairedTHalfWidth(ByVal theConfidence As Double, ByVal theStdDev1 As Double, ByVal theSamples1 As IList(Of Double), _
                                             ByVal theStdDev2 As Double, ByVal theSamples2 As IList(Of Double)) As Double
    Dim n As Integer = Math.Min(theSamples1.Count, theSamples2.Count)
    If n < 2 Then Return Double.NaN
    Dim d As New List(Of Double)
    For i As Integer = 0 To n - 1
      d.Add(theSamples1(i) - theSamples2(i))
    Next
    Return GetHalfWidth(calcave_stdev(d, n)(1), n, theConfidence)
  End Function

  ''' <summary>Welch: unequal variances, Welch-Satterthwaite degrees of freedom.</summary>
  Public Shared Function GetWelchHalfWidth(ByVal theConfidence As Double, ByVal theStdDev1 As Double, ByVal theCount1 As Double, _
                                           ByVal theStdDev2 As Double, ByVal theCount2 As Double) As Double
    If theCount1 < 2 OrElse theCount2 < 2 Then Return Double.NaN
    Dim v1 As Double = theStdDev1 * theStdDev1 / theCount1
    Dim v2 As Double = theStdDev2 * theStdDev2 / theCount2
    If v1 + v2 = 0 Then Return 0
    Dim df As Double = (v1 + v2) * (v1 + v2) / (v1 * v1 / (theCount1 - 1) + v2 * v2 / (theCount2 - 1))
    Return TQuantile(1 - (1 - theConfidence) / 2, df) * Math.Sqrt(v1 + v2)
  End Function

  Public Shared Function TrimToSigFigs(ByVal theValue As Double, ByVal theFigures As Integer) As Double
    If theValue = 0 OrElse Double.IsNaN(theValue) OrElse Double.IsInfinity(theValue) Then Return theValue
    Dim scale As Double = Math.Pow(10, theFigures - 1 - Math.Floor(Math.Log10(Math.Abs(theValue))))
    Return Math.Round(theValue * scale) / scale
  End Function

  ''' <summary>Significant figures of a value as written with up to 15 digits: 12.50 has 3.</summary>
  Public Shared Function GetNumSigFigs(ByVal theValue As Double) As Integer
    If theValue = 0 OrElse Double.IsNaN(theValue) OrElse Double.IsInfinity(theValue) Then Return 1
    Dim digits As String = Math.Abs(theValue).ToString("R", Globalization.CultureInfo.InvariantCulture)
    Dim e As Integer = digits.IndexOfAny(New Char() {"E"c, "e"c})
    If e >= 0 Then digits = digits.Substring(0, e)
    digits = digits.Replace(".", "").TrimStart("0"c).TrimEnd("0"c)
    Return Math.Max(1, digits.Length)
  End Function

  ''' <summary>The p quantile of Student's t with df degrees of freedom (bisection on the CDF).</summary>
  Public Shared Function TQuantile(ByVal p As Double, ByVal df As Double) As Double
    Dim lo As Double = -1000, hi As Double = 1000
    For i As Integer = 1 To 200
      Dim mid As Double = (lo + hi) / 2
      If TCdf(mid, df) < p Then lo = mid Else hi = mid
    Next
    Return (lo + hi) / 2
  End Function

  Public Shared Function TCdf(ByVal t As Double, ByVal df As Double) As Double
    Dim x As Double = df / (df + t * t)
    Dim tail As Double = 0.5 * IncompleteBeta(df / 2, 0.5, x)
    Return If(t >= 0, 1 - tail, tail)
  End Function

  ''' <summary>Regularized incomplete beta I_x(a, b), continued fraction.</summary>
  Private Shared Function IncompleteBeta(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double
    If x <= 0 Then Return 0
    If x >= 1 Then Return 1
    Dim bt As Double = Math.Exp(LogGamma(a + b) - LogGamma(a) - LogGamma(b) + a * Math.Log(x) + b * Math.Log(1 - x))
    If x < (a + 1) / (a + b + 2) Then Return bt * BetaCF(a, b, x) / a
    Return 1 - bt * BetaCF(b, a, 1 - x) / b
  End Function

  Private Shared Function BetaCF(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double
    Const TINY As Double = 1.0E-300
    Dim qab As Double = a + b, qap As Double = a + 1, qam As Double = a - 1
    Dim c As Double = 1, d As Double = 1 - qab * x / qap
    If Math.Abs(d) < TINY Then d = TINY
    d = 1 / d
    Dim h As Double = d
    For m As Integer = 1 To 300
      Dim m2 As Integer = 2 * m
      Dim aa As Double = m * (b - m) * x / ((qam + m2) * (a + m2))
      d = 1 + aa * d : If Math.Abs(d) < TINY Then d = TINY
      c = 1 + aa / c : If Math.Abs(c) < TINY Then c = TINY
      d = 1 / d : h *= d * c
      aa = -(a + m) * (qab + m) * x / ((a + m2) * (qap + m2))
      d = 1 + aa * d : If Math.Abs(d) < TINY Then d = TINY
      c = 1 + aa / c : If Math.Abs(c) < TINY Then c = TINY
      d = 1 / d
      Dim del As Double = d * c
      h *= del
      If Math.Abs(del - 1) < 0.0000000000001 Then Exit For
    Next
    Return h
  End Function

  Private Shared Function LogGamma(ByVal x As Double) As Double
    Dim cof As Double() = {76.180091729471457, -86.505320329416776, 24.014098240830911, -1.231739572450155, 0.001208650973866179, -0.000005395239384953}
    Dim y As Double = x, tmp As Double = x + 5.5
    tmp -= (x + 0.5) * Math.Log(tmp)
    Dim ser As Double = 1.0000000001900149
    For j As Integer = 0 To 5
      y += 1
      ser += cof(j) / y
    Next
    Return -tmp + Math.Log(2.5066282746310007 * ser / x)
  End Function
End Class

''' <summary>Least squares line y = a x + b.</summary>
Public NotInheritable Class LinearRegression
  Private Sub New()
  End Sub
  ''' <summary>
  ''' {a, b} from the first n points: NaN with no points, a flat line through the mean when x
  ''' does not vary; Nothing when fewer than n points are given.
  ''' </summary>
  Public Shared Function Execute(ByVal x As Double(), ByVal y As Double(), ByVal n As Integer) As Double()
    If x.Length < n OrElse y.Length < n Then Return Nothing
    If n = 0 Then Return New Double() {Double.NaN, Double.NaN}
    Dim sx As Double = 0, sy As Double = 0, sxx As Double = 0, sxy As Double = 0
    For i As Integer = 0 To n - 1
      sx += x(i) : sy += y(i) : sxx += x(i) * x(i) : sxy += x(i) * y(i)
    Next
    Dim den As Double = n * sxx - sx * sx
    If den = 0 Then Return New Double() {0, sy / n}
    Dim a As Double = (n * sxy - sx * sy) / den
    Return New Double() {a, (sy - a * sx) / n}
  End Function
End Class

''' <summary>An output whose samples the comparison tables compare scenario by scenario.</summary>
Public Interface ComparableSamples
End Interface

''' <summary>The output bits of the analysis classes (see ASConst.OutputTypes).</summary>
Public NotInheritable Class AnalysisOutputFlags
  Public Const SummaryStatsOutputFlag As Integer = 8
  Public Const RunsUsedOutputFlag As Integer = 512
  Public Const SamplesRunsUsedOutputFlag As Integer = 1024
End Class

Public NotInheritable Class UserResponseStatisticTypes
  Public Shared ReadOnly AllStatisticTypes As String() = {"Average", "Total", "Minimum", "Maximum", "Last"}
End Class

''' <summary>Codes of the simulation engine's socket protocol.</summary>
Public NotInheritable Class ASEnum
  Public Enum RunPhase
    APSIM_CONNECT = 1
  End Enum
  Public Enum RunStatus
    NO_ERROR = 0
    AUTHORIZATION_FAILED = 100
    AUTHORIZATION_FAILED_BAD_PASSWORDS = 1
    AUTHORIZATION_FAILED_BAD_PASSFILE = 2
    UI_AUTHORIZATION_FAILED_NOT_LICENSED_FOR_PRODUCT = 3
    UI_AUTHORIZATION_FAILED_HOSTNAME_NOT_FOUND = 4
    UI_AUTHORIZATION_FAILED_NO_CONNECTION = 5
    UI_AUTHORIZATION_FAILED_ARE_TAKEN_UP = 6
    UI_AUTHORIZATION_FAILED_ALL_TAKEN_UP = 7
    UI_AUTHORIZATION_FAILED_NO_KEY = 8
    UI_AUTHORIZATION_FAILED_NO_FREE_SINGLEUSER = 10
    SUCCESSFUL_COMPLETION = 777
    FAILED_CONNECTION = 17
    CANNOT_CONNECT_PROCESSSERVER = 18
    RUNTIME_GRAPH_MESSAGE = 10001
  End Enum
  Public Enum NetConnectionCmdType
    NetConnectionCmdFOpenW = 22
    NetConnectionCmdFileExists = 37
    NetConnectionCmdQuit = 99
  End Enum
End Class

''' <summary>GUI and model file names of enumeration values that differ from the schema's.</summary>
Public NotInheritable Class ASTSchemaModDefs
  Public Class MappedValue
    Public GUIValue As String
    Public MFFValue As String
  End Class
  Public Shared Function GetEnumMappedValue(ByVal theEnumType As Object, ByVal theEntry As String) As MappedValue
    Return Nothing
  End Function
End Class
