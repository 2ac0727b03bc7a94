''' <summary>
''' Tests for RaspCalc and GetBreakHours. Each RaspCalc test builds a RaspClass holding a user with
''' alias 7 and passes in that user's day items. It then calls RaspCalc over a date range and reads
''' the typed minute entries added to each day's TypeList. The same DayItem objects are passed in
''' and read back, so the assertions show that RaspCalc works on them in place and also appends day
''' items for dates that have none. The Minutes helper turns a missing entry into Nothing, so
''' Assert.Null means that type was not recorded at all.
''' </summary>
Public Class RaspCalcTests
    ' 2024-01-01 is a Monday.
    Private Shared ReadOnly Monday As New Date(2024, 1, 1)

    ''' <summary>
    ''' Alias 7 is the value the tests also put on RaspComment rows, so those comments reach this
    ''' user; the days are added in the order given.
    ''' </summary>
    Private Shared Function NewRasp(ByVal Settings As _AliasProfileSettings, ParamArray Days() As RaspClass.DayItem) As RaspClass
        Dim Rasp As New RaspClass
        Dim User As New RaspClass.UsersItem With {.AliasID = 7, .Settings = Settings}
        User.List.AddRange(Days)
        Rasp.Users.Add(User)
        Return Rasp
    End Function

    ''' <summary>
    ''' Only Day1 and Day2 are switched on, and the tests treat them as Monday and Tuesday, so
    ''' Wednesday and the weekend are unscheduled. 09:00 - 18:00 with a one-hour break gives the 540
    ''' required minutes for 8 hours.
    ''' </summary>
    Private Shared Function Workdays() As _AliasProfileSettings
        Return New _AliasProfileSettings With {.Day1 = True, .Day2 = True, .Day1Hours = 8, .Day2Hours = 8,
            .Day1WorkingTime = "09:00 - 18:00", .Day2WorkingTime = "09:00 - 18:00",
            .Day1BreakTime = "13:00 - 14:00", .Day2BreakTime = "13:00 - 14:00", .AllowedDelay = 10}
    End Function

    Private Shared Function Minutes(ByVal Day As RaspClass.DayItem, ByVal Type As RaspClass.DayItem.DayType) As Integer?
        Dim d = Day.TypeList.Find(Function(m) m.Type = Type)
        If d Is Nothing Then Return Nothing
        Return d.DifferenceMinutes
    End Function

    <Fact>
    Public Sub Timesheet_FillsEveryDayAndMarksLatenessEarlyCareProgulAndHoliday()
        ' 09:25 to 17:25 is 480 minutes present, arriving 25 minutes after the 09:00 start.
        Dim Late As New RaspClass.DayItem With {.DateValue = Monday, .TimeFrom = Monday.AddHours(9).AddMinutes(25), .TimeTo = Monday.AddHours(17).AddMinutes(25)}
        Dim Rasp = NewRasp(Workdays(), Late)
        ' The range Monday to Wednesday is inclusive: one given day plus two added ones makes the
        ' count of 3.
        RaspCalc(Rasp, Monday, Monday.AddDays(2))
        Dim List = Rasp.Users(0).List
        Assert.Equal(3, List.Count)
        ' 480 present + 10 delay < 540 required: EarlyCare of 50; 25 minutes late past 10 allowed stores 25.
        Assert.Equal(50, Minutes(Late, RaspClass.DayItem.DayType.EarlyCare))
        Assert.Equal(25, Minutes(Late, RaspClass.DayItem.DayType.Lateness))
        Assert.Null(Minutes(Late, RaspClass.DayItem.DayType.OverTime))
        Dim Tuesday = List.Find(Function(m) m.DateValue = Monday.AddDays(1))
        Assert.Equal(RaspClass.DayItem.DayType.Progul, Tuesday.TypeList.Single.Type)
        ' Wednesday is not scheduled.
        Dim Wednesday = List.Find(Function(m) m.DateValue = Monday.AddDays(2))
        Assert.Equal(RaspClass.DayItem.DayType.Holiday, Wednesday.TypeList.Single.Type)
    End Sub

    <Fact>
    Public Sub OverTime_OnScheduledAndUnscheduledDays()
        Dim Settings = Workdays()
        ' 08:55 to 18:15 is 560 minutes, and 560 - 540 = 20 minutes of OverTime; arriving before
        ' 09:00 records no Lateness.
        Dim Long1 As New RaspClass.DayItem With {.DateValue = Monday, .TimeFrom = Monday.AddHours(8).AddMinutes(55), .TimeTo = Monday.AddHours(18).AddMinutes(15)}
        Dim Sat = Monday.AddDays(5)
        Dim Weekend As New RaspClass.DayItem With {.DateValue = Sat, .TimeFrom = Sat.AddHours(10), .TimeTo = Sat.AddHours(12)}
        Dim Rasp = NewRasp(Settings, Long1, Weekend)
        ' The range holds Monday only, yet the Saturday item outside it is still expected to get
        ' OverTime.
        RaspCalc(Rasp, Monday, Monday)
        Assert.Equal(20, Minutes(Long1, RaspClass.DayItem.DayType.OverTime))
        Assert.Null(Minutes(Long1, RaspClass.DayItem.DayType.Lateness))
        Assert.Null(Minutes(Long1, RaspClass.DayItem.DayType.EarlyCare))
        ' An unscheduled day has no required minutes, so all 120 present minutes count as
        ' OverTime.
        Assert.Equal(120, Minutes(Weekend, RaspClass.DayItem.DayType.OverTime))
    End Sub

    <Fact>
    Public Sub DayOffAndVacation_MakeAnEmptyScheduledDayHoliday()
        Dim Settings = Workdays()
        Settings.DaysOff.Add(New _DaysOff With {.DateValue = Monday})
        Dim Rasp = NewRasp(Settings)
        Rasp.Comments.Add(New RaspClass.RaspComment With {.AliasID = 7, .DateValue = Monday.AddDays(1), .IsVacation = True, .Comment = "отпуск"})
        ' A user with no settings has no scheduled days.
        Rasp.Users.Add(New RaspClass.UsersItem With {.AliasID = 8})
        ' Each user expects one Holiday entry per day. Alias 7 gets them through the day off and
        ' the vacation comment, and alias 8 through having no settings.
        RaspCalc(Rasp, Monday, Monday.AddDays(1))
        For Each Item In Rasp.Users(0).List.Concat(Rasp.Users(1).List)
            Assert.Equal(RaspClass.DayItem.DayType.Holiday, Item.TypeList.Single.Type)
        Next
        Assert.Equal("отпуск", Rasp.Users(0).List.Find(Function(m) m.DateValue = Monday.AddDays(1)).Comment)
    End Sub

    <Fact>
    Public Sub CommentFixes_ReplaceTheWeeklySchedule()
        ' DateValue carries 10:30 here, and the FixHours check shows the Monday comment still
        ' matches it.
        Dim Day As New RaspClass.DayItem With {.DateValue = Monday.AddHours(10).AddMinutes(30), .TimeFrom = Monday.AddHours(10).AddMinutes(30), .TimeTo = Monday.AddHours(16).AddMinutes(30)}
        Dim Rasp = NewRasp(Workdays(), Day)
        Rasp.Comments.Add(New RaspClass.RaspComment With {.AliasID = 7, .DateValue = Monday, .Hours = "5", .DayStart = "10:00"})
        RaspCalc(Rasp, Monday, Monday)
        ' 360 present against 5 fixed hours: OverTime 60 and no EarlyCare; 30 minutes late against 10:00.
        Assert.Equal(60, Minutes(Day, RaspClass.DayItem.DayType.OverTime))
        Assert.Null(Minutes(Day, RaspClass.DayItem.DayType.EarlyCare))
        Assert.Equal(30, Minutes(Day, RaspClass.DayItem.DayType.Lateness))
        Assert.Equal("5", Day.FixHours)
    End Sub

    <Fact>
    Public Sub GetBreakHours_ReadsARangeAndGivesZeroOnBadText()
        Assert.Equal(0.75D, GetBreakHours("13:00 - 13:45"))
        Assert.Equal(0D, GetBreakHours("обед"))
        Assert.Equal(0D, GetBreakHours("aa - bb"))
        Assert.Equal(0D, GetBreakHours(Nothing))
    End Sub
End Class
