''' <summary>
''' Defines two row shapes for application data, both carrying the same three marking strings: an
''' overall row with active and inactive TimeSpan totals, and a timestamped row with a window title.
''' </summary>
Public Class _ApplicationsOverallExport

    Public Property Application As String
    Public Property Active_Time As TimeSpan
    Public Property Inactive_Time As TimeSpan
    Public Property MarkedColor As String
    Public Property MarkedBold As String
    Public Property MarkedItalic As String


    ''' <summary>
    ''' Bold is assigned before color here, but the parameters stay in color, bold, italic order, so
    ''' positional callers must still pass color first.
    ''' </summary>
    Public Sub New(ByVal _Application As String, ByVal _Active_Time As TimeSpan, ByVal _Inactive_Time As TimeSpan,
                   ByVal _MarkedColor As String, ByVal _MarkedBold As String, ByVal _MarkedItalic As String)
        Application = _Application
        Active_Time = _Active_Time
        Inactive_Time = _Inactive_Time
        MarkedBold = _MarkedBold
        MarkedColor = _MarkedColor
        MarkedItalic = _MarkedItalic
    End Sub

End Class

''' <summary>
''' Unlike the overall row, this one keeps a point in time instead of durations.
''' </summary>
Public Class _ApplicationsExport

    Public Property DateTime As DateTime
    Public Property Application As String
    Public Property WindowTitle As String
    Public Property MarkedColor As String
    Public Property MarkedBold As String
    Public Property MarkedItalic As String


    Public Sub New(ByVal _DateTime As DateTime, ByVal _Application As String, ByVal _WindowTitle As String,
                   ByVal _MarkedColor As String, ByVal _MarkedBold As String, ByVal _MarkedItalic As String)
        DateTime = _DateTime
        Application = _Application
        WindowTitle = _WindowTitle
        MarkedColor = _MarkedColor
        MarkedBold = _MarkedBold
        MarkedItalic = _MarkedItalic
    End Sub

End Class
