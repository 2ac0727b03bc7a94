''' <summary>
''' Holds a single date and time value and carries no data-contract attributes.
''' </summary>
Public Class TypeTimeSheetReport
    Public Property [DateTime] As DateTime
End Class
