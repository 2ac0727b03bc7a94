' Carries one page of print records with the paging values TotalRecords, StartFrom and NumRecords.
' The two top-10 lists have no DataMember, so they are not serialized.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")> Public Class TypePrints

    <DataMember> Public Property Listview As List(Of ListviewPrints) = New List(Of ListviewPrints)
    <DataMember> Public Property TotalRecords As Integer
    <DataMember> Public Property StartFrom As Integer
    <DataMember> Public Property NumRecords As Integer
    Public Property Top10UsersByPrice As List(Of ListviewPrints) = New List(Of ListviewPrints)
    Public Property Top10UsersByDay As List(Of ListviewPrints) = New List(Of ListviewPrints)
End Class
