' Holds per-hour rows for a productivity graph: each TypeProductivityListviewByDate covers the
' hour that starts at its DateTime and can carry a list of _TimeInBlocks spans.
Imports System.Drawing

Public Class _TimeInBlocks
    Public Property StartPos As Integer
    Public Property EndPos As Integer
    Public Property Value As Integer
    Public Property ActivityName As String
    Public Property ActivityID As Integer
    Public Property ActivityType As Integer
    Public Property [DateTime] As DateTime
    Public Property AppPathOrURL As String
    Public Property GroupID As String
End Class

Public Class TypeProductivityListviewByDate
    Public Property [DateTime] As Date
    Public Property Listview As New List(Of ListviewProductivity)
    Public Property RowTag As Integer
    Public Property UcGraphMode As Integer = 1

    Public Property TimeTrackerImage As Bitmap

    Public Property LastWidth As Integer

    ''' <summary>
    ''' Has no initializer, so it stays Nothing until a caller assigns a list.
    ''' </summary>
    Public Property Blocks As List(Of _TimeInBlocks)

    ''' <summary>
    ''' Builds the label from the hour alone and ignores minutes: hour 9 gives 09:00 - 10:00, and
    ''' hour 23 gives 23:00 - 24:00 because the end hour does not wrap.
    ''' </summary>
    Public ReadOnly Property DateTimeText As String
        Get
            Dim EndDateHour As Integer = Me.DateTime.Hour + 1
            DateTimeText = Format(Me.DateTime.Hour, "00") & ":00" & " - " & Format(EndDateHour, "00") & ":00"
        End Get
    End Property

    Public ReadOnly Property ColDate As Date
        Get
            Return Me.DateTime.Date
        End Get
    End Property
End Class
