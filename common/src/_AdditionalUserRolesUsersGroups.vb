' One user or group entry: its ID, its node type and a display name, serialized under namespace Z.
Imports System.Runtime.Serialization
Imports common.Base

<DataContract([Namespace]:="Z")>
Public Class _AdditionalUserRolesUsersGroups
    ''' <summary>
    ''' Ид сущности 
    ''' </summary>
    <DataMember()> Public Property ID As Integer
    <DataMember()> Public Property ItemType As _TypeNodeID

    <DataMember()> Public Property Name As String
End Class
