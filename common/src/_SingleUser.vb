' Serializable description of a single user alias, carrying its name, computer label, version
' strings, hardware XML, alias type and merge identifier.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")> Public Class _SingleUser
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property NameAndComputer As String
    <DataMember> Public Property Ver As String
    <DataMember> Public Property WinVer As String
    <DataMember> Public Property HardwareXML As String
    <DataMember> Public Property AliasType As _AliasTYpe
    <DataMember> Public Property MergeID As Integer
End Class
