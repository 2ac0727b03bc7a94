''' <summary>
''' Builds a per-user, per-day attendance record on a RaspClass object for a date range and tags
''' each day with deviation types and minute amounts. RaspCalc runs three passes in a fixed order.
''' First it fills every user's day list with one entry per calendar date. Then it copies matching
''' comments onto those days as fixed values. Finally it classifies each day and writes results into
''' its TypeList through AddDayItemTypeList. Classification compares the recorded start and end
''' against either the comment's fixed values or the user's weekday settings, with GetBreakHours
''' adding break length to the expected hours; all output is written into the passed object.
''' </summary>
Public Module RaspCalcModule

    Public Sub RaspCalc(ByVal Rasp As RaspClass, ByVal DateFrom As Date, ByVal DateTo As Date)

        ' Truncates DateFrom to midnight so any time of day on the input is ignored when counting
        ' days.
        Dim TimeFrom As New Date(DateFrom.Year, DateFrom.Month, DateFrom.Day, 0, 0, 0)
        ' Ends one second before midnight of the day after DateTo. For DateFrom Jan 1 and DateTo
        ' Jan 3 this gives Jan 4 23:59:59, a span of 3 days 23:59:59.
        Dim TimeTo As Date = New Date(DateTo.Year, DateTo.Month, DateTo.Day, 23, 59, 59).AddDays(1)

        ' Whole days of the span give the count, so the Jan 1 to Jan 3 example yields 3 dates, Jan
        ' 1 to Jan 3 inclusive. If DateTo is one day before DateFrom, the span is -1 second and
        ' the count is 0. If DateTo is two or more days earlier, the count is negative, which
        ' Enumerable.Range rejects with an exception.
        For Each dayOfExp As Date In Enumerable.Range(0, (TimeTo - TimeFrom).Days).Select(Function(i) TimeFrom.AddDays(i))

            For Each user As RaspClass.UsersItem In Rasp.Users

                ' Matches on calendar date only, so an existing entry for the date keeps its times
                ' and other fields and is not duplicated.
                If user.List.Find(Function(m) m.DateValue.Day = dayOfExp.Day And m.DateValue.Month = dayOfExp.Month And m.DateValue.Year = dayOfExp.Year) Is Nothing Then

                    ' A new entry carries only its date; its times stay at their defaults, which
                    ' the classification pass below treats as a day with no recorded times.
                    user.List.Add(New RaspClass.DayItem With {
                                  .DateValue = New Date(dayOfExp.Year, dayOfExp.Month, dayOfExp.Day)
                                  })

                Else

                    ' Re-sorting newest first happens only when an existing entry is found;
                    ' entries added in this loop are appended to the end and stay there unless a
                    ' later hit re-sorts the list.
                    user.List = user.List.OrderByDescending(Function(m) m.DateValue).ToList

                End If

            Next

        Next

        ' Runs after the fill, so a comment reaches only days already in a user's list; comments
        ' for other users or other dates change nothing.
        For Each Comment As RaspClass.RaspComment In Rasp.Comments

            For Each user As RaspClass.UsersItem In Rasp.Users

                If user.AliasID = Comment.AliasID Then

                    For Each day As RaspClass.DayItem In user.List

                        ' This compares calendar dates, like the match used when filling, so a
                        ' time of day on either side does not matter. When several comments hit
                        ' the same user and date, the last one in Rasp.Comments wins.
                        If day.DateValue.Date = Comment.DateValue.Date Then

                            day.Comment = Comment.Comment

                            ' The fixed values are copied as strings; the classification pass
                            ' switches to them when any one of the three is non-empty.
                            day.FixDayStart = Comment.DayStart
                            day.FixDayEnd = Comment.DayEnd
                            day.FixHours = Comment.Hours
                            day.FixVacation = Comment.IsVacation

                        End If

                    Next

                End If

            Next

        Next

        ' Classification pass. It needs the comment pass done first, because the Fix fields decide
        ' which branch each day takes.
        For Each user As RaspClass.UsersItem In Rasp.Users

            For Each day As RaspClass.DayItem In user.List

                ' New entries may arrive without a TypeList, and AddDayItemTypeList silently skips
                ' a Nothing list, so this must come before any classification.
                If day.TypeList Is Nothing Then
                    day.TypeList = New List(Of RaspClass.DayItem.DayItemDetails)
                End If

                ' The default value hashes to zero, so this branch takes days whose start and end
                ' are both unset, such as those added by the fill loop.
                If day.TimeFrom.GetHashCode = 0 AndAlso day.TimeTo.GetHashCode = 0 Then

                    ' A vacation flag from a comment overrides the weekday rules and marks the day
                    ' Holiday.
                    If day.FixVacation Then

                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                    Else

                        ' Missing settings are replaced with a new instance stored on the user, so
                        ' later days of the same user reuse it.
                        If user.Settings Is Nothing Then
                            user.Settings = New _AliasProfileSettings
                        End If

                        Select Case day.DateValue.DayOfWeek

                            Case DayOfWeek.Monday

                                ' All seven cases have the same shape, reading Day1 for Monday
                                ' through Day7 for Sunday. Progul is recorded only when that flag
                                ' is set and CheckDayOff returns True for the date; otherwise the
                                ' day is Holiday. Both get zero minutes.
                                If user.Settings.Day1 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If

                            Case DayOfWeek.Tuesday

                                If user.Settings.Day2 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If

                            Case DayOfWeek.Wednesday

                                If user.Settings.Day3 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If

                            Case DayOfWeek.Thursday

                                If user.Settings.Day4 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If

                            Case DayOfWeek.Friday

                                If user.Settings.Day5 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If

                            Case DayOfWeek.Saturday

                                If user.Settings.Day6 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If

                            Case DayOfWeek.Sunday

                                If user.Settings.Day7 AndAlso CommonMethods.CheckDayOff(user.Settings.DaysOff, day.DateValue) Then

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Progul)

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Holiday)

                                End If
                        End Select

                    End If

                Else

                    ' VB string comparison treats Nothing as "", so unset Fix fields count as
                    ' empty here. When this branch is taken, the weekday schedule is ignored
                    ' entirely.
                    If day.FixDayStart <> "" OrElse day.FixDayEnd <> "" OrElse day.FixHours <> "" Then

                        ' Minutes between recorded start and end, rounded to a whole number by the
                        ' implicit conversion to Integer.
                        Dim DifferenceMinutes As Integer = day.TimeTo.Subtract(day.TimeFrom).TotalMinutes

                        If user.Settings Is Nothing Then
                            user.Settings = New _AliasProfileSettings
                        End If

                        ' FixHours is parsed with CDec under the current culture, so text that is
                        ' not a number raises an exception here.
                        If day.FixHours <> "" Then

                            ' Example: FixHours "8" with 09:00 to 16:30 recorded gives 450
                            ' minutes; with AllowedDelay 10, 480 > 460, so EarlyCare gets 20. At
                            ' 475 minutes neither this check nor the overtime check fires.
                            If CDec(day.FixHours) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, (CDec(day.FixHours) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                            End If

                            ' The allowance is not used on this side, so 481 recorded minutes
                            ' against 480 expected already gives OverTime of 1.
                            If CDec(day.FixHours) * 60 < DifferenceMinutes Then
                                AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - (CDec(day.FixHours) * 60))
                            End If

                        End If

                        ' The fixed start gets an end of 23:59:59 to form the range string passed
                        ' where the weekday code passes WorkingTime. CheckWorkingTimeLate is
                        ' called twice, and the stored Lateness is its nonzero result plus
                        ' AllowedDelay.
                        If day.FixDayStart <> "" AndAlso CommonMethods.CheckWorkingTimeLate(day.FixDayStart & " - 23:59:59", day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                            AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(day.FixDayStart & " - 23:59:59", day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                        End If

                    Else

                        ' Schedule branch, used when no comment supplied fixed values. The seven
                        ' cases below differ only in which DayN settings they read.
                        Dim DifferenceMinutes As Integer = day.TimeTo.Subtract(day.TimeFrom).TotalMinutes

                        If user.Settings Is Nothing Then
                            user.Settings = New _AliasProfileSettings
                        End If

                        Select Case day.DateValue.DayOfWeek

                            Case DayOfWeek.Monday

                                If user.Settings.Day1 Then

                                    ' Expected minutes are the weekday hours plus break length,
                                    ' times 60. Example: Day1Hours 8 and Day1BreakTime "13:00 -
                                    ' 14:00" give 540. With 09:00 to 17:30 recorded (510) and
                                    ' AllowedDelay 15, 540 > 525, so EarlyCare gets 15.
                                    If (user.Settings.Day1Hours + GetBreakHours(user.Settings.Day1BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day1Hours + GetBreakHours(user.Settings.Day1BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    ' The value stored for Lateness adds AllowedDelay back onto
                                    ' the nonzero result of CheckWorkingTimeLate.
                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day1WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day1WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    ' With the same 540 expected, 09:00 to 18:30 recorded (570)
                                    ' gives OverTime of 30; no allowance is applied on this side.
                                    If (user.Settings.Day1Hours + GetBreakHours(user.Settings.Day1BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day1Hours + GetBreakHours(user.Settings.Day1BreakTime)) * 60))
                                    End If

                                Else

                                    ' On a weekday whose flag is off, every recorded minute counts
                                    ' as overtime, e.g. 10:00 to 14:00 gives 240.
                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                            Case DayOfWeek.Tuesday

                                If user.Settings.Day2 Then

                                    If (user.Settings.Day2Hours + GetBreakHours(user.Settings.Day2BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day2Hours + GetBreakHours(user.Settings.Day2BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day2WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day2WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    If (user.Settings.Day2Hours + GetBreakHours(user.Settings.Day2BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day2Hours + GetBreakHours(user.Settings.Day2BreakTime)) * 60))
                                    End If

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                            Case DayOfWeek.Wednesday

                                If user.Settings.Day3 Then

                                    If (user.Settings.Day3Hours + GetBreakHours(user.Settings.Day3BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day3Hours + GetBreakHours(user.Settings.Day3BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day3WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day3WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    If (user.Settings.Day3Hours + GetBreakHours(user.Settings.Day3BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day3Hours + GetBreakHours(user.Settings.Day3BreakTime)) * 60))
                                    End If

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                            Case DayOfWeek.Thursday

                                If user.Settings.Day4 Then

                                    If (user.Settings.Day4Hours + GetBreakHours(user.Settings.Day4BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day4Hours + GetBreakHours(user.Settings.Day4BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day4WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day4WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    If (user.Settings.Day4Hours + GetBreakHours(user.Settings.Day4BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day4Hours + GetBreakHours(user.Settings.Day4BreakTime)) * 60))
                                    End If

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                            Case DayOfWeek.Friday

                                If user.Settings.Day5 Then

                                    If (user.Settings.Day5Hours + GetBreakHours(user.Settings.Day5BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day5Hours + GetBreakHours(user.Settings.Day5BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day5WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day5WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    If (user.Settings.Day5Hours + GetBreakHours(user.Settings.Day5BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day5Hours + GetBreakHours(user.Settings.Day5BreakTime)) * 60))
                                    End If

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                            Case DayOfWeek.Saturday

                                If user.Settings.Day6 Then

                                    If (user.Settings.Day6Hours + GetBreakHours(user.Settings.Day6BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day6Hours + GetBreakHours(user.Settings.Day6BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day6WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day6WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    If (user.Settings.Day6Hours + GetBreakHours(user.Settings.Day6BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day6Hours + GetBreakHours(user.Settings.Day6BreakTime)) * 60))
                                    End If

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                            Case DayOfWeek.Sunday

                                If user.Settings.Day7 Then

                                    If (user.Settings.Day7Hours + GetBreakHours(user.Settings.Day7BreakTime)) * 60 > (DifferenceMinutes + user.Settings.AllowedDelay) Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.EarlyCare, ((user.Settings.Day7Hours + GetBreakHours(user.Settings.Day7BreakTime)) * 60) - (DifferenceMinutes + user.Settings.AllowedDelay))
                                    End If

                                    If CommonMethods.CheckWorkingTimeLate(user.Settings.Day7WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) <> 0 Then

                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.Lateness, CommonMethods.CheckWorkingTimeLate(user.Settings.Day7WorkingTime, day.TimeFrom, user.Settings.AllowedDelay) + user.Settings.AllowedDelay)

                                    End If

                                    If (user.Settings.Day7Hours + GetBreakHours(user.Settings.Day7BreakTime)) * 60 < DifferenceMinutes Then
                                        AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes - ((user.Settings.Day7Hours + GetBreakHours(user.Settings.Day7BreakTime)) * 60))
                                    End If

                                Else

                                    AddDayItemTypeList(day.TypeList, RaspClass.DayItem.DayType.OverTime, DifferenceMinutes)

                                End If

                        End Select

                    End If

                End If

                ' Orders the types by minutes, largest first, so zero-minute Holiday and Progul
                ' entries fall after any positive deviation. The stable sort keeps insertion order
                ' among ties, and the sorted result replaces the list object.
                day.TypeList = day.TypeList.OrderByDescending(Function(m) m.DifferenceMinutes).ToList

            Next

        Next

    End Sub

    ''' <summary>
    ''' Adds at most one entry per type and does nothing when the list is Nothing; DifferenceMinutes
    ''' defaults to 0 for Holiday and Progul.
    ''' </summary>
    Private Sub AddDayItemTypeList(ByVal DayTypeList As List(Of RaspClass.DayItem.DayItemDetails), ByVal DayType As RaspClass.DayItem.DayType, Optional DifferenceMinutes As Integer = 0)

        If DayTypeList IsNot Nothing Then

            ' An existing entry of the same type blocks the add. Because RaspCalc never clears
            ' TypeList, running it again on the same object keeps the first-recorded minutes for
            ' each type.
            If DayTypeList.Find(Function(m) m.Type = DayType) Is Nothing Then

                DayTypeList.Add(New RaspClass.DayItem.DayItemDetails With {.Type = DayType,
                                                                            .DifferenceMinutes = DifferenceMinutes})

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the length in hours of a "start - end" break string, or the Decimal default 0 when
    ''' the text is empty, has no "-", or either side fails to give a positive time.
    ''' </summary>
    Public Function GetBreakHours(ByVal BreakTime As String) As Decimal

        If BreakTime IsNot Nothing AndAlso BreakTime <> "" Then

            If BreakTime.Contains("-") Then

                Dim timeFrom As TimeSpan, timeTo As TimeSpan

                ' Only the first two parts of the split are read, each trimmed. A failed TryParse
                ' leaves its TimeSpan at zero, which the check below rejects.
                TimeSpan.TryParse(Trim(Split(BreakTime, "-")(0)), timeFrom)
                TimeSpan.TryParse(Trim(Split(BreakTime, "-")(1)), timeTo)

                ' A start of exactly 00:00 also counts as failure here, so "00:00 - 00:30" yields
                ' 0 rather than 0.5.
                If timeFrom.TotalSeconds > 0 AndAlso timeTo.TotalSeconds > 0 Then

                    ' Example: "12:30-13:15" gives 0.75. A reversed range such as "14:00 - 13:00"
                    ' gives -1, which then lowers the expected hours in RaspCalc.
                    Return CDec(timeTo.Subtract(timeFrom).TotalHours)

                Else
                    'ERROR
                End If

            Else
                'ERROR
            End If

        Else
            'ERROR
        End If

    End Function

End Module
