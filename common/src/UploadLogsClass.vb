<System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
Public Class UploadLogsClass

    ''' <summary>
    ''' DataContractSerializer writes this array as base64 text, so the payload grows by about a
    ''' third.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Body() As Byte()

End Class
