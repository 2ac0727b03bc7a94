' Three serializable containers each carry a list of rows alongside paging figures: total, start
' position and row count. The data contract serializer carries only the members marked DataMember,
' all under one shared contract namespace. TypeActivity also carries an alias name and ID.
Imports System
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Xml.Serialization

<Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class TypeQueries
    <System.Runtime.Serialization.DataMember()>
    Public Property Listview As New List(Of ListViewQueries)
    <System.Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer
End Class

<Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class TypeActivity
    <System.Runtime.Serialization.DataMember()>
    Public Property Listview As New List(Of ListviewActivity)
    <System.Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property AliasName As String
    <System.Runtime.Serialization.DataMember()>
    Public Property AliasID As Integer
End Class

<Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class TypeFiles
    <System.Runtime.Serialization.DataMember()>
    Public Property Listview As New List(Of ListviewFiles)
    <System.Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer
End Class
