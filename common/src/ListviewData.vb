' Rows that list views bind to, one class per report shape, exchanged through DataContract
' serialization under the namespace "Z". Only properties marked DataMember cross the wire; the
' rest start at their defaults after deserialization and must be filled on the receiving side. In
' ListviewProductivity the read-only properties derive display text and TimeSpans from the stored
' integer times and day bounds on each read. Changing a stored field therefore changes every
' dependent string at once, with no refresh call.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class ListviewProductivity
    <DataMember> Public Property DateTimeValue As Date
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property TotalTime As Integer
    <DataMember> Public Property ProductiveTime As Integer
    <DataMember> Public Property UnproductiveTime As Integer
    <DataMember> Public Property NeutralTime As Integer
    <DataMember> Public Property ActiveTime As Integer
    <DataMember> Public Property InactiveTime As Integer
    <DataMember> Public Property GroupID As String
    <DataMember> Public Property AliasType As Integer
    <DataMember> Public Property ActivityName As String
    <DataMember> Public Property ActivityID As String
    <DataMember> Public Property ActivityType As Integer
    <DataMember> Public Property AppPathOrURL As String
    ''' <summary>
    ''' The properties from here down to ColGroup carry no DataMember, so DataContractSerializer
    ''' neither writes nor reads them. It also builds deserialized objects without running
    ''' initializers, so the New list in ProductivityForTimeTracker is Nothing on a received row
    ''' until local code assigns one.
    ''' </summary>
    Public Property ProductivityValue As _Productivity
    Public Property ProductivityForTimeTracker As New List(Of ListviewProductivity)
    Public Property TotalTimePercent As Integer
    Public Property ProductiveTimePercent As Integer
    Public Property UnproductiveTimePercent As Integer
    Public Property NeutralTimePercent As Integer
    Public Property ActiveTimePercent As Integer
    Public Property InactiveTimePercent As Integer
    Public Property RowTag As Integer
    Public Property UcGraphMode As Integer = 0
    Public Property UserGroupID As Integer
    Public Property UserGroupName As String
    Public Property ColGroup As Date

    ''' <summary>
    ''' Both bounds feed DayStartString and DayEndString below, and leaving either unset makes its
    ''' string show "-".
    ''' </summary>
    <DataMember> Public Property DayStart As Date
    <DataMember> Public Property DayEnd As Date
    Public Property TimeTrackerImage As Bitmap
    Public Property LastWidth As Integer

    ''' <summary>
    ''' ToShortDateString follows the current culture, so the same row reads differently on
    ''' differently configured machines.
    ''' </summary>
    Public ReadOnly Property DateTimeValueString As String
        Get
            Return DateTimeValue.ToShortDateString
        End Get
    End Property

    Public ReadOnly Property DayStartString As String
        Get
            ' A default Date has zero ticks and hashes to 0, which is how an unset DayStart is
            ' recognised and shown as "-".
            If DayStart.GetHashCode = 0 Then
                Return "-"
            Else
                ' The time-only form is used only when start, end and DateTimeValue share one
                ' calendar date. For example, a start of 09:05:03 on the row's own day gives
                ' "09:05:03", while a span ending after midnight shows both bounds as day, full
                ' month name and time.
                If DayStart.Date = DayEnd.Date AndAlso DayStart.Date = DateTimeValue.Date Then
                    ' TimeOfDay keeps Hours within 0 to 23, so the "00" format yields exactly two
                    ' digits for each part.
                    Dim t As TimeSpan = DayStart.TimeOfDay
                    Return t.Hours.ToString("00") & ":" & t.Minutes.ToString("00") & ":" & t.Seconds.ToString("00")

                Else
                    Return DayStart.ToString("dd MMMM HH:mm:ss")
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property DayEndString As String
        Get
            ' This is the same test as in DayStartString, so both columns switch format together.
            ' An unset DayEnd (year 1) never matches DayStart's date, so DayStart then falls back
            ' to the long form while this shows "-".
            If DayEnd.GetHashCode = 0 Then
                Return "-"
            Else
                If DayStart.Date = DayEnd.Date AndAlso DayStart.Date = DateTimeValue.Date Then
                    Dim t As TimeSpan = DayEnd.TimeOfDay
                    Return t.Hours.ToString("00") & ":" & t.Minutes.ToString("00") & ":" & t.Seconds.ToString("00")

                Else
                    Return DayEnd.ToString("dd MMMM HH:mm:ss")
                End If
            End If
        End Get
    End Property


    ''' <summary>
    ''' Each string property below hands its raw integer field to CommonMethods.SecondsToHHMMSS2
    ''' with the flag True, and the text format is decided there.
    ''' </summary>
    Public ReadOnly Property TotalTimeString As String
        Get
            Return CommonMethods.SecondsToHHMMSS2(TotalTime, True)
        End Get
    End Property

    Public ReadOnly Property ProductiveTimeString As String
        Get
            Return CommonMethods.SecondsToHHMMSS2(ProductiveTime, True)
        End Get
    End Property

    Public ReadOnly Property UnproductiveTimeString As String
        Get
            Return CommonMethods.SecondsToHHMMSS2(UnproductiveTime, True)
        End Get
    End Property

    Public ReadOnly Property ActiveTimeString As String
        Get
            Return CommonMethods.SecondsToHHMMSS2(ActiveTime, True)
        End Get
    End Property

    Public ReadOnly Property InactiveTimeString As String
        Get
            Return CommonMethods.SecondsToHHMMSS2(InactiveTime, True)
        End Get
    End Property

    Public ReadOnly Property NeutralTimeString As String
        Get
            Return CommonMethods.SecondsToHHMMSS2(NeutralTime, True)
        End Get
    End Property


    Public ReadOnly Property ActivityPercent As String
        Get
            ' "/" divides as Double and Int drops the fraction, so 5400 active of 28800 total
            ' (18.75) shows "18%". A row with no total time shows "0%".
            If TotalTime = 0 Then Return "0%"
            Return Int((ActiveTime * 100) / TotalTime) & "%"
        End Get
    End Property

    ''' <summary>
    ''' The TimeSpan forms come from CommonMethods.TimeFromSeconds2 and are computed fresh on every
    ''' read, so they always match the current integer fields.
    ''' </summary>
    Public ReadOnly Property TotalTimeTimeSpan As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(TotalTime)
        End Get
    End Property
    Public ReadOnly Property ProductiveTimeTimeSpan As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(ProductiveTime)
        End Get
    End Property
    Public ReadOnly Property UnproductiveTimeTimeSpan As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(UnproductiveTime)
        End Get
    End Property

    Public ReadOnly Property ActiveTimeTimeSpan As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(ActiveTime)
        End Get
    End Property

    Public ReadOnly Property InactiveTimeTimeSpan As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(InactiveTime)
        End Get
    End Property

    Public ReadOnly Property NeutralTimeTimeSpan As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(NeutralTime)
        End Get
    End Property



End Class

''' <summary>
''' Each row holds one alias on one date, with active and inactive totals and the day's first and
''' last times. GMTOffset and DayEndTimeNoGMTOffset have no DataMember, so they are not received and
''' must be set locally.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class ListviewTimeByDay
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasType As _AliasTYpe
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property GroupName As String
    <DataMember> Public Property GroupID As Integer
    <DataMember> Public Property DateTime As Date
    <DataMember> Public Property ActiveTime As Integer
    <DataMember> Public Property InactiveTime As Integer
    <DataMember> Public Property DayStartTime As Date
    <DataMember> Public Property DayEndTime As Date
    <DataMember> Public Property GroupSortIndex As Integer
    Public Property GMTOffset As Integer
    Public Property DayEndTimeNoGMTOffset As Date
End Class


''' <summary>
''' Unlike ListviewProductivity, ActivityPercent here is a stored, serialized Integer rather than
''' one computed from the times. GMTOffset is serialized in this class, though not in
''' ListviewTimeByDay.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class ListviewActivityPercentByDay
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasType As _AliasTYpe
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property GroupName As String
    <DataMember> Public Property GroupID As Integer
    <DataMember> Public Property DateTime As Date
    <DataMember> Public Property ActiveTime As Integer
    <DataMember> Public Property GroupSortIndex As Integer
    <DataMember> Public Property ProfileTimeTableID As Integer
    <DataMember> Public Property WorkingHours As Double

    <DataMember> Public Property ActivityPercent As Integer
    <DataMember> Public Property GMTOffset As Integer
End Class
