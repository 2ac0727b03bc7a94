Imports System.Text.RegularExpressions
Imports System.Threading
Imports HtmlAgilityPack

''' <summary>
''' Common methods of the library. Called as CommonMethods.X and without the module name.
''' </summary>
Public Module CommonMethods

    Public Enum TextSearchNew_SearchMode
        AutoMode
    End Enum

#Region "Time"
    Public Function TimeFromSeconds2(ByVal Seconds As Long) As TimeSpan
        Return TimeSpan.FromSeconds(Seconds)
    End Function

    ''' <summary>
    ''' Seconds as h:mm:ss; hours do not roll over into days, so 90000 gives "25:00:00". Without
    ''' ShowZeroHours a time under an hour is shown as mm:ss.
    ''' </summary>
    Public Function SecondsToHHMMSS2(ByVal Seconds As Long, ByVal ShowZeroHours As Boolean) As String
        Dim t As TimeSpan = TimeSpan.FromSeconds(Seconds)
        Dim Hours As Long = Math.Floor(t.TotalHours)
        If Hours = 0 AndAlso Not ShowZeroHours Then Return t.Minutes.ToString("00") & ":" & t.Seconds.ToString("00")
        Return Hours.ToString("00") & ":" & t.Minutes.ToString("00") & ":" & t.Seconds.ToString("00")
    End Function

    ''' <summary>
    ''' Minutes as "9 ч 15 мин", under an hour "15 мин".
    ''' </summary>
    Public Function FormatMinutesHours(ByVal Minutes As Decimal) As String
        Dim TotalMinutes As Long = Math.Round(Minutes)
        If TotalMinutes >= 60 Then Return (TotalMinutes \ 60) & " ч " & (TotalMinutes Mod 60) & " мин"
        Return TotalMinutes & " мин"
    End Function

    ''' <summary>
    ''' How long ago it was from now: "только что", "5 мин. назад", "3 ч. назад",
    ''' "вчера в 14:30", else the date and time.
    ''' </summary>
    Public Function TimeAgo(ByVal DateValue As Date) As String
        Dim Span As TimeSpan = Now.Subtract(DateValue)
        If Span.TotalSeconds < 0 Then Return DateValue.ToString("dd.MM.yyyy HH:mm")
        If Span.TotalMinutes < 1 Then Return "только что"
        If Span.TotalHours < 1 Then Return Math.Floor(Span.TotalMinutes) & " мин. назад"
        If DateValue.Date = Today Then Return Math.Floor(Span.TotalHours) & " ч. назад"
        If DateValue.Date = Today.AddDays(-1) Then Return "вчера в " & DateValue.ToString("HH:mm")
        Return DateValue.ToString("dd.MM.yyyy HH:mm")
    End Function

    ''' <summary>
    ''' Time of the last activity; a date not set gives "-".
    ''' </summary>
    Public Function LastDateTimeToText(ByVal DateValue As Date) As String
        If DateValue.GetHashCode = 0 Then Return "-"
        Return TimeAgo(DateValue)
    End Function

    ''' <summary>
    ''' True when the date is not in the list of days off.
    ''' </summary>
    Public Function CheckDayOff(ByVal DaysOff As List(Of _DaysOff), ByVal DateValue As Date) As Boolean
        If DaysOff Is Nothing Then Return True
        Return DaysOff.Find(Function(m) m IsNot Nothing AndAlso m.DateValue.Date = DateValue.Date) Is Nothing
    End Function

    ''' <summary>
    ''' Minutes late beyond AllowedDelay from the start of "HH:mm - HH:mm"; 0 when not late or the
    ''' working time is not set.
    ''' </summary>
    Public Function CheckWorkingTimeLate(ByVal WorkingTime As String, ByVal Arrival As Date, ByVal AllowedDelay As Integer) As Integer
        If WorkingTime Is Nothing OrElse Not WorkingTime.Contains("-") Then Return 0
        Dim TimeStart As TimeSpan
        If Not TimeSpan.TryParse(Trim(Split(WorkingTime, "-")(0)), TimeStart) Then Return 0
        Dim LateMinutes As Integer = Math.Floor(Arrival.TimeOfDay.Subtract(TimeStart).TotalMinutes)
        If LateMinutes > AllowedDelay Then Return LateMinutes - AllowedDelay
        Return 0
    End Function
#End Region

#Region "Text"
    Public Function StripHTML(ByVal Html As String) As String
        If Html Is Nothing OrElse Html = "" Then Return ""
        Dim doc As New HtmlDocument
        doc.LoadHtml(Html)
        Return HtmlEntity.DeEntitize(doc.DocumentNode.InnerText)
    End Function

    ''' <summary>
    ''' Words of the text: runs of letters and digits.
    ''' </summary>
    Public Function GetTextWords(ByVal Text As String) As List(Of String)
        Dim Words As New List(Of String)
        If Text Is Nothing Then Return Words
        For Each m As Match In Regex.Matches(Text, "[\p{L}\p{N}_]+")
            Words.Add(m.Value)
        Next
        Return Words
    End Function

    ''' <summary>
    ''' "~value" is searched as a substring of the text; a value of several words matches when all its
    ''' words are in the text's word list; a single word is searched in the text as a whole word.
    ''' </summary>
    Public Function TextSearchNew(ByVal Text As String, ByVal SearchValue As String, ByVal SearchMode As TextSearchNew_SearchMode, ByVal TextWords As List(Of String)) As Boolean
        If Text Is Nothing OrElse SearchValue Is Nothing Then Return False
        If SearchValue.StartsWith("~") Then
            Dim Part As String = Trim(SearchValue.Substring(1))
            Return Part <> "" AndAlso Text.IndexOf(Part, StringComparison.OrdinalIgnoreCase) >= 0
        End If
        If SearchValue.Contains(" ") Then
            If TextWords Is Nothing Then TextWords = GetTextWords(Text)
            Dim ValueWords As List(Of String) = GetTextWords(SearchValue)
            If ValueWords.Count = 0 Then Return False
            Return ValueWords.All(Function(w) TextWords.Exists(Function(t) String.Equals(t, w, StringComparison.OrdinalIgnoreCase)))
        End If
        Return Regex.IsMatch(Text, "(?<![\p{L}\p{N}_])" & Regex.Escape(SearchValue) & "(?![\p{L}\p{N}_])", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Typed text without the special keys in square brackets ("[Enter]") and control
    ''' characters.
    ''' </summary>
    Public Function ProcessTexts(ByVal Text As String, ByVal Log As MainLog) As String
        Try
            If Text Is Nothing Then Return ""
            Return Regex.Replace(Regex.Replace(Text, "\[[^\[\]]*\]", ""), "\p{Cc}", "")
        Catch ex As Exception
            If Log IsNot Nothing Then Log.Write(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Name of the hardware part from the alert's keyword.
    ''' </summary>
    Public Function ProcessHardwareName(ByVal Keyword As String) As String
        If Keyword Is Nothing OrElse Trim(Keyword) = "" Then Return "Комплектующие"
        Return Trim(Keyword)
    End Function

    Public Function IsFileUploadOutsideDomain(ByVal RecordType As _RecordType, ByVal ObjectType As Integer) As Boolean
        If RecordType <> _RecordType.TypeFiles Then Return False
        Select Case ObjectType
            Case _NewRuleObjectType.FilesUploadFileNameContains, _NewRuleObjectType.FilesUploadFileNameNOTContains,
                 _NewRuleObjectType.FilesUploadURLContains, _NewRuleObjectType.FilesUploadURLNOTContains
                Return True
        End Select
        Return False
    End Function
#End Region

#Region "Paths and addresses"
    Public Function GetDomainOnlyFromURL(ByVal URL As String) As String
        If URL Is Nothing OrElse Trim(URL) = "" Then Return ""
        Dim u As String = Trim(URL)
        If Not u.Contains("://") Then u = "http://" & u
        Dim ParsedUri As Uri = Nothing
        If Not Uri.TryCreate(u, UriKind.Absolute, ParsedUri) Then Return URL
        Dim Host As String = ParsedUri.Host.ToLower
        If Host.StartsWith("www.") Then Host = Host.Substring(4)
        Return Host
    End Function

    ''' <summary>
    ''' Data folder of the running program.
    ''' </summary>
    Public Function GetAppDataPath() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & Application.ProductName
    End Function

    Public Function GetValidIconName(ByVal Name As String) As String
        If Name Is Nothing Then Return ""
        Dim Result As String = Name
        For Each c As Char In IO.Path.GetInvalidFileNameChars.Concat({"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c})
            Result = Result.Replace(c, "_"c)
        Next
        Return Result
    End Function
#End Region

#Region "Settings"
    ''' <summary>
    ''' Reads server settings written by DataContractSerializer; Nothing when the file is not
    ''' read.
    ''' </summary>
    Public Function LoadServerSettings(ByVal FileName As String) As _ServerSettings
        Try
            Dim dcs As New Runtime.Serialization.DataContractSerializer(GetType(_ServerSettings))
            Using reader As XmlReader = XmlReader.Create(FileName)
                Return DirectCast(dcs.ReadObject(reader), _ServerSettings)
            End Using
        Catch
            Return Nothing
        End Try
    End Function
#End Region

#Region "Network"
    ''' <summary>
    ''' Body of the reply to a GET request as text. On error returns "", and with ThrowOnError
    ''' passes the exception to the caller.
    ''' </summary>
    Public Function DownloadAsync(ByVal URL As String, ByVal ThrowOnError As Boolean) As String
        Try
            Using w As New WebClient
                w.Encoding = Encoding.UTF8
                Return w.DownloadString(URL)
            End Using
        Catch
            If ThrowOnError Then Throw
            Return ""
        End Try
    End Function
#End Region

#Region "Statistics"
    ''' <summary>
    ''' The account's groups from the AccountSettings.Groups column: a list of _Group written by
    ''' DataContractSerializer. An empty value gives an empty list.
    ''' </summary>
    Public Function ParseGroups(ByVal GroupsXml As String) As List(Of _Group)
        If GroupsXml Is Nothing OrElse Trim(GroupsXml) = "" Then Return New List(Of _Group)
        Dim dcs As New Runtime.Serialization.DataContractSerializer(GetType(List(Of _Group)))
        Using reader As XmlReader = XmlReader.Create(New IO.StringReader(GroupsXml))
            Return DirectCast(dcs.ReadObject(reader), List(Of _Group))
        End Using
    End Function

    ''' <summary>
    ''' Spreads each record's active time by its group's productivity. With
    ''' UnknownAsNeutral, records with no known group count as neutral.
    ''' </summary>
    Public Sub PrepareProductivity2(ByVal List As List(Of ProductivityClass.ProductivityItem), ByVal UnknownAsNeutral As Boolean, ByVal Groups As List(Of _Group))
        For Each item In List
            Dim Group As _Group = Groups.Find(Function(m) m.GroupID = item.GroupID)
            item.ProductiveTime = 0
            item.UnproductiveTime = 0
            item.NeutralTime = 0
            If Group Is Nothing AndAlso Not UnknownAsNeutral Then Continue For
            item.Productivity = If(Group Is Nothing, _Productivity.Neutral, Group.Productivity)
            Select Case item.Productivity
                Case _Productivity.Productive : item.ProductiveTime = item.ActiveTime
                Case _Productivity.Unproductive : item.UnproductiveTime = item.ActiveTime
                Case Else : item.NeutralTime = item.ActiveTime
            End Select
        Next
    End Sub
#End Region

End Module

''' <summary>
''' Log: creates the file and appends dated lines to it, from any thread.
''' </summary>
Public Class MainLog
    Private ReadOnly _Path As String
    Private ReadOnly _Lock As New Object

    Public Sub New(ByVal Path As String)
        _Path = Path
        IO.File.AppendAllText(_Path, "")
    End Sub

    Public Sub Write(ByVal Text As String)
        SyncLock _Lock
            IO.File.AppendAllText(_Path, Now.ToString("dd.MM.yyyy HH:mm:ss") & " " & Text & vbCrLf)
        End SyncLock
    End Sub

    Public Sub Write(ByVal ex As Exception)
        Write(ex.Message & vbCrLf & ex.StackTrace)
    End Sub
End Class

''' <summary>
''' A StringWriter whose Encoding is UTF-8, so that XML declares utf-8.
''' </summary>
Public Class Utf8StringWriter
    Inherits IO.StringWriter

    Public Overrides ReadOnly Property Encoding As Encoding
        Get
            Return Encoding.UTF8
        End Get
    End Property
End Class
