Imports System.Runtime.Serialization

''' <summary>
''' Data member names follow the property names, including lowercase lastModified, so renaming one
''' changes the contract.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _CrawlerResult
    <DataMember()>
    Public Property Path As String
    ''' <summary>
    ''' Body holds the whole file inside the message.
    ''' </summary>
    <DataMember()>
    Public Property Body As Byte()
    <DataMember()>
    Public Property lastModified As DateTime
    <DataMember()>
    Public Property Size As Long
    <DataMember()>
    Public Property DateTime As DateTime
    <DataMember()>
    Public Property ID As Integer
    <DataMember()>
    Public Property IsFileRequestReply As Boolean = False 'это получение файла запрошенного агентом при "подвисании" после ошибок
End Class
