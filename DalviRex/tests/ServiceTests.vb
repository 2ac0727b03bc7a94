''' <summary>
''' Runs against the stand-ins in stubs/cloud (started by .ci/run); the accounts, keys and tokens
''' here are those of stubs/cloud/cloud.json.
''' </summary>
Public Class ServiceTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates a new instance of this class for each test. Each test therefore gets its own
    ''' FormRunner, whose constructor sets the data folders aside and whose Dispose puts them back.
    ''' </summary>
    Private ReadOnly Runner As New FormRunner
    ''' <summary>
    ''' This is the host that is expected to answer. Save gets it as the reachable account host, and
    ''' the saved HostAddress is compared with it.
    ''' </summary>
    Private Const Monitor As String = "127.0.0.1:8085"

    Public Sub Dispose() Implements IDisposable.Dispose
        Runner.Dispose()
    End Sub

    Private Shared Function SettingsFile() As String
        Return FormRunner.DataPath & "/RServerSettings.xml"
    End Function

    ''' <summary>
    ''' Save fills in the account, host, schedule, OCR and speech fields, then clicks the button
    ''' that these tests treat as save. Any message boxes end up in Runner.Messages for the test to
    ''' check.
    ''' </summary>
    Private Sub Save(ByVal Login As String, ByVal Password As String, ByVal Host As String)
        Runner.Run(Sub(f)
                       f.AccountLogin.Text = Login
                       f.AccountPassword.Text = Password
                       ' A trailing slash is added here, but the saved HostAddress is expected to
                       ' equal Host without it.
                       f.HostAddress.Text = Host & "/"
                       f.txtRecognitionServer.Text = "127.0.0.1:9000"
                       f.TimeModeCustom.CheckState = CheckState.Checked
                       ' Today plus 21 hours and 45 minutes gives 21:45 today. The saved TimeFrom
                       ' is expected to be New TimeSpan(21, 45, 0).
                       f.TimeModeFrom.Value = Today.AddHours(21).AddMinutes(45)
                       f.RadioOCRAbbyy.CheckState = CheckState.Checked
                       f.txtMaxNumThreads.Text = "3"
                       f.RadioARModeYandex.CheckState = CheckState.Checked
                       f.txtYandexToken.Text = "yandex-key"
                       ' The file is deleted after start-up, because a first start already writes
                       ' a settings file (see FirstStart in StartTests). A file found afterwards
                       ' can then only come from the click.
                       File.Delete(SettingsFile())
                       f.RadButton6.PerformClick()
                   End Sub)
    End Sub

    <Fact>
    Public Sub Save_WritesTheFormsValuesAndTheServerFile()
        Save("user@example.org", "secret", Monitor)
        Assert.Equal("Настройки сохранены", Runner.Messages(0))
        Dim s = CommonMethods.LoadServerSettings(SettingsFile())
        Assert.Equal(Monitor, s.HostAddress)
        Assert.Equal("user@example.org", s.AccountLogin)
        Assert.Equal(_ServerSettings._RServerTimeMode.CustomTime, s.TimeMode)
        Assert.Equal(New TimeSpan(21, 45, 0), s.TimeFrom)
        Assert.Equal(_ServerSettings._RServerOCRMode.ABBYY, s.OCRMode)
        Assert.Equal(3, s.OCRMaxNumThreads)
        Assert.Equal(_ServerSettings._RServerARMode.Yandex, s.ARMode)
        Assert.Equal("yandex-key", s.Yandex_Token)
        ' The Server file is expected to hold exactly the recognition server text typed into the
        ' form.
        Assert.Equal("127.0.0.1:9000", File.ReadAllText(FormRunner.DataPath & "/Server"))
    End Sub

    <Fact>
    Public Sub Save_WithAWrongPassword_WritesNothing()
        Save("user@example.org", "wrong", Monitor)
        ' Both messages are expected, in this order, and neither file may exist afterwards.
        Assert.Equal({"Ошибка: неверный пароль от аккаунта https://service.example/account/", "Настройки не сохранены"}, Runner.Messages)
        Assert.False(File.Exists(SettingsFile()))
        Assert.False(File.Exists(FormRunner.DataPath & "/Server"))
    End Sub

    <Fact>
    Public Sub Save_WithTheMonitorServerUnreachable_WritesNothing()
        ' This host is expected to be unreachable. The test expects one error message naming the
        ' monitor URL and no settings file.
        Save("user@example.org", "secret", "127.0.0.1:9")
        Assert.Single(Runner.Messages)
        Assert.StartsWith("Ошибка подключения к серверу СпрутМонитор.", Runner.Messages(0))
        Assert.Contains("http://127.0.0.1:9/MonitorServer/", Runner.Messages(0))
        Assert.False(File.Exists(SettingsFile()))
    End Sub

    <Fact>
    Public Sub Save_WhenTheServerFileCannotBeWritten_ShowsOnlyTheError()
        ' A directory at the Server file's path makes writing that file fail. The test expects the
        ' error message alone, with no success message after it.
        Directory.CreateDirectory(FormRunner.DataPath & "/Server")
        Save("user@example.org", "secret", Monitor)
        Assert.Single(Runner.Messages)
        Assert.NotEqual("Настройки сохранены", Runner.Messages(0))
    End Sub

    ''' <summary>
    ''' Click returns the runner's message list itself, in the order the boxes appeared.
    ''' </summary>
    Private Function Click(ByVal Act As Action(Of Form1)) As List(Of String)
        Runner.Run(Act)
        Return Runner.Messages
    End Function

    <Fact>
    Public Sub AbbyyTest_QueuesTheSampleOrShowsTheRefusal()
        ' Take(1) checks only the first click's message. The second and third messages are checked
        ' below: the refusal for the second app ID, and a 401 for the wrong password.
        Assert.Equal({"Тест ОК"}, Click(Sub(f)
                                             f.txtAbbyyAppID.Text = "ocr-app"
                                             f.txtAbbyyPassword.Text = "ocr-pass"
                                             f.RadButton1.PerformClick()
                                             f.txtAbbyyAppID.Text = "ocr-empty"
                                             f.RadButton1.PerformClick()
                                             f.txtAbbyyPassword.Text = "wrong"
                                             f.RadButton1.PerformClick()
                                         End Sub).Take(1))
        Assert.Equal("Недостаточно кредитов", Runner.Messages(1))
        Assert.Contains("401", Runner.Messages(2))
    End Sub

    <Fact>
    Public Sub WitTest_SendsTheMp3Sample()
        Assert.Equal({"Тест: ОК"}, Click(Sub(f)
                                              f.txtWitAiToken.Text = "wit-token"
                                              f.RadButton3.PerformClick()
                                          End Sub))
    End Sub

    <Fact>
    Public Sub YandexTest_SendsTheWavSampleAndShowsTheBillingUnits()
        ' The expected text is the success line, a blank line, then the balance value 1.
        Assert.Equal({"Тест: ОК" & vbCrLf & vbCrLf & "Баланс: 1"}, Click(Sub(f)
                                                                              f.txtYandexToken.Text = "yandex-key"
                                                                              f.RadButton4.PerformClick()
                                                                          End Sub))
    End Sub
End Class
