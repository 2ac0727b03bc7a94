' Data contract for one print job: user and SID, server and printer, job name and ID, time, size
' in bytes, and a byte array SPL. NumPages and UserID are strings, so numeric use requires parsing
' by the caller.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class _PrintJob
    <DataMember()> Public Property UserID As String
    <DataMember()> Public Property SID As String
    <DataMember()> Public Property AliasName As String
    <DataMember()> Public Property NumPages As String
    <DataMember()> Public Property ServerName As String
    <DataMember()> Public Property Name As String
    <DataMember()> Public Property JobName As String
    <DataMember()> Public Property SizeBytes As Integer
    <DataMember()> Public Property DateTime As DateTime
    <DataMember()> Public Property JobId As Integer
    <DataMember()> Public Property PrinterName As String
    <DataMember()> Public Property SPL As Byte()

End Class
