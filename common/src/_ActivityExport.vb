''' <summary>
''' Holds one row of activity data: two names, active and inactive TimeSpan durations, and three
''' marking settings kept as plain strings.
''' </summary>
Public Class _ActivityExport

    Public Property Activity As String
    Public Property Category As String
    Public Property Active_Time As TimeSpan
    Public Property Inactive_Time As TimeSpan
    Public Property MarkedColor As String
    Public Property MarkedBold As String
    Public Property MarkedItalic As String


    ''' <summary>
    ''' Each argument is stored unchanged with no null or empty checks; the three marking strings
    ''' are positional, so their order must match.
    ''' </summary>
    Public Sub New(ByVal _Activity As String, ByVal _Category As String, ByVal _Active_Time As TimeSpan,
                   ByVal _Inactive_Time As TimeSpan, ByVal _MarkedColor As String, ByVal _MarkedBold As String, ByVal _MarkedItalic As String)
        Activity = _Activity
        Category = _Category
        Active_Time = _Active_Time
        Inactive_Time = _Inactive_Time
        MarkedColor = _MarkedColor
        MarkedBold = _MarkedBold
        MarkedItalic = _MarkedItalic
    End Sub

End Class
