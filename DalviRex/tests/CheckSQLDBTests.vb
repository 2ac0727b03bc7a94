''' <summary>Runs against the SQL Server stand-in in stubs/sqlserver (started by .ci/run).</summary>
Public Class CheckSQLDBTests
    <Fact>
    Public Sub CheckSQLDB_OpensTheDatabaseOrShowsTheError()
        Assert.True(Module1.CheckSQLDB("127.0.0.1", "SPRUTDB", "sa", "Stand-in-Pass1"))
        Dim Messages As New List(Of String)
        ' A timer with a 200 ms interval reads and closes each modal message box that the failing
        ' calls open. This lets each call return.
        Using Timer As New Timer With {.Interval = 200}
            AddHandler Timer.Tick, Sub() FormRunner.CloseMessage(Messages)
            Timer.Start()
            Assert.False(Module1.CheckSQLDB("127.0.0.1", "SPRUTDB", "sa", "wrong"))
            Assert.False(Module1.CheckSQLDB("127.0.0.1", "NODB", "sa", "Stand-in-Pass1"))
        End Using
        ' The messages arrive in the order of the calls: the wrong password first, then the
        ' missing database.
        Assert.StartsWith("Не удалось открыть базу данных!" & vbCrLf & vbCrLf & "Login failed for user 'sa'.", Messages(0))
        Assert.Contains("Cannot open database ""NODB""", Messages(1))
    End Sub
End Class
