Imports System.Drawing
Imports System.Runtime.Serialization

''' <summary>
''' Namespace "Z" must match the other side's contract.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class ListviewLive
    <DataMember()> Public Property AliasID As Integer
    <DataMember()> Public Property AliasName As String
    <DataMember()> Public Property AliasType As _AliasTYpe
    <DataMember()> Public Property LastDateTime As DateTime
    <DataMember()> Public Property TypeActivity As Integer
    <DataMember()> Public Property URL As String
    <DataMember()> Public Property AppName As String
    <DataMember()> Public Property GroupID As String
    ''' <summary>
    ''' The screenshot Bitmap is serialized inside the payload, so payload size grows with the
    ''' image.
    ''' </summary>
    <DataMember()> Public Property LastScreen As Bitmap
    <DataMember()> Public Property PublicID As String
    <DataMember()> Public Property AppPath As String
    <DataMember()> Public Property LastScreenID As Integer
End Class

<DataContract(Namespace:="Z")>
Public Class TypeLive
    <DataMember()> Public Property Listview As New List(Of ListviewLive)
    <DataMember()> Public Property TotalRecords As Integer

    <DataMember()> Public Property StartFrom As Integer

    <DataMember()> Public Property NumRecords As Integer
End Class
