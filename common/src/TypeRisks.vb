' Holds a paged risk listing plus chart data. Listview, the paging counts and HiddenNum are data
' members, while the top-10 and by-day lists are plain properties that the serializer skips.
Imports System.Runtime.Serialization

Public Class ListViewRisksTop10
    Public Property RiskName As String
    Public Property RiskCount As Integer
End Class


Public Class ListViewAliasesTop10
    Public Property AliasName As String
    Public Property RiskCount As Integer
End Class

Public Class ListviewRisksByDay
    Public Property DateTime As Date
    Public Property RiskCount As Integer
End Class


<DataContract(Namespace:="Z")> _
Public Class TypeRisks
    <DataMember> _
    Public Property Listview As New List(Of ListviewRisks)
    <DataMember> _
    Public Property TotalRecords As Integer
    <DataMember> _
    Public Property StartFrom As Integer
    <DataMember> _
    Public Property NumRecords As Integer
    <DataMember> _
    Public Property HiddenNum As Integer


    ''' <summary>
    ''' None of these three lists is a DataMember, and initializers do not run on deserialization,
    ''' so on a deserialized instance they are Nothing until filled locally.
    ''' </summary>
    Public Property Top10Risks As New List(Of ListViewRisksTop10)

    Public Property Top10Aliases As New List(Of ListViewAliasesTop10)

    Public Property RisksByDay As New List(Of ListviewRisksByDay)
End Class
