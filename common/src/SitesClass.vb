<System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
Public Class SitesClass

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property NumRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property List As List(Of SitesItem)

    ''' <summary>
    ''' Constructors are skipped on deserialization, so a received List can be Nothing when the
    ''' message omits it.
    ''' </summary>
    Public Sub New()
        List = New List(Of SitesItem)
    End Sub

    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class SitesItem
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Marker As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ID As Integer
        ''' <summary>
        ''' The brackets only escape the identifier; the member is still serialized as DateTime.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property [DateTime] As Date
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AliasName As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AliasID As Integer
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property URL As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property WindowTitle As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DomainName As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property GroupName As String
        ''' <summary>
        ''' Not a DataMember, so it never crosses the wire. It stays Nothing on received items until
        ''' it is set locally.
        ''' </summary>
        Public Property ActivityIconName As String

    End Class

End Class
