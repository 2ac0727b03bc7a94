''' <summary>
''' Plain classes carry an account service reply, a login-check result with its public ID, and a
''' parsed IP lookup record. None is a data contract, so their members map by name.
''' </summary>
Public Class AccountResponse
    Public Result As Integer
    Public Description As String
    Public Confirmation As String
    Public Token As String
    Public UserName As String
    Public MaxUsersCount As Integer
    Public PublicID As String

End Class
Public Class _CheckLoginReply
    Public Property Result As Boolean
    Public Property PublicID As String
End Class

''' <summary>
''' Property names stay lowercase as they stand, so a name-matching JSON reader can fill each one
''' from the key of the same spelling.
''' </summary>
Public Class _IPJson
    Public Property ip As String
    Public Property hostname As String
    Public Property city As String
    Public Property region As String
    Public Property country As String
    Public Property loc As String
    Public Property org As String
    Public Property postal As String
    Public Property timezone As String
End Class
