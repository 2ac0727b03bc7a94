<System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
Public Class AppsClass

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property NumRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property List As List(Of AppsItem)

    ''' <summary>
    ''' Constructors are skipped on deserialization, so a received List can be Nothing.
    ''' </summary>
    Public Sub New()
        List = New List(Of AppsItem)
    End Sub

    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class AppsItem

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
        Public Property Name As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property WindowTitle As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AppExe As String
        ''' <summary>
        ''' Not a DataMember, so it is never sent or received and stays Nothing until set locally.
        ''' </summary>
        Public Property ActivityIconName As String

    End Class

End Class
