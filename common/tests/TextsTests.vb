Imports System.Runtime.Serialization
Imports common.Base

Public Class TextsTests
    <Fact>
    Public Sub RiskRow_TextsForTheViewer()
        Dim Risk As New ListviewRisks With {.RecordType = _RecordType.TypeAlertMail, .DateTime = Now.AddMinutes(-5),
            .ActivityObject = "<p>Отправлен <b>пароль</b> коллеге</p>", .Keyword = "пароль", .RuleName = "Утечка", .RiskDefaultDescription = "Письмо"}
        ' Five minutes back shows as relative text.
        Assert.Equal("5 мин. назад", Risk.DateTimeText)
        ' The tags of ActivityObject are stripped and "<html>" is put in front; the whole text
        ' fits, so no "..." marks appear.
        Assert.Equal("<html>Отправлен пароль коллеге", Risk.ColDetails)
        Assert.Equal("Утечка", Risk.RuleName2)
        Assert.Equal("Письмо", Risk.RiskDescription)
        ' For a lost-hardware alert the keyword becomes the rule column, and the description is a
        ' fixed text instead of RiskDefaultDescription.
        Risk.RecordType = _RecordType.TypeAlertHardwareLost
        Risk.Keyword = "Intel SSD"
        Assert.Equal("Intel SSD", Risk.RuleName2)
        Assert.Equal("Исчезновение комплектующих", Risk.RiskDescription)
    End Sub

    <Fact>
    Public Sub RiskRow_KeywordExcerptAndLinks()
        Dim Text = New String("a"c, 80) & "secret" & New String("b"c, 80)
        Dim Risk As New ListviewRisks With {.RecordType = _RecordType.TypeSocial, .ActivityObject = Text, .Keyword = "SECRET"}
        ' The text is 80 + 6 + 80 = 166 characters. The keyword matches case-insensitively, and
        ' the excerpt keeps 50 characters before the match and 51 after it, with "..." on both cut
        ' sides.
        Assert.Equal("<html>... " & New String("a"c, 50) & "secret" & New String("b"c, 51) & " ...", Risk.ColDetails)
        Risk.Keyword = Nothing
        ' With no keyword the first 100 characters show, 80 + 6 + 14, followed by " ...".
        Assert.Equal("<html>" & New String("a"c, 80) & "secret" & New String("b"c, 14) & " ...", Risk.ColDetails)
        Risk.MonitoringObjectID = 3
        ' A set MonitoringObjectID replaces the text with a pointer to the Chats tab.
        Assert.Equal("Просмотр объекта на вкладке Чаты и почта", Risk.ColDetails)
        Dim Url As New ListviewRisks With {.RecordType = _RecordType.TypeAlertURL, .ActivityObject = "example.org/a"}
        Assert.Equal("<html><a href=http://example.org/a>http://example.org/a</a>", Url.ColDetails)
        Dim Upload As New ListviewRisks With {.RecordType = _RecordType.TypeFiles, .ObjectType = _NewRuleObjectType.FilesUploadURLContains, .ActivityObject = "https://files.example/up"}
        ' Upload URLs become links, but the same text under a write condition stays plain.
        Assert.Equal("<html><a href=https://files.example/up>https://files.example/up</a>", Upload.ColDetails)
        Dim Write As New ListviewRisks With {.RecordType = _RecordType.TypeFiles, .ObjectType = _NewRuleObjectType.FilesWriteContains, .ActivityObject = "https://files.example/up"}
        Assert.Equal("<html>https://files.example/up", Write.ColDetails)
    End Sub

    <Fact>
    Public Sub Alerts_RuleAndDescriptions()
        ' AlertPercentAlias is read here as minutes: 75 shows as 1 ч 15 мин.
        Dim Alert As New ListViewAlerts With {.AlertType = _AlertType.Lateness, .AlertPercentAlias = 75}
        Assert.Equal("Опозданиe/Ранний уход", Alert.Rule)
        Assert.Equal("<html>Опоздание на  <b>1 ч 15 мин</b>", Alert.Description)
        Assert.Equal("Опоздание на 1 ч 15 мин", Alert.DescriptionNOHTML)
        Dim Over As New ListViewAlerts With {.AlertType = _AlertType.OverTime, .AlertPercentAlias = 40}
        ' 40 minutes is under an hour, so it shows without an hours part.
        Assert.Equal("Сверхурочная работа - 40 мин", Over.DescriptionNOHTML)
        Dim Item As New AlertClass.AlertItem With {.AlertType = _AlertType.Progul}
        ' AlertClass.AlertItem gives the same rule texts as ListViewAlerts.
        Assert.Equal("Прогул", Item.Rule)
    End Sub

    <Fact>
    Public Sub Alerts_NewLocationTexts()
        ' The object holds the old and new places split by "|", each as "ip,region,city". The HTML
        ' text shows both, and the plain one only the new place.
        Dim Alert As New ListViewAlerts With {.AlertType = _AlertType.NewLocation, .AlertObject = "1.1.1.1,Москва,Москва|2.2.2.2,Тверская обл.,Тверь"}
        Assert.Equal("<html>Старое местоположение: <b>Москва, Москва</b> (1.1.1.1)<br>Новое местоположение:  <b>Тверская обл., Тверь</b> (2.2.2.2)", Alert.Description)
        Assert.Equal("Новое местоположение: Тверская обл., Тверь (2.2.2.2)", Alert.DescriptionNOHTML)
        Alert.AlertObject = "1.1.1.1"
        ' Without a "|" there is no pair, and both texts are Nothing.
        Assert.Null(Alert.Description)
        Assert.Null(Alert.DescriptionNOHTML)
        Alert.AlertObject = "{""ip"":""2.2.2.2"",""region"":""Тверская обл."",""city"":""Тверь""}"
        ' A JSON object with ip, region and city gives the same plain text as the new half of the
        ' pipe form.
        Assert.Equal("Новое местоположение: Тверская обл., Тверь (2.2.2.2)", Alert.DescriptionNOHTML)
    End Sub

    <Fact>
    Public Sub Chrono_DetailedTexts()
        Dim Row As New ListviewChrono With {.Activity = "Word", .ActivityAppPath = "C:\Word.exe"}
        Row.DetailedChrono.Add(New ListviewChronoInner With {.WindowTitle = "Отчёт <1>", .ActiveTime = 3725})
        Row.DetailedChrono.Add(New ListviewChronoInner With {.WindowTitle = "План", .ActiveTime = 65})
        ' 3725 seconds is over an hour and shows as 01:02:05, while 65 seconds shows as 01:05
        ' without hours. Window titles are HTML-escaped, so <1> becomes &lt;1&gt;.
        Assert.Equal("<html> <b>Word</b><br><br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<color= 128, 128, 128>[01:02:05]<color=0,0,0> Отчёт &lt;1&gt;<br>" &
                     "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<color= 128, 128, 128>[01:05]<color=0,0,0> План<br>", Row.DetailedChronoHTML)
        Dim Site As New ListviewChrono With {.Activity = "example.org", .IsWebsite = True}
        Site.DetailedChrono.Add(New ListviewChronoInner With {.URL = "https://example.org/?a=1&b=2", .WindowTitle = "Пример", .ActiveTime = 5})
        ' For a website the line shows the escaped URL as a link instead of the window title. The
        ' NoHTML form drops the "<html>" prefix and the grey colour tags.
        Assert.Equal(" <b>example.org</b><br><br>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;[00:05] <a href='https://example.org/?a=1&amp;b=2'>https://example.org/?a=1&amp;b=2</a><br>", Site.DetailedChronoNoHTML)
    End Sub

    <Fact>
    Public Sub DashboardAndProductivity_TimeStrings()
        Dim User As New ListviewDashboardUsers With {.TypeActivity = 9, .URL = "https://www.Example.org/page",
            .DayStartTime = Today.AddHours(8).AddMinutes(5).AddSeconds(3), .LastActivity = Today.AddHours(17).AddMinutes(20).AddSeconds(3)}
        ' The host is lower-cased, with the scheme, www and path dropped.
        Assert.Equal("example.org", User.ActivityName)
        ' 08:05:03 to 17:20:03 is 9 hours 15 minutes.
        Assert.Equal("9 ч 15 мин", User.WorkingTime)
        Assert.Equal("08:05:03", User.TodayArrivalTime)
        User.LastActivity = Now.AddHours(-2).AddMinutes(-1)
        ' The check is skipped when two hours back falls on yesterday, just after midnight.
        If User.LastActivity.Date = Today Then Assert.Equal("2 ч. назад", User.ActivityLastDate)
        ' A default LastActivity gives "-".
        Assert.Equal("-", New ListviewDashboardUsers().ActivityLastDate)
        Dim Row As New ListviewProductivity With {.TotalTime = 90061, .ActiveTime = 59}
        ' 90061 seconds is 25 h 1 min 1 s; the hours go past 24 instead of wrapping into days.
        Assert.Equal("25:01:01", Row.TotalTimeString)
        Assert.Equal("00:00:59", Row.ActiveTimeString)
        Assert.Equal(New TimeSpan(1, 0, 5), New ListviewDashboardGroups With {.ActiveTime = 3605}.ActiveTimeString)
        Dim Formatter As New ChartProductivityYAxisFormatter
        ' The formatter takes a seconds value and writes it as hh:mm:ss.
        Assert.Equal("01:01:01", String.Format(Formatter, "{0}", 3661.0))
    End Sub

    <Fact>
    Public Sub RuleObjectAndPrice_Columns()
        Dim Obj As New _NewRuleObject
        Obj.Types.Add(_NewRuleObjectType.ChatContains)
        Obj.Types.Add(_NewRuleObjectType.SiteInList)
        ' Each type name is followed by CRLF, the last one too.
        Assert.Equal("Чат содержит" & vbCrLf & "Сайт в списке" & vbCrLf, Obj.ColObjectTypeLW)
        For i = 1 To 10
            Obj.List.Add(New _NewRuleObjectValue With {.StringValue = New String("x"c, 20)})
        Next
        ' Of ten values only the first three are joined, then "..." and the full count.
        Assert.Equal(String.Join(", ", Enumerable.Repeat(New String("x"c, 20), 3)) & "... (10)", Obj.ColObjectValueLW)
        Dim Price As New _Price With {.ObjectType = _PriceObjectType.TypePrinter, .PrinterName = "P1", .Price = 2, .Currency = "X"}
        Assert.Equal("Принтер: P1. Цена: 2 X/страница", Price.ColName)
    End Sub

    <Fact>
    Public Sub Exchange_ContractTypesRoundTrip()
        ' Each object goes through RoundTrip to show that enum fields, decimals and nested lists
        ' survive DataContractSerializer.
        Dim Alert As New ListViewAlerts With {.AlertType = _AlertType.EarlyCare, .AliasType = _AliasTYpe.Group, .AlertPercentAlias = 12.5D}
        Dim Back As ListViewAlerts = RoundTrip(Alert)
        Assert.Equal(_AlertType.EarlyCare, Back.AlertType)
        Assert.Equal(_AliasTYpe.Group, Back.AliasType)
        Assert.Equal(12.5D, Back.AlertPercentAlias)
        Dim Rule As New _NewRule With {.Name = "R"}
        Rule.Objects.Add(New _NewRuleObject With {.Types = New List(Of _NewRuleObjectType) From {_NewRuleObjectType.OCRContains}})
        Rule.Actions.Add(New _NewRuleAction With {.ActionType = _NewRuleActionType.Notify, .StringValue = "x"})
        Dim RuleBack As _NewRule = RoundTrip(Rule)
        Assert.Equal(_NewRuleObjectType.OCRContains, RuleBack.Objects(0).Types(0))
        Dim Users As New List(Of _UsersList2) From {New _UsersList2 With {.UserID = 3, .Rules2 = New List(Of _Rule2) From {
            New _Rule2 With {.ConditionsMode = _Rule2ConditionMode.AnyCondition, .Conditions = New List(Of _Rule2ConditionObject) From {
                New _Rule2ConditionObject With {.Condition = _Rule2Condition.NotContains, .Values = New List(Of String) From {"a"}}}}}}}
        Dim UsersBack As List(Of _UsersList2) = RoundTrip(Users)
        Assert.Equal(_Rule2Condition.NotContains, UsersBack(0).Rules2(0).Conditions(0).Condition)
        Dim Price As _Price = RoundTrip(New _Price With {.ObjectType = _PriceObjectType.TypeGroup, .UserOrGroupPriceType = _PriceUserOrGroupPriceType.ForUserOrGroup})
        Assert.Equal(_PriceObjectType.TypeGroup, Price.ObjectType)
        Assert.Equal(_PriceUserOrGroupPriceType.ForUserOrGroup, Price.UserOrGroupPriceType)
        Dim Node As _AdditionalUserRolesUsersGroups = RoundTrip(New _AdditionalUserRolesUsersGroups With {.ItemType = _TypeNodeID.Group, .ID = 4})
        Assert.Equal(_TypeNodeID.Group, Node.ItemType)
        Dim Components As New TypeComponents With {.ComputerName = "PC-1"}
        Components.HWInfo.CPU.Add(New CPUInfo With {.Name = "Intel"})
        Dim ComponentsBack As TypeComponents = RoundTrip(Components)
        Assert.Equal("PC-1", ComponentsBack.ComputerName)
        Assert.Equal("Intel", ComponentsBack.HWInfo.CPU(0).Name)
    End Sub

    Private Shared Function RoundTrip(Of T)(ByVal Value As T) As T
        ' The serializer is built for T, and the stream is rewound to 0 before reading, since
        ' writing leaves Position at the end.
        Dim dcs As New DataContractSerializer(GetType(T))
        Using ms As New MemoryStream
            dcs.WriteObject(ms, Value)
            ms.Position = 0
            Return DirectCast(dcs.ReadObject(ms), T)
        End Using
    End Function
End Class
