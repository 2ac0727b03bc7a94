''' <summary>
''' Recomputes per-user daily activity totals and inserts them as rows into the Stats2 table. First
''' it loads every account with a positive count of unblocked, unexpired licences, plus its group
''' settings. Next it attaches the user-day pairs to process: in normal mode, only each user's local
''' yesterday when that day is not already the user's newest Stats2 date; in backfill mode, every
''' user for each of the last 47 days. Then it fills each pair's DayResultsClass from keystroke,
''' chat, print, file, risk, alert and activity queries, and inserts one row per pair that has both
''' day bounds. All phases share one open connection and run in this order, because each phase reads
''' the list the previous one built.
''' </summary>
Public Module RecalcStats2Module
    ''' <summary>
    ''' DbPath is used directly as the SQL Server connection string. GenerateStatsFor30Days switches
    ''' to backfill mode, whose window actually runs from 47 days ago through yesterday. Exceptions
    ''' outside the per-day Try end the whole run after one log line.
    ''' </summary>
    Public Sub RecalcStats(ByVal Log As common.MainLog, ByVal DbPath As String, Optional GenerateStatsFor30Days As Boolean = False)
        ' Hard-coded off, so none of the "debug N" markers or per-row traces are written; setting
        ' it to True turns them all on.
        Dim debug As Boolean = False
        Try
            ' Holds one entry per licensed account. Phase one fills it, phase two attaches the
            ' users and dates, and phase three stores the results in each user's ClassToSave.
            Dim DornezoUsersAndUsersList As List(Of DornezoUsersAndUsersClass) = New List(Of DornezoUsersAndUsersClass)
            ' Every command below reuses this one connection. Without MARS a SqlConnection allows
            ' only one open reader, so each reader is fully drained into lists and disposed before
            ' the next command runs.
            Using dbConn As New SqlClient.SqlConnection
                dbConn.ConnectionString = DbPath
                dbConn.Open()
                If debug Then
                    Log.Write("debug 1")
                End If
                'calculates new
                Using dbComm As New SqlClient.SqlCommand
                    With dbComm
                        .Connection = dbConn
                        ' Picks accounts whose SUM of NumLicenses, over licences that are not
                        ' blocked and expire today or later, is above zero. An account with no
                        ' such licence gets a NULL sum, which fails "> 0", so it is left out. The
                        ' LEFT JOIN keeps accounts that have no AccountSettings row; their Groups
                        ' column comes back NULL.
                        .CommandText = "SELECT SU.ID, A.Groups FROM DornezoUsers AS SU
                                       LEFT JOIN AccountSettings as A ON A.DornezoUsersID=SU.ID
                                       WHERE (SELECT SUM(NumLicenses) FROM Licensing WHERE (Blocked IS NULL OR Blocked=0) AND DornezoUsersID=SU.ID And (CAST(ExpireDate As Date)>=CAST(GetDate() AS DATE))) >0"
                        Using dbReader As SqlClient.SqlDataReader = dbComm.ExecuteReader
                            While dbReader.Read
                                Dim item As New DornezoUsersAndUsersClass
                                If Not dbReader.IsDBNull(0) Then item.DornezoUsersID = dbReader.GetInt32(0)
                                ' When the column is NULL, Groups keeps the empty list from its
                                ' property initializer rather than Nothing, so the IsNot Nothing
                                ' check in phase two still passes for that account.
                                If Not dbReader.IsDBNull(1) Then item.Groups = ParseGroups(dbReader.GetString(1))
                                DornezoUsersAndUsersList.Add(item)
                            End While
                        End Using
                    End With
                End Using
                If debug Then
                    Log.Write("debug 2")
                End If
                ' Counts only the user-day items created in backfill mode; in normal mode it stays
                ' 0, and the log reports "Added 0 dates".
                Dim numAdded As Integer

                For Each s As DornezoUsersAndUsersClass In DornezoUsersAndUsersList
                    If Not GenerateStatsFor30Days Then
                        Using dbComm As New SqlClient.SqlCommand
                            With dbComm
                                .Connection = dbConn
                                ' For each non-removed user with a GMTOffset, the user's local
                                ' yesterday is UTC now shifted by GMTOffset minutes, cast to a
                                ' date, minus one day. For example, offset 180 at 22:30 UTC on the
                                ' 10th gives 01:30 local on the 11th, so yesterday is the 10th. A
                                ' user is returned unless their latest Stats2.Date1 equals that
                                ' date, which means users with no Stats2 rows at all are also
                                ' returned.
                                .CommandText = "SELECT UID, GMTOFFSET, DATEADD(dd,-1,CAST(DATEADD(mi,GMTOFFSET,GETUTCDATE()) AS Date)) FROM (
                                            SELECT U.ID AS UID, MIN(U.GMTOffset) AS GMTOFFSET,MAX(S.Date1) AS YESTERDAY FROM Users AS U
                                            LEFT JOIN Stats2 AS S ON S.UserID=U.ID
                                            WHERE U.DornezoUsersID=@sprutusersid AND U.Removed IS NULL AND U.GMTOffset IS NOT NULL
						                    GROUP BY U.ID) AS T2
                                            WHERE YESTERDAY IS NULL OR YESTERDAY<>DATEADD(dd,-1,CAST(DATEADD(mi,GMTOFFSET,GETUTCDATE()) AS Date))"
                                .Parameters.AddWithValue("@sprutusersid", s.DornezoUsersID)
                                Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                    While dbReader.Read
                                        Dim item As New DornezoUsersAndUsersClass.DornezoUsersUsersClassItem
                                        If Not dbReader.IsDBNull(0) Then item.UserID = dbReader.GetInt32(0)
                                        If Not dbReader.IsDBNull(1) Then item.GMTOffset = dbReader.GetInt32(1)
                                        ' The third column is that computed local yesterday, so
                                        ' Date1 is the single day this user will be processed for.
                                        If Not dbReader.IsDBNull(2) Then item.Date1 = dbReader.GetDateTime(2)
                                        If debug Then
                                            Log.Write("-- " & s.DornezoUsersID & " " & item.Date1.Year & " " & item.Date1.Month & " " & item.Date1.Day)
                                        End If
                                        s.Users.Add(item)
                                    End While
                                End Using
                            End With
                        End Using
                    Else
                        Using dbComm As New SqlClient.SqlCommand
                            With dbComm
                                .Connection = dbConn
                                ' Backfill mode also takes users whose GmtOffset is NULL; they
                                ' keep the Integer default of 0, so their day windows fall on
                                ' unshifted timestamps.
                                .CommandText = "SELECT U.ID, U.GmtOffset FROM Users AS U Where U.DornezoUsersID=@sprutusersid AND U.Removed IS NULL"
                                .Parameters.AddWithValue("@sprutusersid", s.DornezoUsersID)
                                Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                    While dbReader.Read
                                        Dim item As New DornezoUsersAndUsersClass.DornezoUsersUsersClassItem
                                        If Not dbReader.IsDBNull(0) Then item.UserID = dbReader.GetInt32(0)
                                        If Not dbReader.IsDBNull(1) Then item.GMTOffset = dbReader.GetInt32(1)
                                        s.Users.Add(item)
                                    End While
                                End Using
                            End With
                        End Using
                        ' Both bounds carry the server's current time of day, and the loop stops
                        ' once v passes date2, so listOfDates holds exactly 47 entries: 47 days
                        ' ago through 1 day ago. Dates are server-local, not per user, and
                        ' existing Stats2 rows are not consulted in this mode.
                        Dim date1 As Date = Now.AddDays(-47)
                        Dim date2 As Date = Now.AddDays(-1)
                        Dim listOfDates As List(Of Date) = New List(Of Date)
                        Dim v As Date = date1
                        Do Until v > date2
                            listOfDates.Add(v)
                            v = v.AddDays(1)
                        Loop
                        ' Builds the cross product of dates and users with the time stripped to
                        ' midnight. For example, 3 users give 47 × 3 = 141 new items, each with a
                        ' fresh ClassToSave. This list then replaces s.Users.
                        Dim u2 As New List(Of DornezoUsersAndUsersClass.DornezoUsersUsersClassItem)
                        For Each d As Date In listOfDates
                            For Each u3 As DornezoUsersAndUsersClass.DornezoUsersUsersClassItem In s.Users
                                u2.Add(New DornezoUsersAndUsersClass.DornezoUsersUsersClassItem With {.UserID = u3.UserID, .GMTOffset = u3.GMTOffset, .Date1 = New Date(d.Year, d.Month, d.Day)})
                                numAdded += 1
                            Next
                        Next
                        s.Users = u2
                    End If
                Next
                Log.Write("Added " & numAdded & " dates")
                If debug Then
                    Log.Write("debug 3")
                End If
                ' Phase two: fill ClassToSave for every user-day item. Each of the following
                ' queries filters rows by their stored DateTime shifted by the user's offset in
                ' minutes.
                For Each DornezoUsersAndUsersItem As DornezoUsersAndUsersClass In DornezoUsersAndUsersList
                    Log.Write("Processing SU " & DornezoUsersAndUsersItem.DornezoUsersID)
                    Dim num1 As Integer = 0
                    For Each Item1 As DornezoUsersAndUsersClass.DornezoUsersUsersClassItem In DornezoUsersAndUsersItem.Users
                        num1 += 1
                        Log.Write("Processing " & num1 & " of " & DornezoUsersAndUsersItem.Users.Count)
                        ' An exception aborts only the current user-day and is logged. Fields
                        ' already accumulated stay, and the item is saved later only if both
                        ' DayStart and DayEnd had already been set.
                        Try
                            ' The window runs from local midnight to 23:59:59 of Date1. With
                            ' offset 120, a row stored at 22:30 on the 9th shifts to 00:30 on the
                            ' 10th and is counted for the 10th.
                            Dim dateFrom As New Date(Item1.Date1.Year, Item1.Date1.Month, Item1.Date1.Day, 0, 0, 0)
                            Dim dateTo As New Date(Item1.Date1.Year, Item1.Date1.Month, Item1.Date1.Day, 23, 59, 59)
                            If debug Then
                                Log.Write(dateFrom & " " & dateTo)
                            End If
                            Using dbComm As New SqlClient.SqlCommand
                                With dbComm
                                    .Connection = dbConn
                                    .CommandText = "SELECT K.TextValue FROM Keystrokes AS K WHERE K.UserID=@userid AND (DATEADD(mi,@gmtoffset,K.DateTime) BETWEEN @datefrom AND @dateto)"
                                    .Parameters.AddWithValue("@userid", Item1.UserID)
                                    .Parameters.AddWithValue("@gmtoffset", Item1.GMTOffset)
                                    .Parameters.AddWithValue("@datefrom", dateFrom)
                                    .Parameters.AddWithValue("@dateto", dateTo)
                                    Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                        While dbReader.Read
                                            ' Adds the length of each keystroke text after
                                            ' ProcessTexts, summed over all matching rows; Len
                                            ' returns 0 for Nothing.
                                            If Not dbReader.IsDBNull(0) Then Item1.ClassToSave.NumKeys += Len(ProcessTexts(dbReader.GetString(0), Log))
                                        End While
                                    End Using
                                End With
                            End Using
                            If debug Then
                                Log.Write("debug 4")
                            End If
                            Using dbComm As New SqlClient.SqlCommand
                                With dbComm
                                    .Connection = dbConn
                                    .CommandText = "SELECT C.ID, C.ChatType2 FROM Chats AS C
                                      WHERE C.UserID=@userid AND (DATEADD(mi,@gmtoffset,C.DateTime) BETWEEN @datefrom AND @dateto)"
                                    .Parameters.AddWithValue("@userid", Item1.UserID)
                                    .Parameters.AddWithValue("@gmtoffset", Item1.GMTOffset)
                                    .Parameters.AddWithValue("@datefrom", dateFrom)
                                    .Parameters.AddWithValue("@dateto", dateTo)
                                    Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                        While dbReader.Read
                                            ' ChatType2 is mapped onto _Social2ResultType. Only
                                            ' the five outgoing-mail members listed below add to
                                            ' NumEmails, and every other chat type is ignored.
                                            Dim c As _Social2ResultType = dbReader.GetInt32(1)
                                            Select Case c
                                                Case _Social2ResultType.GoogleMailOut, _Social2ResultType.MailRuOut, _Social2ResultType.SMTP, _Social2ResultType.YandexMailOut, _Social2ResultType.RoundCubeOut
                                                    Item1.ClassToSave.NumEmails += 1
                                            End Select
                                        End While
                                    End Using
                                End With
                            End Using
                            If debug Then
                                Log.Write("debug 5")
                            End If
                            Using dbComm As New SqlClient.SqlCommand
                                With dbComm
                                    .Connection = dbConn
                                    ' Returns one row of four scalar COUNT subqueries sharing the
                                    ' same user and window parameters. COUNT never yields NULL, so
                                    ' each field is assigned, not accumulated.
                                    .CommandText = "SELECT (SELECT COUNT(P.ID) FROM Prints AS P WHERE P.UserID=@userid AND (DATEADD(mi,@gmtoffset,P.DateTime) BETWEEN @datefrom AND @dateto)),
                                            (SELECT COUNT(F.ID) FROM Files AS F WHERE F.UserID=@userid AND (DATEADD(mi,@gmtoffset,F.DateTime) BETWEEN @datefrom AND @dateto)),
                                            (SELECT COUNT(R.ID) FROM Risks AS R WHERE R.UserID=@userid AND (DATEADD(mi,@gmtoffset,R.DateTime) BETWEEN @datefrom AND @dateto)),
                                            (SELECT COUNT(A.ID) FROM Alerts AS A WHERE A.UserID=@userid AND (DATEADD(mi,@gmtoffset,A.DateTime) BETWEEN @datefrom AND @dateto))"
                                    .Parameters.AddWithValue("@userid", Item1.UserID)
                                    .Parameters.AddWithValue("@gmtoffset", Item1.GMTOffset)
                                    .Parameters.AddWithValue("@datefrom", dateFrom)
                                    .Parameters.AddWithValue("@dateto", dateTo)
                                    Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                        While dbReader.Read
                                            If Not dbReader.IsDBNull(0) Then Item1.ClassToSave.NumPrints = dbReader.GetInt32(0)
                                            If Not dbReader.IsDBNull(1) Then Item1.ClassToSave.NumFiles = dbReader.GetInt32(1)
                                            If Not dbReader.IsDBNull(2) Then Item1.ClassToSave.NumRisks = dbReader.GetInt32(2)
                                            If Not dbReader.IsDBNull(3) Then Item1.ClassToSave.NumAlerts = dbReader.GetInt32(3)
                                        End While
                                    End Using
                                End With
                            End Using
                            If debug Then
                                Log.Write("debug 6")
                            End If
                            Dim pl As List(Of ProductivityClass.ProductivityItem) = New List(Of ProductivityClass.ProductivityItem)
                            Using dbComm As New SqlClient.SqlCommand
                                With dbComm
                                    .Connection = dbConn
                                    ' Sums active and inactive seconds per GroupID for the day,
                                    ' one ProductivityItem per group. SUM over int columns stays
                                    ' int, which matches GetInt32.
                                    .CommandText = "SELECT SUM(a.ActiveTime), SUM (a.InactiveTime), a.GroupID
                                           FROM Activity AS a
										   WHERE a.UserID=@userid AND (DATEADD(mi,@gmtoffset,A.DateTime) BETWEEN @datefrom AND @dateto)
										   GROUP BY a.GroupID"
                                    .Parameters.AddWithValue("@userid", Item1.UserID)
                                    .Parameters.AddWithValue("@gmtoffset", Item1.GMTOffset)
                                    .Parameters.AddWithValue("@datefrom", dateFrom)
                                    .Parameters.AddWithValue("@dateto", dateTo)
                                    Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                        While dbReader.Read
                                            Dim pr As New ProductivityClass.ProductivityItem
                                            If Not dbReader.IsDBNull(0) Then pr.ActiveTime = dbReader.GetInt32(0)
                                            If Not dbReader.IsDBNull(1) Then pr.InactiveTime = dbReader.GetInt32(1)
                                            If Not dbReader.IsDBNull(2) Then pr.GroupID = dbReader.GetString(2)
                                            pl.Add(pr)
                                        End While
                                    End Using
                                End With
                            End Using
                            ' ActiveTime is taken from the raw per-group sums before
                            ' PrepareProductivity2 runs.
                            Item1.ClassToSave.ActiveTime = pl.Sum(Function(m) m.ActiveTime)
                            If DornezoUsersAndUsersItem.Groups IsNot Nothing Then
                                ' When Groups is Nothing this call is skipped, and the three sums
                                ' below read the items' fields unchanged.
                                PrepareProductivity2(pl, True, DornezoUsersAndUsersItem.Groups)
                            End If
                            Item1.ClassToSave.ProductiveTime = pl.Sum(Function(m) m.ProductiveTime)
                            Item1.ClassToSave.UnproductiveTime = pl.Sum(Function(m) m.UnproductiveTime)
                            Item1.ClassToSave.NeutralTime = pl.Sum(Function(m) m.NeutralTime)
                            If debug Then
                                Log.Write("debug 7")
                            End If
                            Dim t1 As Date
                            Using dbComm As New SqlClient.SqlCommand
                                With dbComm
                                    .Connection = dbConn
                                    ' With no GROUP BY, the aggregates always return one row: the
                                    ' earliest start, the latest start plus ActiveTime seconds,
                                    ' and the local date of the earliest start. With no activity
                                    ' all three are NULL, so DayStart, DayEnd and t1 keep their
                                    ' defaults.
                                    .CommandText = "SELECT TOP 1 MIN(a.DateTime), MAX(DATEADD(ss,a.ActiveTime,a.DateTime)),(CAST(DATEADD(mi,@gmtoffset,MIN(a.DateTime)) AS Date))
                                                FROM Activity AS a
                                                WHERE a.UserID=@userid AND (DATEADD(mi,@gmtoffset,a.DateTime) BETWEEN @datefrom AND @dateto)"
                                    .Parameters.AddWithValue("@userid", Item1.UserID)
                                    .Parameters.AddWithValue("@gmtoffset", Item1.GMTOffset)
                                    .Parameters.AddWithValue("@datefrom", dateFrom)
                                    .Parameters.AddWithValue("@dateto", dateTo)
                                    Using dbReader As SqlClient.SqlDataReader = .ExecuteReader
                                        While dbReader.Read
                                            ' Stored times are shifted into the user's local time
                                            ' in code, matching the offset applied in the WHERE
                                            ' clause.
                                            If Not dbReader.IsDBNull(0) Then Item1.ClassToSave.DayStart = dbReader.GetDateTime(0).AddMinutes(Item1.GMTOffset)
                                            If Not dbReader.IsDBNull(1) Then Item1.ClassToSave.DayEnd = dbReader.GetDateTime(1).AddMinutes(Item1.GMTOffset)
                                            If Not dbReader.IsDBNull(2) Then t1 = dbReader.GetDateTime(2)
                                        End While
                                    End Using
                                End With
                            End Using
                            ' A default Date hashes to 0, so a nonzero hash serves as the "DayEnd
                            ' was set" test. If the last activity ends on a later local date than
                            ' the first one started, the overrun past midnight is cut from the
                            ' positive totals and clamped at zero. For example, t1 on the 10th and
                            ' DayEnd at 00:20:00 on the 11th give t2 = 23:59:59 on the 10th and s
                            ' = 1201, so ActiveTime 5000 becomes 3799.
                            If Item1.ClassToSave.DayEnd.GetHashCode <> 0 AndAlso Item1.ClassToSave.DayEnd.Date > t1 Then
                                Dim t2 As Date = New Date(t1.Year, t1.Month, t1.Day, 23, 59, 59)
                                ' TotalSeconds is a Double; assigning it to an Integer rounds it.
                                Dim s As Integer = Item1.ClassToSave.DayEnd.Subtract(t2).TotalSeconds
                                ' Writes the adjustment inputs to the log only when the user's ID
                                ' equals this literal.
                                If Item1.UserID = 1053 Then Log.Write(Item1.ClassToSave.DayEnd & " " & t1 & " " & s)
                                If Item1.ClassToSave.ActiveTime > 0 Then Item1.ClassToSave.ActiveTime = Item1.ClassToSave.ActiveTime - s
                                If Item1.ClassToSave.NeutralTime > 0 Then Item1.ClassToSave.NeutralTime = Item1.ClassToSave.NeutralTime - s
                                If Item1.ClassToSave.ProductiveTime > 0 Then Item1.ClassToSave.ProductiveTime = Item1.ClassToSave.ProductiveTime - s
                                If Item1.ClassToSave.UnproductiveTime > 0 Then Item1.ClassToSave.UnproductiveTime = Item1.ClassToSave.UnproductiveTime - s
                                If Item1.ClassToSave.ActiveTime < 0 Then Item1.ClassToSave.ActiveTime = 0
                                If Item1.ClassToSave.NeutralTime < 0 Then Item1.ClassToSave.NeutralTime = 0
                                If Item1.ClassToSave.ProductiveTime < 0 Then Item1.ClassToSave.ProductiveTime = 0
                                If Item1.ClassToSave.UnproductiveTime < 0 Then Item1.ClassToSave.UnproductiveTime = 0
                            End If
                            ' InactiveTime is assigned after the midnight adjustment, so it stays
                            ' the raw sum and is never reduced by s.
                            Item1.ClassToSave.InactiveTime = pl.Sum(Function(m) m.InactiveTime)
                        Catch ex As Exception
                            Log.Write(ex)
                        End Try
                    Next
                Next
                If debug Then
                    Log.Write("debug 8")
                End If
                ' Phase three: insert the results, counting rows actually written.
                Dim numSaved As Integer = 0
                For Each DornezoUsersAndUsersItem As DornezoUsersAndUsersClass In DornezoUsersAndUsersList
                    For Each Item1 As DornezoUsersAndUsersClass.DornezoUsersUsersClassItem In DornezoUsersAndUsersItem.Users
                        ' IndexOf is zero-based, so the first item logs as "0 of N".
                        Log.Write("Saving: " & DornezoUsersAndUsersItem.Users.IndexOf(Item1) & " of " & DornezoUsersAndUsersItem.Users.Count)
                        ' Only user-days with both bounds set are written. A day with keystrokes
                        ' or chats but no Activity rows produces no Stats2 row.
                        If Item1.ClassToSave.DayStart.GetHashCode <> 0 AndAlso Item1.ClassToSave.DayEnd.GetHashCode <> 0 Then
                            Using dbComm As New SqlClient.SqlCommand
                                With dbComm
                                    .Connection = dbConn
                                    ' Each insert is its own autocommit command with no
                                    ' transaction. GroupID and IsWebsite are not assigned anywhere
                                    ' in this module, so they carry whatever DayResultsClass
                                    ' holds.
                                    .CommandText = "INSERT INTO STATS2 (DornezoUsersID,UserID,Date1,DayStart,DayEnd,NumKeys, NumEmails,numPrints,NumRisks,NumAlerts,ProductiveTime, NeutralTime,UnproductiveTime,ActiveTime,InactiveTime,GroupID,IsWebsite)
                            VALUES (@sprutusersid,@userid,@date1,@DayStart,@DayEnd,@NumKeys,@NumEmails,@numPrints,@NumRisks,@NumAlerts,@ProductiveTime,@NeutralTime,@UnproductiveTime,@ActiveTime,@InactiveTime,@GroupID,@IsWebsite)"
                                    .Parameters.AddWithValue("@sprutusersid", DornezoUsersAndUsersItem.DornezoUsersID)
                                    .Parameters.AddWithValue("@userid", Item1.UserID)
                                    .Parameters.AddWithValue("@date1", Item1.Date1)
                                    ' IIf evaluates both branches and returns Object. Because the
                                    ' guard above already requires both hashes to be nonzero, the
                                    ' DBNull branch is never taken here.
                                    .Parameters.AddWithValue("@DayStart", IIf(Item1.ClassToSave.DayStart.GetHashCode <> 0, Item1.ClassToSave.DayStart, DBNull.Value))
                                    .Parameters.AddWithValue("@DayEnd", IIf(Item1.ClassToSave.DayEnd.GetHashCode <> 0, Item1.ClassToSave.DayEnd, DBNull.Value))
                                    .Parameters.AddWithValue("@NumKeys", Item1.ClassToSave.NumKeys)
                                    .Parameters.AddWithValue("@NumEmails", Item1.ClassToSave.NumEmails)
                                    .Parameters.AddWithValue("@numPrints", Item1.ClassToSave.NumPrints)
                                    .Parameters.AddWithValue("@NumRisks", Item1.ClassToSave.NumRisks)
                                    .Parameters.AddWithValue("@NumAlerts", Item1.ClassToSave.NumAlerts)
                                    .Parameters.AddWithValue("@ProductiveTime", Item1.ClassToSave.ProductiveTime)
                                    .Parameters.AddWithValue("@NeutralTime", Item1.ClassToSave.NeutralTime)
                                    .Parameters.AddWithValue("@UnproductiveTime", Item1.ClassToSave.UnproductiveTime)
                                    .Parameters.AddWithValue("@ActiveTime", Item1.ClassToSave.ActiveTime)
                                    .Parameters.AddWithValue("@InactiveTime", Item1.ClassToSave.InactiveTime)
                                    ' In VB, Nothing = "" is True, so an unset GroupID is also
                                    ' written as DBNull.
                                    .Parameters.AddWithValue("@GroupID", IIf(Item1.ClassToSave.GroupID <> "", Item1.ClassToSave.GroupID, DBNull.Value))
                                    .Parameters.AddWithValue("@IsWebsite", IIf(Item1.ClassToSave.IsWebsite, 1, 0))
                                    If debug Then
                                        Log.Write(Item1.UserID & " " & Item1.Date1 & " " & Item1.ClassToSave.DayStart & " " & Item1.ClassToSave.DayEnd)
                                    End If
                                    ' A failure here is not caught per item. It jumps to the outer
                                    ' handler and ends the run, while rows inserted before it
                                    ' remain.
                                    .ExecuteNonQuery()
                                    numSaved += 1
                                End With
                            End Using
                        End If
                    Next
                Next
                ' Nothing is logged when zero rows were written.
                If numSaved > 0 Then Log.Write("RecalcStats completed, " & numSaved & " records written")
                dbConn.Close()
            End Using
        Catch ex As Exception
            ' Writes message, source, stack trace and failing method name as one line, after which
            ' the method returns without rethrowing.
            Log.Write("RecalcStats->" & ex.Message & " - " & ex.Source & " - " & ex.StackTrace & " - " & ex.TargetSite.Name)
        End Try
    End Sub
    ''' <summary>
    ''' One instance per licensed account, carrying its group settings and the user-day items to
    ''' compute and save.
    ''' </summary>
    Private Class DornezoUsersAndUsersClass
        Public Property DornezoUsersID As Integer
        ''' <summary>
        ''' Starts as an empty list; it is replaced only when AccountSettings.Groups is non-NULL.
        ''' </summary>
        Public Property Groups As List(Of _Group) = New List(Of _Group)
        ''' <summary>
        ''' In normal mode it is filled by appending; in backfill mode it is replaced wholesale by
        ''' the date × user cross product.
        ''' </summary>
        Public Property Users As List(Of DornezoUsersUsersClassItem) = New List(Of DornezoUsersUsersClassItem)
        ''' <summary>
        ''' One user-day unit of work: who, which local day, the offset used to shift timestamps,
        ''' and the computed results.
        ''' </summary>
        Public Class DornezoUsersUsersClassItem
            Public Property UserID As Integer
            ''' <summary>
            ''' The local calendar day at midnight. In normal mode it comes from SQL; in backfill
            ''' mode it comes from server-local dates.
            ''' </summary>
            Public Property Date1 As Date
            ''' <summary>
            ''' Offset in minutes added to stored timestamps. It stays 0 when the column is NULL.
            ''' </summary>
            Public Property GMTOffset As Integer
            ''' <summary>
            ''' The initializer gives each item its own results object, so totals from one user-day
            ''' never mix into another.
            ''' </summary>
            Public Property ClassToSave As DayResultsClass = New DayResultsClass
        End Class
    End Class
End Module
