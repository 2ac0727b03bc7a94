''' <summary>
''' Defines serializable containers for analytics results that carry only data and no logic. Every
''' class shares the data contract namespace "Z", so sender and receiver must agree on it. Member
''' names become the serialized element names, so renaming a property changes the wire format. The
''' overall result groups ranked per-user lists and one set of metrics. The activity and
''' productivity results hold lists of AnalyticsClass1 items instead.
''' </summary>
<Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class AnalyticsOverallClass
    <Runtime.Serialization.DataMember()>
    Public Property DiscipWorst As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property DiscipBest As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property ActivityWorst As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property ActivityBest As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property Prod As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property Unprod As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property Risks As New List(Of AnalyticsUserValueClass)
    <Runtime.Serialization.DataMember()>
    Public Property Metrics As New AnalyticsMetricClass

    ''' <summary>
    ''' TotalRecords, StartFrom and NumRecords are plain integers that nothing here validates or
    ''' relates to each other; each of the three result classes repeats them under the same names.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer

    <Runtime.Serialization.DataContract(Namespace:="Z")>
    Public Class AnalyticsUserValueClass
        <Runtime.Serialization.DataMember()>
        Public Property Name As String
        <Runtime.Serialization.DataMember()>
        Public Property ID As Integer
        <Runtime.Serialization.DataMember()>
        Public Property Value As Double
        <Runtime.Serialization.DataMember()>
        Public Property Param1 As Integer

        ''' <summary>
        ''' tmpValue1 has no DataMember attribute, so the serializer skips it and it reads back as 0
        ''' after a round trip.
        ''' </summary>
        Public Property tmpValue1 As Integer
    End Class

    <Runtime.Serialization.DataContract(Namespace:="Z")>
    Public Class AnalyticsMetricClass
        ''' <summary>
        ''' Every metric is an Integer that defaults to 0, so once serialized, an unset metric looks
        ''' the same as a measured zero.
        ''' </summary>
        <Runtime.Serialization.DataMember()>
        Public Property Lateness As Integer
        <Runtime.Serialization.DataMember()>
        Public Property EarlyCare As Integer
        <Runtime.Serialization.DataMember()>
        Public Property OverTime As Integer
        <Runtime.Serialization.DataMember()>
        Public Property LEOTotal As Integer
        <Runtime.Serialization.DataMember()>
        Public Property TotalTime As Integer
        <Runtime.Serialization.DataMember()>
        Public Property ActiveTime As Integer
        <Runtime.Serialization.DataMember()>
        Public Property UnproductiveTimeAverage As Integer
        <Runtime.Serialization.DataMember()>
        Public Property UnproductiveTimeSum As Integer
        <Runtime.Serialization.DataMember()>
        Public Property ProductiveTimeAverage As Integer
        <Runtime.Serialization.DataMember()>
        Public Property ProductiveTimeSum As Integer

    End Class

End Class



<Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class AnalyticsActivityClass

    ''' <summary>
    ''' AnalyticsClass1 must itself be serializable for these list members to serialize.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property TotalTime As New List(Of AnalyticsClass1)
    <Runtime.Serialization.DataMember()>
    Public Property ActiveTime As New List(Of AnalyticsClass1)
    <Runtime.Serialization.DataMember()>
    Public Property Apps As New List(Of AnalyticsClass1)
    <Runtime.Serialization.DataMember()>
    Public Property Sites As New List(Of AnalyticsClass1)
    <Runtime.Serialization.DataMember()>
    Public Property Keystrokes As New List(Of AnalyticsClass1)
    <Runtime.Serialization.DataMember()>
    Public Property Emails As New List(Of AnalyticsClass1)

    <Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer

End Class


<Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class AnalyticsProductivityClass

    ''' <summary>
    ''' This class has the same paging fields as AnalyticsActivityClass but only two lists.
    ''' </summary>
    <Runtime.Serialization.DataMember()>
    Public Property Productive As New List(Of AnalyticsClass1)
    <Runtime.Serialization.DataMember()>
    Public Property Unproductive As New List(Of AnalyticsClass1)

    <Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer

End Class
