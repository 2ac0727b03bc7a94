' Describes a productivity report as nested data contracts: TypeProductivity holds Dates, each
' TypeProductivityDates holds Names, and each TypeProductivityNames holds Items with the time
' totals for one group. Only members marked DataMember travel through the data contract
' serializer. The list views, report-level totals and hourly rows on TypeProductivity stay on the
' local instance. The TimeSpan properties read the integer totals on demand through
' CommonMethods.TimeFromSeconds2.
Imports System.Runtime.Serialization

''' <summary>
''' Every contract here uses namespace Z, so both ends of the exchange must agree on it; renaming it
''' changes the wire contract.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class TypeProductivityItems
    <DataMember> _
    Public Property TotalTime As Integer
    <DataMember> _
    Public Property ProductiveTime As Integer
    <DataMember> _
    Public Property UnproductiveTime As Integer
    <DataMember> _
    Public Property NeutralTime As Integer
    <DataMember> _
    Public Property ActiveTime As Integer
    <DataMember> _
    Public Property InactiveTime As Integer
    <DataMember> _
        Public Property GroupID As String
End Class

<DataContract(Namespace:="Z")> _
Public Class TypeProductivityNames
    <DataMember> _
    Public Property AliasName As String
    <DataMember> _
 Public Property AliasID As Integer
    <DataMember> _
        Public Property DayStart As Date
    <DataMember> _
        Public Property DayEnd As Date

    ''' <summary>
    ''' The initializer gives an empty list on construction, but the data contract serializer does
    ''' not run initializers when deserializing, so a message without this member leaves it Nothing.
    ''' </summary>
    <DataMember> _
        Public Property Items As New List(Of TypeProductivityItems)
End Class

<DataContract(Namespace:="Z")> _
Public Class TypeProductivityDates
    <DataMember> _
    Public Property Date1 As Date
    <DataMember> _
        Public Property Names As New List(Of TypeProductivityNames)
End Class

<DataContract(Namespace:="Z")> _
Public Class TypeProductivity
    <DataMember> _
    Public Property Listview As New List(Of ListviewProductivity)
    <DataMember> _
    Public Property TotalRecords As Integer
    <DataMember> _
    Public Property StartFrom As Integer
    <DataMember> _
    Public Property NumRecords As Integer
    <DataMember> _
    Public Property ListViewByName As New List(Of ListviewProductivity)
    ''' <summary>
    ''' From here down to ListviewByHour nothing is marked DataMember, so these values are dropped
    ''' on serialization and must be filled again on the receiving side.
    ''' </summary>
    Public Property ListViewByDate As New List(Of ListviewProductivity)
    Public Property TotalTime As Integer
    Public Property ProductiveTime As Integer
    Public Property UnproductiveTime As Integer
    Public Property NeutralTime As Integer
    Public Property ActiveTime As Integer
    Public Property InactiveTime As Integer

    Public Property ListviewByHour As New List(Of TypeProductivityListviewByDate)

    <DataMember> _
    Public Property Dates As New List(Of TypeProductivityDates)

    ''' <summary>
    ''' Each of these six properties converts its matching integer field on every read, so a change
    ''' to the field shows up at once; none of them is serialized.
    ''' </summary>
    Public ReadOnly Property TotalTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(Me.TotalTime)
        End Get
    End Property

    Public ReadOnly Property ProductiveTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(Me.ProductiveTime)
        End Get
    End Property

    Public ReadOnly Property UnproductiveTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(Me.UnproductiveTime)
        End Get
    End Property

    Public ReadOnly Property NeutralTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(Me.NeutralTime)
        End Get
    End Property

    Public ReadOnly Property ActiveTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(Me.ActiveTime)
        End Get
    End Property

    Public ReadOnly Property InactiveTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(Me.InactiveTime)
        End Get
    End Property

End Class
