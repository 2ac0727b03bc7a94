Imports System.Runtime.Serialization

''' <summary>
''' Only members marked DataMember are sent. Namespace "Z" must match on sender and receiver, or
''' deserialization fails.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class ListViewAlerts
    <DataMember()> Public Property DateTime As Date

    <DataMember()> Public Property AlertType As _AlertType

    <DataMember()> Public Property AliasID As Integer

    <DataMember()> Public Property AliasName As String

    <DataMember()> Public Property AliasType As _AliasTYpe

    <DataMember()> Public Property AlertPercentAlias As Decimal

    <DataMember()> Public Property AlertObject As String

    <DataMember()> Public Property AlertID As Integer

    <DataMember()> Public Property Marker As String

    <DataMember()> Public Property ActivityID As Integer
    ''' <summary>
    ''' AlertsCount and InnerCategory are not DataMembers, so a received copy holds only their
    ''' defaults.
    ''' </summary>
    Public Property AlertsCount As Integer
    Public Property InnerCategory As _ListViewActivityCategory
    <DataMember()> Public Property Hidden As Boolean

    <DataMember()> Public Property DornezoUsersID As Integer
    <DataMember()> Public Property DateTimeValue As Date

    Public ReadOnly Property ColTag As Integer
        Get
            Return AlertID
        End Get
    End Property

    Public ReadOnly Property Rule As String
        Get
            ' Any other alert type falls through and returns Nothing.
            Select Case AlertType
                Case _AlertType.WebsiteOrAppAnomaly : Return "Аномалии активности"
                Case _AlertType.Lateness, _AlertType.EarlyCare : Return "Опозданиe/Ранний уход"
                Case _AlertType.Progul : Return "Прогул"
                Case _AlertType.NewLocation : Return "Геолокация"
                Case _AlertType.OverTime : Return "Сверхурочно"
            End Select
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Select Case AlertType
                ' AlertPercentAlias is shown as a duration for time rules and as a percent for
                ' anomalies.
                Case _AlertType.OverTime : Return $"<html>Сверхурочная работа <b>{CommonMethods.FormatMinutesHours(AlertPercentAlias)}</b>"
                ' Rounds to one decimal, so 12.34 shows as 12.3.
                Case _AlertType.WebsiteOrAppAnomaly : Return "<html><b>" & AlertObject & "</b> использовался <b>" & Math.Round(AlertPercentAlias, 1) & "%</b> времени"
                Case _AlertType.Lateness : Return "<html>Опоздание на  <b>" & CommonMethods.FormatMinutesHours(AlertPercentAlias) & "</b>"
                Case _AlertType.EarlyCare : Return $"<html>Ушел раньше на  <b>{CommonMethods.FormatMinutesHours(AlertPercentAlias)}</b>"
                Case _AlertType.Progul : Return "Прогул рабочего дня"
                Case _AlertType.NewLocation
                    ' Expects "ip,region,city|ip,region,city". For example, "a,b,c|d,e,f" shows
                    ' "b, c (a)" then "e, f (d)". A missing part throws, and the result is
                    ' Nothing.
                    If AlertObject <> "" Then
                        Try
                            Dim locOldSplit = AlertObject.Split("|")(0)
                            Dim locNewSplit = AlertObject.Split("|")(1)
                            Return $"<html>Старое местоположение: <b>{locOldSplit.Split(",")(1)}, {locOldSplit.Split(",")(2)}</b> ({locOldSplit.Split(",")(0)})<br>Новое местоположение:  <b>{locNewSplit.Split(",")(1)}, {locNewSplit.Split(",")(2)}</b> ({locNewSplit.Split(",")(0)})"
                        Catch

                        End Try
                    End If
            End Select
        End Get
    End Property

    Public ReadOnly Property DescriptionNOHTML As String
        Get
            Select Case AlertType
                Case _AlertType.OverTime : Return "Сверхурочная работа - " & CommonMethods.FormatMinutesHours(AlertPercentAlias)
                Case _AlertType.WebsiteOrAppAnomaly : Return AlertObject & " использовался " & Math.Round(AlertPercentAlias, 1) & "% времени"
                Case _AlertType.Lateness : Return "Опоздание на " & CommonMethods.FormatMinutesHours(AlertPercentAlias)
                Case _AlertType.EarlyCare : Return "Ушел раньше на " & CommonMethods.FormatMinutesHours(AlertPercentAlias)
                Case _AlertType.Progul : Return "Прогул рабочего дня"
                Case _AlertType.NewLocation
                    ' AlertObject is read in the "ip,region,city|ip,region,city" form that Description
                    ' reads, showing the new location, or else as a JSON object with ip, region and
                    ' city. A missing part or a parse error returns Nothing.
                    If AlertObject <> "" Then
                        Try
                            If AlertObject.Contains("|") Then
                                Dim locNewSplit = AlertObject.Split("|")(1)
                                Return "Новое местоположение: " & locNewSplit.Split(",")(1) & ", " & locNewSplit.Split(",")(2) & " (" & locNewSplit.Split(",")(0) & ")"
                            End If
                            Dim iPObj = Newtonsoft.Json.Linq.JObject.Parse(AlertObject)
                            If iPObj IsNot Nothing Then
                                Dim ipLoc = iPObj.ToObject(Of _IPJson)
                                Return "Новое местоположение: " & ipLoc.region & ", " & ipLoc.city & " (" & ipLoc.ip & ")"
                            End If
                        Catch

                        End Try
                    End If
            End Select
        End Get
    End Property

    Public ReadOnly Property DateTimeShort As String
        Get
            ' Location alerts keep their time, converted with the current culture. Other alerts
            ' show the date only.
            If AlertType = _AlertType.NewLocation Then
                Return DateTime
            Else
                Return DateTime.ToShortDateString
            End If
        End Get
    End Property

End Class

''' <summary>
''' Paging envelope: NumRecords alerts starting at StartFrom out of TotalRecords.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class TypeAlerts
    <DataMember()> Public Property TotalRecords As Integer

    <DataMember()> Public Property StartFrom As Integer

    <DataMember()> Public Property NumRecords As Integer

    ''' <summary>
    ''' Initializers do not run during deserialization, so received lists come only from the
    ''' payload.
    ''' </summary>
    <DataMember()> Public Property Alerts As New List(Of ListViewAlerts)
    ''' <summary>
    ''' Not a DataMember, so it is never transmitted.
    ''' </summary>
    Public Property AlertsCount As New List(Of ListViewAlerts)
    <DataMember()> Public Property HiddenNum As Integer
End Class
