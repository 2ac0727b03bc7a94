''' <summary>
''' Tests two classes. The first is _Rule2ConditionObject.ValuesContain, which decides whether a
''' text matches any of a rule's values. The second is _UsersListClass, a user cache filled by
''' SetUsers and Add and queried by name, SID and user ID. It gives -1 or Nothing when no user is
''' found.
''' </summary>
Public Class RulesAndCacheTests
    Private Shared Function Rule(ParamArray Values() As String) As _Rule2ConditionObject
        Return New _Rule2ConditionObject With {.Values = Values.ToList}
    End Function

    <Fact>
    Public Sub ValuesContain_MatchesAWholeWordIgnoringCase()
        Assert.True(Rule("пароль").ValuesContain("Мой ПАРОЛЬ: 123"))
        ' Matching is whole-word only: "пароль" inside "паролями" does not match, and empty text
        ' matches nothing.
        Assert.False(Rule("пароль").ValuesContain("паролями"))
        Assert.False(Rule("пароль").ValuesContain(""))
    End Sub

    <Fact>
    Public Sub ValuesContain_StarTildeAndSeveralWords()
        Assert.True(Rule("*").ValuesContain("что угодно"))
        ' A leading ~ lets the value match the start of a word, while * matches any text.
        Assert.True(Rule("~парол").ValuesContain("паролями"))
        Assert.False(Rule("~логин").ValuesContain("паролями"))
        ' Each word of a multi-word value must appear, in any order and any case.
        Assert.True(Rule("номер карты").ValuesContain("Карты: номер 1234"))
        Assert.False(Rule("номер карты").ValuesContain("номер телефона"))
        ' One matching value is enough; the empty value beside it neither matches nor stops the
        ' check.
        Assert.True(Rule("", "нет", "номер").ValuesContain("номер"))
    End Sub

    <Fact>
    Public Sub ValuesContain_EmptyOrMissingValueList()
        Assert.False(Rule().ValuesContain("текст"))
        Assert.False(New _Rule2ConditionObject With {.Values = Nothing}.ValuesContain("текст"))
    End Sub

    <Fact>
    Public Sub UsersCache_FindsUsersRulesAndSettings()
        Dim Cache As New _UsersListClass
        Dim Rules As New List(Of _Rule2) From {New _Rule2 With {.RuleID = 1}}
        Dim Settings As New _UsersCloudServiceSettings With {.RecordChats = True}
        Cache.SetUsers(New List(Of _UsersList2) From {
            New _UsersList2 With {.UserID = 10, .UserName = "Ivanov", .SID = "S-1-5-10"},
            New _UsersList2 With {.UserID = 11, .UserName = "Petrov", .SID = "S-1-5-11", .Rules2 = Rules, .UserSettings = Settings}})
        Cache.Add(New _UsersList2 With {.UserID = 12, .UserName = "petrov", .SID = "S-1-5-12"})
        ' Name lookup ignores case and gives the first user added, so 11 comes before 12. SID
        ' lookup compares exactly, so lower case fails.
        Assert.Equal(11, Cache.GetUserIDByUserName("PETROV"))
        Assert.Equal(12, Cache.GetUserIDBySID("S-1-5-12"))
        Assert.Equal(-1, Cache.GetUserIDBySID("s-1-5-12"))
        Assert.Equal(-1, Cache.GetUserIDByUserName("Sidorov"))
        Assert.Same(Rules, Cache.GetRuleByUserID(11))
        Assert.Same(Settings, Cache.GetUserSettingsByUserID(11))
        Assert.Null(Cache.GetRuleByUserID(99))
        Assert.Null(Cache.GetUserSettingsByUserID(-1))
    End Sub

    <Fact>
    Public Sub UsersCache_OneUserAnswersEveryLookupAndEmptyAnswersNone()
        Dim Cache As New _UsersListClass
        Dim Rules As New List(Of _Rule2)
        Cache.SetUsers(New List(Of _UsersList2) From {New _UsersList2 With {.UserID = 5, .UserName = "Ivanov", .Rules2 = Rules}})
        ' With exactly one user cached, every lookup by name, SID or ID gives that user, whatever
        ' is asked.
        Assert.Equal(5, Cache.GetUserIDByUserName("кто угодно"))
        Assert.Equal(5, Cache.GetUserIDBySID("S-0"))
        Assert.Same(Rules, Cache.GetRuleByUserID(42))
        ' Passing Nothing clears the cache.
        Cache.SetUsers(Nothing)
        Assert.Equal(-1, Cache.GetUserIDByUserName("Ivanov"))
        Assert.Null(Cache.GetRuleByUserID(5))
    End Sub
End Class
