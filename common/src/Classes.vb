Imports System.Runtime.Serialization

''' <summary>
''' Every contract here uses namespace "Z". XML read into these types must use the same namespace,
''' as the settings XML written in StartTests does.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _UsersList2
    <DataMember> Public Property UserID As Integer
    <DataMember> Public Property UserName As String
    <DataMember> Public Property SID As String
    <DataMember> Public Property Rules2 As List(Of _Rule2)
    <DataMember> Public Property UserSettings As _UsersCloudServiceSettings
End Class
''' <summary>
''' Classes with no DataMember carry no data, so they serialize as empty elements.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _ListViewActivityCategory
End Class
<DataContract(Namespace:="Z")>
Public Class _Rule2Action
End Class
<DataContract(Namespace:="Z")>
Public Class _DayZ
End Class
<DataContract(Namespace:="Z")>
Public Class _DaysOff
    ''' <summary>
    ''' CheckDayOff compares only DateValue.Date, so the time part of this value is ignored.
    ''' </summary>
    <DataMember> Public Property DateValue As Date
End Class
<DataContract(Namespace:="Z")>
Public Class _FileFilterNotifyAdditionalParam
End Class
<DataContract(Namespace:="Z")>
Public Class _NewRuleCondition
End Class
Public Class _FB_Reply_nodes
End Class
<DataContract(Namespace:="Z")>
Public Class ListViewQueries
End Class
<DataContract(Namespace:="Z")>
Public Class ListviewFiles
End Class
<DataContract(Namespace:="Z")>
Public Class ListviewPrints
End Class
''' <summary>
''' An account's activity group and its productivity; GroupID matches Activity.GroupID.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _Group
    ''' <summary>
    ''' PrepareProductivity2 matches records to groups by exact string equality on GroupID. A record
    ''' with no match either keeps all three times at 0 or counts as neutral.
    ''' </summary>
    <DataMember> Public Property GroupID As String
    <DataMember> Public Property Productivity As _Productivity
End Class
''' <summary>
''' A user's day totals for a Stats2 row. Times in seconds.
''' </summary>
Public Class DayResultsClass
    Public Property DayStart As Date
    Public Property DayEnd As Date
    Public Property NumKeys As Integer
    Public Property NumEmails As Integer
    Public Property NumPrints As Integer
    Public Property NumFiles As Integer
    Public Property NumRisks As Integer
    Public Property NumAlerts As Integer
    Public Property ProductiveTime As Integer
    Public Property NeutralTime As Integer
    Public Property UnproductiveTime As Integer
    ''' <summary>
    ''' PrepareProductivity2 copies the active time into exactly one of the three productivity
    ''' times, so for an item it has processed they sum to ActiveTime.
    ''' </summary>
    Public Property ActiveTime As Integer
    Public Property InactiveTime As Integer
    Public Property GroupID As String
    Public Property IsWebsite As Boolean
End Class
