' Data-contract classes describe an exception entry: its ID and name, plus lists of user-type and
' alias pairs and typed objects with one string parameter. All share the "Z" namespace so they
' serialize as one contract.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")>
Public Class _ExceptionUserType
    <DataMember()> Public Property UserType As _AliasTYpe
    <DataMember()> Public Property AliasID As Integer
End Class

<DataContract(Namespace:="Z")>
Public Class _ExceptionObject
    <DataMember()> Public Property ObjectType As _ExceptionObjectType
    <DataMember()> Public Property Param1 As String
End Class

<DataContract(Namespace:="Z")>
Public Class _Exception
    ''' <summary>
    ''' Users and Objects start as empty lists, but a deserializer that skips constructors, as the
    ''' data-contract serializer does, can leave them Nothing.
    ''' </summary>
    <DataMember()> Public Property Users As New List(Of _ExceptionUserType)
    <DataMember()> Public Property Objects As New List(Of _ExceptionObject)
    <DataMember()> Public Property ID As Integer
    <DataMember()> Public Property Name As String
End Class
