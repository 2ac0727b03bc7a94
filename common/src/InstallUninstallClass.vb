''' <summary>
''' Members are serialized under their property names in namespace "Z", so renaming any property
''' breaks the wire format.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
Public Class InstallUninstallClass
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property UserName As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DisplayName As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Publisher As String
    ''' <summary>
    ''' One class carries both kinds of event: True marks an install, False an uninstall.
    ''' </summary>
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property IsInstall As Boolean
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DisplayVersion As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property UninstallString As String
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property DateTime As Date
End Class
