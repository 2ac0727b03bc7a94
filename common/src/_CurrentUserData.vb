''' <summary>
''' This type has no contract attributes, unlike the exchanged types.
''' </summary>
Public Class _CurrentUserData
    Public Property AliasName As String
    Public Property SID As String
End Class
