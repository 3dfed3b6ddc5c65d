' Defines a fixed set of time units, from seconds to years. Each unit has a long name, a short
' name, three flags and a delegate that moves a DateTime forward by some amount of that unit. The
' private constructor builds each instance while the shared fields initialize, and registers it
' under its short name in a shared case-insensitive dictionary. FindType, Count and the GetAll
' family read that dictionary. Ticks and AmountPerDay measure a unit by running its own delegate,
' so only time-flagged units have a fixed size; months and years report zero.
Namespace Dalrinor.ZalvaNexAP.Common

Public NotInheritable Class DateTimeIncrement
  Inherits NamedEntity

#Region "Private Fields"

  ''' <summary>
  ''' This is the registry of every instance, keyed by short name. It must be declared before SECOND
  ''' through YEAR: shared initializers run in textual order and each constructor adds to it, so it
  ''' would still be Nothing at the first Add if it came later. Keys compare without case, so "HRS"
  ''' finds HOUR.
  ''' </summary>
  Private Shared itsAllDateTimeIncrements As New _
      System.Collections.Specialized.ListDictionary( _
          New CaseInsensitiveComparer())

  ''' <summary>
  ''' The date and time flags drive GetAllDateIncrementors and GetAllTimeIncrementors, and the time
  ''' flag also decides IsConstant. A unit can carry both flags, as DAY and WEEK do.
  ''' </summary>
  Private itsDateIncrementFlag As Boolean
  Private itsTimeIncrementFlag As Boolean
  Private itsAPSupportFlag As Boolean
  Private itsIncrementor As Incrementor

#End Region

#Region "Public field declarations"
  ''' <summary>
  ''' The arguments are long name, short name, date flag, time flag, AP flag and stepping function.
  ''' Both names end in "s" because the singular forms drop the last character. Each short name must
  ''' be unique because the registry rejects duplicate keys.
  ''' </summary>
  Public Shared ReadOnly [SECOND] As New DateTimeIncrement( _
        "seconds", "secs", False, True, True, AddressOf BySeconds)

  Public Shared ReadOnly [MINUTE] As New DateTimeIncrement( _
        "minutes", "mins", False, True, True, AddressOf ByMinutes)

  Public Shared ReadOnly [HOUR] As New DateTimeIncrement( _
        "hours", "hrs", False, True, True, AddressOf ByHours)

  Public Shared ReadOnly [DAY] As New DateTimeIncrement( _
        "days", "days", True, True, True, AddressOf ByDays)

  Public Shared ReadOnly [WEEK] As New DateTimeIncrement( _
        "weeks", "weeks", True, True, False, AddressOf ByWeeks)

  ''' <summary>
  ''' MONTH and YEAR have the time flag off, so IsConstant is false, Ticks and AmountPerDay return
  ''' 0, and only the date filter includes them.
  ''' </summary>
  Public Shared ReadOnly [MONTH] As New DateTimeIncrement( _
        "months", "months", True, False, False, AddressOf ByMonths)

  Public Shared ReadOnly [YEAR] As New DateTimeIncrement( _
        "years", "yrs", True, False, False, AddressOf ByYears)


#End Region

#Region "Public Entities"

  Private Sub New(ByVal theLongName As String, ByVal theShortName As String, _
                  ByVal theDateFlag As Boolean, ByVal theTimeFlag As Boolean, _
                  ByVal theAPFlag As Boolean, ByVal theIncrementor As Incrementor)
    MyBase.New(theLongName, theShortName)
    itsDateIncrementFlag = theDateFlag
    itsTimeIncrementFlag = theTimeFlag
    itsAPSupportFlag = theAPFlag
    itsIncrementor = theIncrementor
    ' Registering here means any new shared instance reaches FindType, Count and GetAll without
    ' further code. A short name that is already present makes Add throw during type
    ' initialization.
    itsAllDateTimeIncrements.Add(Me.ShortName, Me)

  End Sub
  ' New

  Public ReadOnly Property IsDateIncrementer() As Boolean
    Get
      Return itsDateIncrementFlag
    End Get
  End Property

  Public ReadOnly Property IsTimeIncrementer() As Boolean
    Get
      Return itsTimeIncrementFlag
    End Get
  End Property

  Public ReadOnly Property IsSupportedByAP() As Boolean
    Get
      Return itsAPSupportFlag
    End Get
  End Property
  ' IsSupportedByAP

  Public ReadOnly Property IsConstant() As Boolean
    Get
      ' A unit counts as constant exactly when it is a time incrementer, which covers seconds
      ' through weeks.
      Return itsTimeIncrementFlag
    End Get
  End Property
  ' IsConstant

  Public ReadOnly Property Ticks() As Long
    Get
      Dim theTicks As Long = 0L

      If IsConstant Then
        ' use a zero date to compute the # of ticks for one unit
        Dim zero As New DateTime()
        ' One step is added to the default DateTime and the difference is measured; for HOUR this
        ' gives 36,000,000,000 ticks.
        theTicks = Me.Increment(zero).Subtract(zero).Ticks()
      End If

      Return (theTicks)
    End Get
  End Property  ' Ticks

  Public ReadOnly Property AmountPerDay() As Double
    Get
      Dim perDay As Double = 0.0

      If IsConstant Then
        ' units per day = ticks per day / ticks per unit
        Dim unitTicks As Long = Me.Ticks
        ' A day has 864,000,000,000 ticks, so HOUR yields 24, MINUTE 1,440 and WEEK 1/7 ≈ 0.1429.
        ' The IsConstant guard keeps unitTicks from being 0 here.
        perDay = (24 * 60 * 60 * TimeSpan.TicksPerSecond) / unitTicks
      End If

      Return (perDay)
    End Get
  End Property  ' AmountPerDay

#End Region

  Public Shared ReadOnly Property Count() As Integer
    Get
      Return itsAllDateTimeIncrements.Count()
    End Get
  End Property

  ''' <summary>
  ''' This is the default property: unit(True) returns the stored short name and unit(False) drops
  ''' its last character, so HOUR gives "hrs" or "hr".
  ''' </summary>
  Default Public Overloads ReadOnly Property ShortName(ByVal plural As Boolean) As String
    Get
      Dim s As String = MyBase.ShortName

      If plural = False Then
        s = s.Substring(0, s.Length - 1)
      End If  ' if

      Return (s)
    End Get
  End Property  ' ShortName

  Public Overloads ReadOnly Property LongName(ByVal plural As Boolean) As String
    Get
      Dim s As String = MyBase.LongName

      If plural = False Then
        s = s.Substring(0, s.Length - 1)
      End If  ' if

      Return (s)
    End Get
  End Property  ' LongName

  Public Function Increment(ByVal value As DateTime) As DateTime
    Return itsIncrementor(value, 1.0)
  End Function

  Public Function Increment(ByVal value As DateTime, ByVal amt As Double) As DateTime
    ' amt goes straight to the delegate, and the month and year functions round it to a whole
    ' number first.
    Return itsIncrementor(value, amt)
  End Function

  Public Overrides Function ToString() As String
    Return (MyBase.LongName)
  End Function

#Region "Public Find and Get ALL type functions"

  Public Shared Function FindType(ByVal name As String, _
                        Optional ByVal type As NameType = NameType.Abbreviated) As DateTimeIncrement

    Dim incrementor As DateTimeIncrement
    Dim found As DateTimeIncrement
    Dim iter As System.Collections.IEnumerator

    ' A trailing "s" is added when missing, so singular input matches the stored plural names:
    ' "hr" becomes "hrs". name must not be Nothing, because ToLower is called on it.
    If (Not name.ToLower.EndsWith("s")) Then
      name = name & "s"
    End If

    If type = NameType.Abbreviated Then
      ' The abbreviated lookup reads the registry directly, and an unknown key yields Nothing
      ' rather than an exception.
      Return DirectCast(itsAllDateTimeIncrements(name), DateTimeIncrement)
    End If


    found = Nothing
    ' Any other NameType scans the registry and compares long names ignoring case, returning
    ' Nothing when none matches.
    iter = itsAllDateTimeIncrements.Values.GetEnumerator()

    Do While iter.MoveNext()
      incrementor = DirectCast(iter.Current, DateTimeIncrement)
      If (String.Compare(incrementor.LongName, name, True) = 0) Then
        found = incrementor
        Exit Do
      End If
    Loop  ' Do While

    Return (found)
  End Function  ' FindType

  Private Shared itsTempIncrementorList As DateTimeIncrement()

  Public Shared Function GetAll() As DateTimeIncrement()

    ' The array is rebuilt only when it is missing or its length differs from Count. Otherwise the
    ' same array instance goes to every caller, so a write into it shows up for later callers.
    If (itsTempIncrementorList Is Nothing) OrElse _
       (Count <> itsTempIncrementorList.Length) Then

      itsTempIncrementorList = New DateTimeIncrement(Count - 1) {}
      itsAllDateTimeIncrements.Values.CopyTo(itsTempIncrementorList, 0)

    End If  '  If Lazy Construct Incrementor List ...

    ' LV OOM BUG - Instead of copying the values every time
    ' this function is called to create the OOM, ne copy it only when new
    ' increments are added. Otherwise we return our cached copy that we
    ' created earlier.
    Return (itsTempIncrementorList)

  End Function  ' GetAll

  Public Shared Sub GetAll(ByVal array() As DateTimeIncrement)
    ' CopyTo starts at index 0, so the array needs at least Count slots or it throws.
    itsAllDateTimeIncrements.Values.CopyTo(array, 0)
  End Sub

  Public Shared Function GetAllDateIncrementors() As DateTimeIncrement()
    Dim incrementors As ICollection = itsAllDateTimeIncrements.Values
    Dim incrementor As DateTimeIncrement
    Dim filteredList As New ArrayList()

    Dim iter As System.Collections.IEnumerator = incrementors.GetEnumerator()
    Do While iter.MoveNext()
      incrementor = DirectCast(iter.Current, DateTimeIncrement)
      ' The date flag selects DAY, WEEK, MONTH and YEAR.
      If incrementor.IsDateIncrementer Then
        filteredList.Add(incrementor)
      End If
    Loop
    Return filteredList.ToArray(GetType(DateTimeIncrement))

  End Function

  Public Shared Function GetAllTimeIncrementors() As DateTimeIncrement()
    Dim incrementors As ICollection = itsAllDateTimeIncrements.Values
    Dim incrementor As DateTimeIncrement
    Dim filteredList As New ArrayList()

    Dim iter As System.Collections.IEnumerator = incrementors.GetEnumerator()
    Do While iter.MoveNext()
      incrementor = DirectCast(iter.Current, DateTimeIncrement)
      ' The time flag selects SECOND, MINUTE, HOUR, DAY and WEEK.
      If incrementor.IsTimeIncrementer Then
        filteredList.Add(incrementor)
      End If
    Loop
    Return filteredList.ToArray(GetType(DateTimeIncrement))

  End Function

  Public Shared Function GetAllAPIncrementors() As DateTimeIncrement()
    Dim incrementors As ICollection = itsAllDateTimeIncrements.Values
    Dim incrementor As DateTimeIncrement
    Dim filteredList As New ArrayList()

    Dim iter As System.Collections.IEnumerator = incrementors.GetEnumerator()
    Do While iter.MoveNext()
      incrementor = DirectCast(iter.Current, DateTimeIncrement)
      ' The AP flag selects SECOND, MINUTE, HOUR and DAY.
      If incrementor.IsSupportedByAP Then
        filteredList.Add(incrementor)
      End If
    Loop
    Return filteredList.ToArray(GetType(DateTimeIncrement))

  End Function


#End Region

#Region "Private Time function types and actual time functions..."

  Private Delegate Function Incrementor(ByVal value As DateTime, _
                                        ByVal amt As Double) As DateTime

  Public Shared Function BySeconds(ByVal value As DateTime, ByVal amt As Double) As DateTime
    Return value.AddSeconds(amt)
  End Function

  Public Shared Function ByMinutes(ByVal value As DateTime, ByVal amt As Double) As DateTime
    Return value.AddMinutes(amt)
  End Function

  Public Shared Function ByHours(ByVal value As DateTime, ByVal amt As Double) As DateTime
    Return value.AddHours(amt)
  End Function

  Public Shared Function ByDays(ByVal value As DateTime, ByVal amt As Double) As DateTime
    Return value.AddDays(amt)
  End Function

  Public Shared Function ByWeeks(ByVal value As DateTime, ByVal amt As Double) As DateTime
    ' 1.5 weeks becomes 10.5 days.
    Return value.AddDays(7 * amt)
  End Function

  Public Shared Function ByMonths(ByVal value As DateTime, ByVal amt As Double) As DateTime
    ' CType rounds to the nearest Integer, with halves going to even: 0.4 adds no months and 2.5
    ' adds 2. AddMonths clamps the day, so one month after the 31st lands on the last day of a
    ' shorter month.
    Return value.AddMonths(CType(amt, Integer))
  End Function

  Public Shared Function ByYears(ByVal value As DateTime, ByVal amt As Double) As DateTime
    ' Rounding works as for months, so 1.6 adds 2 years. One year after a leap day lands on 28
    ' February.
    Return value.AddYears(CType(amt, Integer))
  End Function

#End Region

End Class

End Namespace
