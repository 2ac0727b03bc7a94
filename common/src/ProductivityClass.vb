' Carries one page of productivity results through the data contract serializer: paging counters,
' a list of per-row items, and period totals. Members marked DataMember are serialized. The
' _Previous totals, and the string and percent fields on items, lack that attribute, so they are
' dropped on serialization. Activity percentages are worked out on each read from active and total
' time.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")>
Public Class ProductivityClass
    <DataMember> Property TotalRecords As Integer
    <DataMember> Property StartFrom As Integer
    <DataMember> Property NumRecords As Integer
    ''' <summary>
    ''' Starts empty when built in code; the data contract serializer does not run this initializer,
    ''' so a deserialized instance holds only what the payload carries.
    ''' </summary>
    <DataMember> Property List As List(Of ProductivityItem) = New List(Of ProductivityItem)
    <DataMember> Property ActiveTime As Integer
    ''' <summary>
    ''' Comparison-period values like this one are not data members and are lost when the object is
    ''' serialized.
    ''' </summary>
    Public Property ActiveTime_Previous As Integer
    <DataMember> Property InactiveTime As Integer
    Public Property InactiveTime_Previous As Integer
    <DataMember> Property ProductiveTime As Integer
    <DataMember> Property UnproductiveTime As Integer
    <DataMember> Property NeutralTime As Integer
    Public Property ProductiveTime_Previous As Integer
    Public Property NeutralTime_Previous As Integer
    Public Property UnproductiveTime_Previous As Integer
    <DataMember> Property TotalTime As Integer
    Public Property TotalTime_Previous As Integer
    Public ReadOnly Property ActivityPercent As Integer
        Get
            ' "/" gives a Double and Int rounds it down: 45 active of 60 total gives 4500/60 = 75;
            ' 2 of 3 gives 66.67, returned as 66. A zero or negative TotalTime divides by 1,
            ' giving ActiveTime times 100.
            Return Int(ActiveTime * 100 / IIf(TotalTime > 0, TotalTime, 1))
        End Get
    End Property
    Public ReadOnly Property ActivityPercent_Previous As Integer
        Get
            ' Same formula applied to the comparison-period values.
            Return Int(ActiveTime_Previous * 100 / IIf(TotalTime_Previous > 0, TotalTime_Previous, 1))
        End Get
    End Property
#Region "Inner Classes"
    <DataContract(Namespace:="Z")>
    Public Class ProductivityItem
        <DataMember> Public Property Productivity As _Productivity
        <DataMember> Property GroupID As String
        <DataMember> Property ProductiveTime As Integer
        <DataMember> Property NeutralTime As Integer
        <DataMember> Property UnproductiveTime As Integer
        <DataMember> Property InactiveTime As Integer
        <DataMember> Property AliasName As String
        <DataMember> Property AliasID As Integer
        <DataMember> Property ActiveTime As Integer
        <DataMember> Property ColGroup As Date
        <DataMember> Property DayStart As Date
        <DataMember> Property DayEnd As Date
        <DataMember> Property DateTimeValue As Date
        <DataMember> Property IsWebsite As Boolean
        <DataMember> Property Activity As String
        <DataMember> Property ActivityID As Integer
        <DataMember> Property TotalTime As Integer
        ''' <summary>
        ''' The display strings and the percent fields below are not data members, so only local
        ''' code fills them.
        ''' </summary>
        Property TotalTimeString As String
        Property NeutralTimeString As String
        Property ProductiveTimeString As String
        Property UnproductiveTimeString As String
        Property ActiveTimeString As String
        Property InactiveTimeString As String
        Public ReadOnly Property ActivityPercent As Integer
            Get
                Return Int(ActiveTime * 100 / IIf(TotalTime > 0, TotalTime, 1))
            End Get
        End Property
        ''' <summary>
        ''' Declared without an As clause, so these hold Object values.
        ''' </summary>
        Public Property DayStartString
        Public Property DayEndString
        Public Property UnproductiveTimePercent As Integer
        Public Property TotalTimePercent As Integer
        Public Property ProductiveTimePercent As Integer
        Public Property NeutralTimePercent As Integer
        Public Property InactiveTimePercent As Integer
        Public Property ActiveTimePercent As Integer
    End Class
#End Region
End Class
