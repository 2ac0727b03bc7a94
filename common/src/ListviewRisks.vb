' A serializable row model for a risks list view, where data-contract members carry one recorded
' risk event and read-only properties turn them into column text. ColDetails builds an HTML
' fragment from ActivityObject: it escapes angle brackets, trims the text around the keyword, and
' wraps URL-type records in a link. RuleName2 and RiskDescription replace the stored rule name and
' default description with fixed labels for uninstall and hardware record types. AppIcon has no
' DataMember attribute, so the contract does not carry it.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")>
Public Class ListviewRisks

    <DataMember> Public Property RecordType As _RecordType
    <DataMember> Public Property ActionType As Integer
    <DataMember> Public Property RiskName As String
    <DataMember> Public Property DateTime As DateTime
    <DataMember> Public Property RiskDetails As String
    <DataMember> Public Property RiskDefaultDescription As String
    <DataMember> Public Property RuleName As String
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasType As _AliasTYpe
    <DataMember> Public Property RiskID As Integer
    <DataMember> Public Property Hidden As Boolean
    <DataMember> Public Property Marker As String
    <DataMember> Public Property Keyword As String
    <DataMember> Public Property ActivityObject As String
    <DataMember> Public Property ObjectType As Integer
    <DataMember> Public Property RuleID As Integer
    <DataMember> Public Property MonitoringObjectID As Integer
    Public Property AppIcon As Drawing.Bitmap = Nothing


    Public ReadOnly Property DayViewer As String
        Get
            Return "Просмотр дня"
        End Get
    End Property
    Public ReadOnly Property ColTag As Integer
        Get
            ' The column tag is the risk ID, so a tagged cell can be traced back to its record.
            Return RiskID
        End Get
    End Property
    Public ReadOnly Property DateTimeText As String
        Get
            Return TimeAgo(DateTime)
        End Get
    End Property
    Public ReadOnly Property ColDetails As String
        Get
            ' The Integer is tested as a Boolean, so any nonzero ID enters. Only file and social
            ' records return the tab hint here; other types fall through to the text below.
            If MonitoringObjectID Then
                Select Case RecordType
                    Case _RecordType.TypeFiles
                        Return "Просмотр объекта на вкладке Файлы"
                    Case _RecordType.TypeSocial
                        Return "Просмотр объекта на вкладке Чаты и почта"
                End Select
            End If
            ' Both Nothing and an empty string give an empty cell.
            If ActivityObject Is Nothing OrElse ActivityObject = "" Then Return ""
            ' обрезка строки
            Dim Obj = ActivityObject
            ' защита от HTML кода в email('>', '<')
            If RecordType = _RecordType.TypeAlertMail Then Obj = StripHTML(Obj)
            ' Escaping happens before trimming, so MaxChars counts the escaped text, where each
            ' "<" is four characters.
            Obj = Obj.Replace("<", "&lt;")
            Obj = Obj.Replace(">", "&gt;")
            Dim MaxChars As Integer = 50
            If Keyword IsNot Nothing AndAlso Keyword <> "" Then 'в описание не попадает само ключевое слово, поэтому нет его в тексте
                ' ищем ключевое слово в объекте и ставим его посреди возвращаемой строки
                Dim KeywordPosInStr = InStr(1, Obj, Keyword, CompareMethod.Text)
                ' InStr is 1-based and returns 0 when the keyword is missing; the Text compare
                ' ignores case.
                If KeywordPosInStr Then
                    Dim Start As Integer
                    Dim Fin As Integer
                    Dim DotsAtStart As String = ""
                    Dim DotsAtEnd As String = ""
                    ' About 50 characters are kept on each side of the keyword. For example, with
                    ' the keyword at 120, length 5, and Obj 300 long: Start = 70, Fin = 175, and
                    ' characters 70 to 175 are returned between "... " and " ...".
                    If KeywordPosInStr > MaxChars Then
                        Start = KeywordPosInStr - MaxChars
                        DotsAtStart = "... "
                    Else
                        Start = 1
                    End If
                    If KeywordPosInStr + Len(Keyword) + MaxChars < Len(Obj) Then
                        Fin = KeywordPosInStr + Len(Keyword) + MaxChars
                        DotsAtEnd = " ..."
                    Else
                        Fin = Len(Obj)
                    End If
                    ' This only fails for a one-character Obj, which then gets the plain
                    ' 100-character cut.
                    If Fin - Start > 0 Then
                        Obj = DotsAtStart & Mid(Obj, Start, Fin - Start + 1) & DotsAtEnd
                    Else
                        If Len(Obj) > MaxChars * 2 Then Obj = Mid(Obj, 1, MaxChars * 2) & " ..."
                    End If
                Else
                    ' ключевое слово не нашли, обрежем строку без наличия ключевого слова
                    If Len(Obj) > MaxChars * 2 Then Obj = Mid(Obj, 1, MaxChars * 2) & " ..."
                End If
            Else
                ' With no keyword, the first 100 characters (MaxChars * 2) are kept and " ..." is
                ' appended.
                If Len(Obj) > MaxChars * 2 Then Obj = Mid(Obj, 1, MaxChars * 2) & " ..."
            End If
            ' URL alerts, blocked URLs and file uploads outside the domain go on to link building;
            ' every other type jumps to DefMode as plain HTML text.
            Select Case RecordType
                Case _RecordType.TypeAlertURL, _RecordType.TypeAlertURLKeywords, _RecordType.TypeBlockedURLOpened
                Case Else
                    If IsFileUploadOutsideDomain(RecordType, ObjectType) Then
                    Else
                        GoTo DefMode
                    End If
            End Select
            ' ссылка
            If Obj IsNot Nothing Then
                If Not Obj.ToLower.StartsWith("http") Then
                    Dim ObjWithProtocol = "http://" & Obj
                    Return "<html><a href=" & ObjWithProtocol & ">" & ObjWithProtocol & "</a>"
                ElseIf Obj <> "" Then
                    Return "<html><a href=" & Obj & ">" & Obj & "</a>"
                End If
            End If
            Exit Property
DefMode:
            ' If Obj is empty here, for example after StripHTML removed everything, the getter
            ' ends without a Return and gives Nothing.
            If Obj <> "" Then
                Return "<html>" & Obj
            End If
        End Get
    End Property
    Public ReadOnly Property RuleName2 As String
        Get
            Select Case RecordType
                Case _RecordType.TypeAlertUninstall
                    Return "Удаление граббера"
                Case _RecordType.TypeAlertRemovable
                    Return "Внешние носители"
                Case _RecordType.TypeAlertHardwareChanged, _RecordType.TypeAlertHardwareLost
                    ' Hardware alerts take their rule text from the keyword through
                    ' ProcessHardwareName, not from RuleName.
                    Return ProcessHardwareName(Keyword)
                Case Else
                    Return RuleName
            End Select
        End Get
    End Property
    Public ReadOnly Property RiskDescription As String
        Get
            Select Case RecordType
                Case _RecordType.TypeAlertUninstall
                    Return "Удаление граббера"
                Case _RecordType.TypeAlertHardwareChanged
                    Return "Замена комплектующих"
                Case _RecordType.TypeAlertHardwareLost
                    Return "Исчезновение комплектующих"
                Case Else
                    ' Types without a fixed label use the stored default description.
                    Return RiskDefaultDescription
            End Select
        End Get
    End Property
End Class
