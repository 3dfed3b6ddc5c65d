' Turns a notification type's interval and occurrence settings into sample offsets, measured in
' days from a start date, and copies that notification into a continuous report definition. The
' two-date GetSampleTimes creates a new list and hands it to the three-argument overload, which
' appends to whatever list the caller supplies. Assigning a different Notification raises
' SampleTimesChanged so listeners can recompute samples, and NotificationType goes through
' Notification, so it raises the event too. The parameterless constructor leaves the notification
' Nothing, so one must be assigned before sampling or configuring, since those methods read it
' directly.
Imports Dalrinor.ZalvaNexAP.Common
Imports System.Collections
Imports System.Xml.Serialization

Namespace Dalrinor.ZalvaNexAP.Graphs
    Public Class EventSampling
        Implements IContinuousReportSampling
        Private itsNT As APNotificationType


        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal notification As APNotificationType)
            itsNT = notification
        End Sub

        <XmlIgnore()> _
        Public Property Notification() As APNotificationType
            Get
                Return itsNT
            End Get
            Set(ByVal value As APNotificationType)
                ' Compares references, so re-assigning the same object raises nothing, while a
                ' distinct object with equal settings still raises the event.
                If Not (itsNT Is value) Then
                    itsNT = value
                    OnSampleTimesChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        Public Property NotificationType() As NotificationType
            Get
                Return Me.Notification.Type
            End Get
            Set(ByVal value As NotificationType)
                Me.Notification = APNotificationType.FindType(value)
            End Set
        End Property

        Public Overridable Function GetSampleTimes(ByVal start As Date, ByVal [end] As Date) As IList Implements IContinuousReportSampling.GetSampleTimes
            Dim itsSampleTimes As New ArrayList
            Me.GetSampleTimes(start, [end], itsSampleTimes)
            Return itsSampleTimes
        End Function

        Public Overridable Sub GetSampleTimes(ByVal start As Date, ByVal [end] As Date, ByVal list As IList) Implements IContinuousReportSampling.GetSampleTimes
            Dim t, interval As Double
            ' The span is in fractional days, and every offset added below lies between 0 and this
            ' value.
            Dim full As Double = [end].Subtract(start).TotalDays
            interval = itsNT.Interval
            t = 0

            Dim rand As Random = Nothing
            If interval > 0 Then
                If itsNT.InvervalType = NotificationInterval.Random Then
                    ' Seeded from the start date's day of year, so two runs starting on the same
                    ' day of year produce the same random offsets.
                    rand = New Random(start.DayOfYear)
                    ' Each random step is between 0.1 and 1.1 times the interval, so it is always
                    ' positive and the loop below must end.
                    t += (rand.NextDouble + 0.1) * interval
                Else
                    t += interval
                End If
                ' Offset 0 is never added; for example, a fixed interval of 0.25 over a one-day
                ' span yields 0.25, 0.5, 0.75 and 1.0.
                While t <= full
                    list.Add(t)
                    If itsNT.InvervalType = NotificationInterval.Random Then
                        t += (rand.NextDouble + 0.1) * interval
                    Else
                        t += interval
                    End If
                End While
            Else
                ' Without a positive interval exactly one sample is added, and an occurrence
                ' matching no case leaves it at offset 0.
                Select Case itsNT.Occurance
                    Case NotificationOccurance.Beginning
                        t = 0
                    Case NotificationOccurance.End
                        t = full
                    Case NotificationOccurance.Middle
                        t = full / 2
                End Select
                list.Add(t)
            End If
        End Sub

        Public Sub Configure(ByVal contRepDef As APContinuousReportDef) Implements IContinuousReportSampling.Configure
            contRepDef.RepType = APContinuousReportDef.RepTypeKeyword.Event
            contRepDef.Event = itsNT.Type
        End Sub

        Public Event SampleTimesChanged As EventHandler Implements IContinuousReportSampling.SampleTimesChanged

        Protected Sub OnSampleTimesChanged(ByVal e As EventArgs)
            RaiseEvent SampleTimesChanged(Me, e)
        End Sub

    End Class
End Namespace
