''' <summary>
''' The contract namespace "Z" must be the same on client and server. Changing it, or a class or
''' member name, breaks exchange between builds that differ.
''' </summary>
<System.Runtime.Serialization.DataContract([Namespace]:="Z")> Public Class TypeDashboard

    ''' <summary>
    ''' DataContractSerializer does not run constructors or property initializers. A list that was
    ''' missing from the message is Nothing on the receiving side, not empty.
    ''' </summary>
    <System.Runtime.Serialization.DataMember> Public Property Users As New List(Of ListviewDashboardUsers)
    <System.Runtime.Serialization.DataMember> Public Property Screens As New List(Of ListviewDashboardScreens)
    <System.Runtime.Serialization.DataMember> Public Property Risks As New List(Of ListviewRisks)
    <System.Runtime.Serialization.DataMember> Public Property Alerts As New List(Of ListViewAlerts)
    <System.Runtime.Serialization.DataMember> Public Property Apps As New List(Of _ChartDataTableInner)
    <System.Runtime.Serialization.DataMember> Public Property Websites As New List(Of _ChartDataTableInner)
    <System.Runtime.Serialization.DataMember> Public Property Productivity As New List(Of ListviewProductivity)
    ''' <summary>
    ''' This property has no DataMember, so it is never sent. On a deserialized instance it stays
    ''' Nothing, so it can only be filled on the side that uses it.
    ''' </summary>
    Public Property ProductivityTotal As New List(Of _ChartDataTableInner)

    <System.Runtime.Serialization.DataMember> Public Property ActivityUsers As New List(Of _ChartDataTableInner)
    <System.Runtime.Serialization.DataMember> Public Property Groups As New List(Of ListviewDashboardGroups)
    ''' <summary>
    ''' These three paging values travel with the lists above. Keep them in step with the page that
    ''' was actually filled.
    ''' </summary>
    <System.Runtime.Serialization.DataMember> Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMember> Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumRecords As Integer
    <System.Runtime.Serialization.DataMember> Public Property Groups2 As New List(Of ListviewDashboardGroups2)
    ''' <summary>
    ''' This uses the same row type as Users, so both lists share one contract.
    ''' </summary>
    <System.Runtime.Serialization.DataMember> Public Property Users2 As New List(Of ListviewDashboardUsers)
    <System.Runtime.Serialization.DataMember> Public Property TimeSheetAliases As New List(Of ListViewTimeSheetAliases)

    <System.Runtime.Serialization.DataMember> Public Property AccountCovering As Integer
    ''' <summary>
    ''' Each *Previous member holds the same figure for the earlier period, so the dashboard can
    ''' compare the two. Set both members of a pair together.
    ''' </summary>
    <System.Runtime.Serialization.DataMember> Public Property AccountCoveringPrevious As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountActivity As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountActivityPrevious As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountApplications As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountApplicationsPrevious As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountWebsites As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountWebsitesPrevious As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountProductive As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountProductivePrevious As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountUnProductive As Integer
    <System.Runtime.Serialization.DataMember> Public Property AccountUnProductivePrevious As Integer

    <System.Runtime.Serialization.DataMember> Public Property HiddenNum As Integer


End Class

<System.Runtime.Serialization.DataContract([Namespace]:="Z")> Public Class ListviewDashboardGroups2
    <System.Runtime.Serialization.DataMember> Public Property GroupID As Integer
    <System.Runtime.Serialization.DataMember> Public Property GroupName As String
    <System.Runtime.Serialization.DataMember> Public Property NumUsers As Integer
    <System.Runtime.Serialization.DataMember> Public Property SortIndex As Integer
End Class

<System.Runtime.Serialization.DataContract([Namespace]:="Z")> Public Class ListviewDashboardGroups
    <System.Runtime.Serialization.DataMember> Public Property GroupID As Integer
    <System.Runtime.Serialization.DataMember> Public Property GroupName As String
    <System.Runtime.Serialization.DataMember> Public Property NumUsers As Integer
    <System.Runtime.Serialization.DataMember> Public Property ActiveTime As Integer
    <System.Runtime.Serialization.DataMember> Public Property InactiveTime As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumWebsites As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumApps As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumKeystrokes As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumSearches As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumScreens As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumChats As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumClipboard As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumWebcams As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumRisks As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumAlerts As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumFiles As Integer
    <System.Runtime.Serialization.DataMember> Public Property NumPrints As Integer

    ''' <summary>
    ''' This is not serialized. It is derived from ActiveTime each time it is read, so only
    ''' ActiveTime needs to cross the wire.
    ''' </summary>
    Public ReadOnly Property ActiveTimeString() As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(ActiveTime)
        End Get
    End Property

    ''' <summary>
    ''' This is computed from InactiveTime in the same way and is likewise never sent.
    ''' </summary>
    Public ReadOnly Property InactiveTimeString() As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(InactiveTime)
        End Get
    End Property
End Class

<System.Runtime.Serialization.DataContract([Namespace]:="Z")> Public Class ListviewDashboardScreens
    <System.Runtime.Serialization.DataMember> Public Property AliasName As String
    <System.Runtime.Serialization.DataMember> Public Property AliasType As _AliasTYpe
    <System.Runtime.Serialization.DataMember> Public Property AliasID As Integer
    <System.Runtime.Serialization.DataMember> Public Property ScreenID As Integer
    <System.Runtime.Serialization.DataMember> Public Property DateTime As Date
    <System.Runtime.Serialization.DataMember> Public Property OCRText As String
    <System.Runtime.Serialization.DataMember> Public Property Activity As String
    <System.Runtime.Serialization.DataMember> Public Property IsWebsite As Boolean
    <System.Runtime.Serialization.DataMember> Public Property AppPath As String
End Class
