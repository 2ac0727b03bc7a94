''' <summary>
''' Starts the program through FormRunner in four situations: a first start with no data folder, a
''' first start with only the older server's folder, a later start with saved settings, and a reload
''' that discards edits. Each test runs main once. The window is checked or driven inside Run's
''' action, and the settings file is read back afterwards through Saved. FormRunner sets both data
''' folders aside before each test, so every test starts with neither folder present.
''' </summary>
Public Class StartTests
    Implements IDisposable
    Private ReadOnly Runner As New FormRunner

    Public Sub Dispose() Implements IDisposable.Dispose
        Runner.Dispose()
    End Sub

    Private Shared Function Saved() As _ServerSettings
        Return CommonMethods.LoadServerSettings(FormRunner.DataPath & "/RServerSettings.xml")
    End Function

    <Fact>
    Public Sub FirstStart_CreatesTheFolderLogAndDefaultSettings()
        ' On a first start, all-time mode is expected to be checked. Afterwards the log and a
        ' default settings file are expected to exist.
        Runner.Run(Sub(f) Assert.Equal(CheckState.Checked, f.TimeModeAllTime.CheckState))
        Assert.True(File.Exists(FormRunner.DataPath & "/Log-OCRServer.txt"))
        Dim s = Saved()
        Assert.Equal(_ServerSettings._RServerOCRMode.Tesseract, s.OCRMode)
        Assert.Equal(_ServerSettings._RServerARMode.Wit_Ai, s.ARMode)
        Assert.Equal(_ServerSettings._RServerTimeMode.AllTime, s.TimeMode)
        Assert.Equal(0, s.OCRMaxNumThreads)
    End Sub

    <Fact>
    Public Sub FirstStart_WithTheOlderServersSettings_WritesTheMigrationValues()
        Directory.CreateDirectory(FormRunner.OldPath)
        ' The older file uses the same "Z" namespace as the data contracts, so it can be read as
        ' _ServerSettings. It sets only HostAddress.
        File.WriteAllText(FormRunner.OldPath & "/serversettings.xml",
            "<_ServerSettings xmlns=""Z"" xmlns:i=""http://www.w3.org/2001/XMLSchema-instance""><HostAddress>old.example</HostAddress></_ServerSettings>")
        Runner.Run(Sub(f) Assert.Equal(CheckState.Checked, f.RadioOCRDisabled.CheckState))
        Dim s = Saved()
        Assert.Equal(_ServerSettings._RServerOCRMode.Disabled, s.OCRMode)
        Assert.Equal(_ServerSettings._RServerARMode.Disabled, s.ARMode)
        ' These are fixed values that are expected after migration, not values taken from the
        ' older file.
        Assert.Equal(New TimeSpan(23, 0, 0), s.TimeFrom)
        Assert.Equal(New TimeSpan(7, 0, 0), s.TimeTo)
        Assert.Equal(5, s.OCRMaxNumThreads)
        Assert.Equal(1, s.ARMaxNumThreads)
        ' HostAddress is not carried over, even though the older file sets it.
        Assert.Null(s.HostAddress)
    End Sub

    ''' <summary>
    ''' SaveExample writes a full settings file and a Server file before main runs. Every field has
    ''' a distinct value, so each control can be matched to its field.
    ''' </summary>
    Private Shared Sub SaveExample()
        FormRunner.SaveSettings(New _ServerSettings With {
            .TimeMode = _ServerSettings._RServerTimeMode.CustomTime, .TimeFrom = New TimeSpan(22, 30, 0), .TimeTo = New TimeSpan(6, 15, 0),
            .OCRMode = _ServerSettings._RServerOCRMode.ABBYY, .OCRMaxNumThreads = 4, .OCRTesseractParams = "-l rus",
            .ARMode = _ServerSettings._RServerARMode.Yandex, .ARMaxNumThreads = 2, .HostAddress = "127.0.0.1:8080",
            .AccountLogin = "user@example.org", .AccountPassword = "secret", .AbbyyAppID = "app", .AbbyyPassword = "pw",
            .Wit_Ai_Token = "wit", .Yandex_Token = "ya", .YandexFolderId = "folder"})
        File.WriteAllText(FormRunner.DataPath & "/Server", "127.0.0.1:9000")
    End Sub

    <Fact>
    Public Sub LaterStart_ShowsTheSavedSettingsAndTheServerFile()
        SaveExample()
        Runner.Run(Sub(f)
                       Assert.Equal(CheckState.Checked, f.TimeModeCustom.CheckState)
                       ' Only hours and minutes are compared, because the TimeSpan of 22:30 is
                       ' shown as a time of day on some date.
                       Assert.Equal("22:30", f.TimeModeFrom.Value.Value.ToString("HH:mm"))
                       Assert.Equal("06:15", f.TimeModeTo.Value.Value.ToString("HH:mm"))
                       Assert.Equal(CheckState.Checked, f.RadioOCRAbbyy.CheckState)
                       Assert.Equal(CheckState.Checked, f.RadioARModeYandex.CheckState)
                       Assert.Equal("4", f.txtMaxNumThreads.Text)
                       Assert.Equal("2", f.txtArMaxNumThreads.Text)
                       Assert.Equal("-l rus", f.txtOCRParams.Text)
                       Assert.Equal("127.0.0.1:8080", f.HostAddress.Text)
                       Assert.Equal("user@example.org", f.AccountLogin.Text)
                       Assert.Equal("app", f.txtAbbyyAppID.Text)
                       Assert.Equal("wit", f.txtWitAiToken.Text)
                       Assert.Equal("ya", f.txtYandexToken.Text)
                       Assert.Equal("folder", f.txtFolderId.Text)
                       Assert.Equal("127.0.0.1:9000", f.txtRecognitionServer.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Reload_DropsUnsavedEdits()
        SaveExample()
        Runner.Run(Sub(f)
                       f.HostAddress.Text = "changed:1"
                       f.RadioOCRDisabled.CheckState = CheckState.Checked
                       f.txtWitAiToken.Text = "other"
                       ' RadButton2 is expected to reload the saved values into the form, so the
                       ' three edits above revert.
                       f.RadButton2.PerformClick()
                       Assert.Equal("127.0.0.1:8080", f.HostAddress.Text)
                       Assert.Equal(CheckState.Checked, f.RadioOCRAbbyy.CheckState)
                       Assert.Equal("wit", f.txtWitAiToken.Text)
                   End Sub)
        ' The file still holds the saved host, so the reload does not write the discarded edits.
        Assert.Equal("127.0.0.1:8080", Saved().HostAddress)
    End Sub
End Class
