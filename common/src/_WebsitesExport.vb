''' <summary>
''' Holds one timestamped website row: the URL, the window title and three marking strings, each
''' copied unchanged from the constructor into a publicly settable property.
''' </summary>
Public Class _WebsitesExport

    Public Property DateTime As DateTime
    Public Property URL As String
    Public Property WindowTitle As String
    Public Property MarkedColor As String
    Public Property MarkedBold As String
    Public Property MarkedItalic As String


    Public Sub New(ByVal _DateTime As DateTime, ByVal _URL As String, ByVal _WindowTitle As String,
                   ByVal _MarkedColor As String, ByVal _MarkedBold As String, ByVal _MarkedItalic As String)
        DateTime = _DateTime
        URL = _URL
        WindowTitle = _WindowTitle
        MarkedColor = _MarkedColor
        MarkedBold = _MarkedBold
        MarkedItalic = _MarkedItalic
    End Sub
End Class
