Imports System.Data.SqlClient
Imports System.Runtime.Serialization

''' <summary>
''' Runs against the SQL Server stand-in in stubs/sqlserver (started by .ci/run), on a fresh copy
''' of common/sql/schema.sql.
''' </summary>
Public Class RecalcStatsTests
    Implements IDisposable
    ''' <summary>
    ''' RecalcStats gets this same string, so the code under test sees the rows the helpers insert
    ''' through Db.
    ''' </summary>
    Public Const Connection As String = "Server=127.0.0.1;Database=SPRUTDB;User Id=sa;Password=Stand-in-Pass1;"
    ''' <summary>
    ''' MainLog writes to this temp file, the tests read it for RecalcStats's summary lines, and
    ''' Dispose deletes it.
    ''' </summary>
    Private ReadOnly LogFile As String = Path.GetTempFileName
    Private ReadOnly Log As New MainLog(LogFile)
    Private ReadOnly Db As New SqlConnection(Connection)

    ''' <summary>
    ''' xUnit makes a new instance for every test, so each test starts on empty tables. Dropping
    ''' them first lets schema.sql create them again, and that file must sit in the test output
    ''' folder.
    ''' </summary>
    Public Sub New()
        Db.Open()
        For Each Table In {"DornezoUsers", "AccountSettings", "Licensing", "Users", "Stats2", "Keystrokes", "Chats", "Prints", "Files", "Risks", "Alerts", "Activity"}
            Exec("DROP TABLE IF EXISTS " & Table)
        Next
        Exec(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Db.Dispose()
        File.Delete(LogFile)
    End Sub

    Private Function Exec(ByVal Sql As String, ParamArray Values() As Object) As Object
        Using Cmd As New SqlCommand(Sql, Db)
            For i = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, Values(i))
            Next
            Return Cmd.ExecuteScalar
        End Using
    End Function

    ''' <summary>
    ''' Adds an account with one unblocked five-licence row and a groups list serialized with
    ''' DataContractSerializer, where "work" is productive and "games" unproductive. That mapping is
    ''' what splits ActiveTime into ProductiveTime and UnproductiveTime in the assertions.
    ''' </summary>
    Private Function NewAccount(ByVal Expire As Date, ByVal Blocked As Integer) As Integer
        Exec("INSERT INTO DornezoUsers (Email) VALUES (@p0)", "a@example.org")
        ' MAX(ID) is the row just inserted, since the tables start empty and every insert goes
        ' through this one connection.
        Dim Id As Integer = Exec("SELECT MAX(ID) FROM DornezoUsers")
        Exec("INSERT INTO Licensing (DornezoUsersID, NumLicenses, ExpireDate, Blocked) VALUES (@p0, 5, @p1, @p2)", Id, Expire, Blocked)
        Dim Groups As New List(Of _Group) From {New _Group With {.GroupID = "work", .Productivity = _Productivity.Productive},
                                                New _Group With {.GroupID = "games", .Productivity = _Productivity.Unproductive}}
        ' The XmlWriter must be closed by End Using before Writer.ToString, or its buffered output
        ' would be missing.
        Dim Writer As New StringWriter
        Using XmlOut = System.Xml.XmlWriter.Create(Writer)
            Call New DataContractSerializer(GetType(List(Of _Group))).WriteObject(XmlOut, Groups)
        End Using
        Exec("INSERT INTO AccountSettings (DornezoUsersID, Groups) VALUES (@p0, @p1)", Id, Writer.ToString)
        Return Id
    End Function

    ''' <summary>
    ''' GMTOffset is in minutes added to UTC to get local time, the way Yesterday and Activity use
    ''' it.
    ''' </summary>
    Private Function NewUser(ByVal Account As Integer, ByVal Offset As Integer) As Integer
        Exec("INSERT INTO Users (DornezoUsersID, UserName, GMTOffset) VALUES (@p0, @p1, @p2)", Account, "u", Offset)
        Return Exec("SELECT MAX(ID) FROM Users")
    End Function

    ''' <summary>The user's local yesterday, as RecalcStats takes it.</summary>
    Private Shared Function Yesterday(ByVal Offset As Integer) As Date
        ' Example: at 01:00 UTC, offset 180 gives local 04:00, so yesterday is the previous UTC
        ' date. Offset -300 gives 20:00 of the previous day, so yesterday is two UTC dates back.
        Return Date.UtcNow.AddMinutes(Offset).Date.AddDays(-1)
    End Function

    Private Sub Activity(ByVal User As Integer, ByVal Offset As Integer, ByVal LocalTime As Date, ByVal Active As Integer, ByVal Inactive As Integer, ByVal Group As String)
        ' Local times are stored as UTC by taking the offset off: local 09:00 with offset 180 is
        ' stored as 06:00.
        Exec("INSERT INTO Activity (UserID, DateTime, ActiveTime, InactiveTime, GroupID) VALUES (@p0, @p1, @p2, @p3, @p4)", User, LocalTime.AddMinutes(-Offset), Active, Inactive, Group)
    End Sub

    Private Sub Events(ByVal Table As String, ByVal User As Integer, ByVal Offset As Integer, ByVal LocalTime As Date, ByVal Count As Integer)
        ' Inserts Count identical rows at one time, one per event.
        For i = 1 To Count
            Exec("INSERT INTO " & Table & " (UserID, DateTime) VALUES (@p0, @p1)", User, LocalTime.AddMinutes(-Offset))
        Next
    End Sub

    Private Function Rows() As List(Of Dictionary(Of String, Object))
        Dim Result As New List(Of Dictionary(Of String, Object))
        ' Ordering by UserID then Date1 makes row order follow user creation order and then date.
        ' Keys ignore case, so the column name case in schema.sql does not matter.
        Using Cmd As New SqlCommand("SELECT * FROM Stats2 ORDER BY UserID, Date1", Db), Reader = Cmd.ExecuteReader
            While Reader.Read
                Dim Row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For i = 0 To Reader.FieldCount - 1
                    Row(Reader.GetName(i)) = Reader.GetValue(i)
                Next
                Result.Add(Row)
            End While
        End Using
        Return Result
    End Function

    <Fact>
    Public Sub Yesterday_WritesEachUsersDayOnceAndSkipsUnlicensedAccounts()
        Dim Account = NewAccount(Today.AddDays(30), 0)
        Dim A = NewUser(Account, 180)
        Dim B = NewUser(Account, -300)
        Dim YA = Yesterday(180)
        Dim YB = Yesterday(-300)
        Exec("INSERT INTO Keystrokes (UserID, DateTime, TextValue) VALUES (@p0, @p1, @p2)", A, YA.AddHours(10).AddMinutes(-180), "привет[Enter]мир😀")
        ' This row falls on the day before yesterday, so it must not count towards NumKeys.
        Exec("INSERT INTO Keystrokes (UserID, DateTime, TextValue) VALUES (@p0, @p1, @p2)", A, YA.AddDays(-1).AddHours(10).AddMinutes(-180), "вчерашнее")
        ' 99: a chat type that is no outgoing mail.
        For Each ChatType In {CInt(_Social2ResultType.GoogleMailOut), CInt(_Social2ResultType.SMTP), 99}
            Exec("INSERT INTO Chats (UserID, DateTime, ChatType2) VALUES (@p0, @p1, @p2)", A, YA.AddHours(11).AddMinutes(-180), ChatType)
        Next
        ' Typed text that looks like a date is still text.
        Exec("INSERT INTO Keystrokes (UserID, DateTime, TextValue) VALUES (@p0, @p1, @p2)", B, YB.AddHours(10).AddMinutes(300), "2026-12-01")
        Events("Prints", A, 180, YA.AddHours(11), 2)
        Events("Files", A, 180, YA.AddHours(12), 3)
        Events("Risks", A, 180, YA.AddHours(13), 1)
        Events("Alerts", A, 180, YA.AddHours(14), 4)
        ' Local 01:00 today lies after yesterday, so these five prints stay out of NumPrints.
        Events("Prints", A, 180, YA.AddDays(1).AddHours(1), 5)
        Activity(A, 180, YA.AddHours(9), 3600, 100, "work")
        Activity(A, 180, YA.AddHours(12), 1800, 50, "games")
        Activity(B, -300, YB.AddHours(10), 600, 10, "work")
        Activity(B, -300, YB.AddHours(23).AddMinutes(50), 1200, 20, "games")
        ' An account with only expired and blocked licences gets no rows.
        Dim Expired = NewAccount(Today.AddDays(-1), 0)
        Exec("INSERT INTO Licensing (DornezoUsersID, NumLicenses, ExpireDate, Blocked) VALUES (@p0, 5, @p1, 1)", Expired, Today.AddDays(30))
        Dim C = NewUser(Expired, 0)
        Activity(C, 0, Yesterday(0).AddHours(9), 100, 0, "work")

        RecalcStats(Log, Connection)
        ' A second run still leaves two rows, so rerunning replaces yesterday's rows instead of
        ' adding copies.
        RecalcStats(Log, Connection)

        Dim R = Rows()
        ' A was created before B, so R(0) is A's row.
        Assert.Equal(2, R.Count)
        Dim RA = R(0)
        Assert.Equal(A, RA("UserID"))
        Assert.Equal(Account, RA("DornezoUsersID"))
        Assert.Equal(YA, RA("Date1"))
        Assert.Equal(YA.AddHours(9), RA("DayStart"))
        ' DayStart and DayEnd are local: the last activity starts at 12:00 and lasts 1800 seconds,
        ' ending at 12:30.
        Assert.Equal(YA.AddHours(12).AddMinutes(30), RA("DayEnd"))
        ' The emoji is one surrogate pair: two characters.
        Assert.Equal(11, RA("NumKeys"))
        Assert.Equal(2, RA("NumEmails"))
        Assert.Equal(2, RA("NumPrints"))
        Assert.Equal(1, RA("NumRisks"))
        Assert.Equal(4, RA("NumAlerts"))
        ' 3600 + 1800 = 5400 active seconds, and 100 + 50 = 150 inactive.
        Assert.Equal(5400, RA("ActiveTime"))
        Assert.Equal(3600, RA("ProductiveTime"))
        Assert.Equal(1800, RA("UnproductiveTime"))
        Assert.Equal(0, RA("NeutralTime"))
        Assert.Equal(150, RA("InactiveTime"))
        ' B's last activity runs 10 minutes past local midnight: 601 seconds come off each positive total.
        Dim RB = R(1)
        Assert.Equal(YB, RB("Date1"))
        Assert.Equal(YB.AddDays(1).AddMinutes(10), RB("DayEnd"))
        Assert.Equal(1800 - 601, RB("ActiveTime"))
        Assert.Equal(0, RB("ProductiveTime"))
        Assert.Equal(1200 - 601, RB("UnproductiveTime"))
        Assert.Equal(30, RB("InactiveTime"))
        ' These are the 10 characters of the date-like text.
        Assert.Equal(10, RB("NumKeys"))
        Assert.Contains("RecalcStats completed, 2 records written", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub FortySevenDays_WritesOneRowPerUserDayWithActivity()
        Dim Account = NewAccount(Today.AddDays(30), 0)
        Dim A = NewUser(Account, 0)
        Dim B = NewUser(Account, 0)
        Dim Y = Now.Date.AddDays(-1)
        Activity(A, 0, Y.AddHours(9), 100, 0, "work")
        Activity(A, 0, Y.AddDays(-10).AddHours(9), 200, 0, "work")
        Activity(A, 0, Y.AddDays(-60).AddHours(9), 300, 0, "work")
        Activity(B, 0, Y.AddDays(-46).AddHours(9), 400, 0, "games")
        Events("Prints", B, 0, Y.AddDays(-20).AddHours(9), 1)

        ' True widens the run to 47 days, yesterday and the 46 before it, so the activity 60 days
        ' back is left out.
        RecalcStats(Log, Connection, True)

        Dim R = Rows()
        ' A's two dates come first in date order, then B's.
        Assert.Equal({Y.AddDays(-10), Y, Y.AddDays(-46)}, R.Select(Function(m) CDate(m("Date1"))))
        Assert.Equal({200, 100, 400}, R.Select(Function(m) CInt(m("ActiveTime"))))
        ' 94 is 47 dates for each of the two users, although only three of those user-days get
        ' rows.
        Assert.Contains("Added " & (47 * 2) & " dates", File.ReadAllText(LogFile))
    End Sub
End Class
