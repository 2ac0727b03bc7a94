' Wraps a license reply as a single XML string for serialization.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class _LicReply

    <DataMember()> Public Property LicXML As String
End Class
