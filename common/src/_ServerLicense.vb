' Server license data contract: public ID, expiry time, license count and a trial flag.
Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class _ServerLicense
    <DataMember()> Property PublicID As String
    <DataMember()> Property DateExpired As DateTime
    <DataMember()> Property NumLicenses As Integer
    <DataMember()> Property IsTrial As Boolean

End Class
