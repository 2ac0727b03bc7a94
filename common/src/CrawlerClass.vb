''' <summary>
''' The namespace "Z" and the member names form the wire format shared with the service. Renaming
''' either breaks exchange with peers that still use the old names.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
Public Class CrawlerClass

    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property NumRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property List As List(Of CrawlerItem)

    ''' <summary>
    ''' DataContractSerializer skips constructors when deserializing, so List can still be Nothing
    ''' on a received object whose message omits it.
    ''' </summary>
    Public Sub New()
        List = New List(Of CrawlerItem)
    End Sub

    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class CrawlerItem
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property FileExists As Boolean
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Marker As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ID As Integer
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Path As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property lastModified As Date
        ''' <summary>
        ''' Long, so file sizes above 2,147,483,647 bytes still fit.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property Size As Long
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DateTime As Date
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ComputerGuid As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ComputerName As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ComputerID As Integer
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property NumRevisions As Integer

    End Class


End Class
