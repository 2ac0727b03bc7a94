' Holds one row of the users dashboard, combining the serialized activity fields with derived,
' display-ready text for the activity name, working time, last-activity date and arrival time.
' Only members marked DataMember cross the contract; the rest are filled in locally.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")> Public Class ListviewDashboardUsers
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasType As _AliasTYpe

    <DataMember> Public Property TypeActivity As Integer
    <DataMember> Public Property URL As String
    <DataMember> Public Property AppName As String
    <DataMember> Public Property ActiveTime As Integer
    <DataMember> Public Property InactiveTime As Integer
    <DataMember> Public Property LastActivity As DateTime
    <DataMember> Public Property DayStartTime As DateTime
    <DataMember> Public Property GroupID As Integer
    <DataMember> Public Property AppPath As String
    <DataMember> Public Property LocationString As String
    ''' <summary>
    ''' These four properties carry no DataMember attribute, so the DataContractSerializer leaves
    ''' them out and they must be set on the receiving side.
    ''' </summary>
    Public Property ProductiveTime As Integer
    Public Property UnproductiveTime As Integer
    Public Property Online As Boolean
    Public Property AppIcon As Bitmap = Nothing
    Public ReadOnly Property DayViewer As String
        Get
            Return "Просмотр дня"
        End Get
    End Property

    Public ReadOnly Property RemoteControl As String
        Get
            Return "Удаленное управление"
        End Get
    End Property

    Public ReadOnly Property ActivityName As String
        Get
            Dim _ReturnString As String
            ' Type 8 shows the application name and type 9 shows only the domain of the URL; any
            ' other value leaves the string unassigned, so the property returns Nothing.
            Select Case TypeActivity
                Case 8
                    _ReturnString = AppName
                Case 9
                    _ReturnString = CommonMethods.GetDomainOnlyFromURL(URL)
            End Select

            Return _ReturnString
        End Get
    End Property

    Public ReadOnly Property WorkingTime As String
        Get
            ' A zero hash code is taken to mean an unset date, which the default DateTime
            ' produces. Example: start 08:30 and last activity 10:45 give "2 ч 15 мин", while a
            ' 45-minute span gives "45 мин".
            If LastActivity.GetHashCode <> 0 AndAlso DayStartTime.GetHashCode <> 0 Then
                Dim _SpanTime As TimeSpan = LastActivity.Subtract(DayStartTime)

                If _SpanTime.TotalMinutes >= 60 Then
                    Return _SpanTime.Hours & " ч " & _SpanTime.Minutes & " мин"
                Else
                    Return _SpanTime.Minutes & " мин"
                End If
            Else
                ' When either date is unset, this branch always yields "0 ч 0 мин".
                Dim _SpanTime As TimeSpan = New TimeSpan(0, 0, 0)

                Return _SpanTime.Hours & " ч " & _SpanTime.Minutes & " мин"
            End If
        End Get
    End Property

    Public ReadOnly Property ActivityLastDate As String
        Get
            Return CommonMethods.LastDateTimeToText(LastActivity)
        End Get
    End Property

    Public ReadOnly Property TodayArrivalTime As String
        Get
            ' Returns a dash for an unset start; otherwise it formats the time of day zero-padded,
            ' so 8:05:03 becomes "08:05:03".
            If DayStartTime.GetHashCode = 0 Then
                Return "-"
            End If

            Dim _SpanTime As TimeSpan = DayStartTime.TimeOfDay
            Return _SpanTime.Hours.ToString("00") & ":" & _SpanTime.Minutes.ToString("00") & ":" & _SpanTime.Seconds.ToString("00")
        End Get
    End Property

End Class
