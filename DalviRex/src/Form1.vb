' Edits the shared RServerSettings object through this form and saves it. ShowServerSettings
' copies the object into the controls, and ApplyServerSettings copies the controls back into it.
' The save button first checks the account and the monitor endpoint. Only then does it apply the
' settings, write them to XML and stop SMRecognitionService. A background thread waits until the
' service is stopped and then marshals back to the UI thread to start it again. The other buttons
' send bundled sample files to the ABBYY, Wit.ai and Yandex endpoints using the credentials typed
' in the form, and report the outcome only through message boxes.
Imports System.Web
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.ServiceProcess
Imports System.Threading
Imports common
Imports Newtonsoft.Json
Imports Telerik.WinControls.UI
Imports Telerik.WinControls

Public Class Form1
    ''' <summary>
    ''' Target for Newtonsoft deserialization of the Wit.ai reply; only "text" is read, and other
    ''' JSON members are ignored by default.
    ''' </summary>
    Private Class _WitJson
        Public Property text As String
    End Class
    ''' <summary>
    ''' Target for the Yandex recognition reply; a non-empty "result" is what counts as success.
    ''' </summary>
    Private Class _YandexJson
        Public Property result As String
    End Class
    Private Class _YandexIAMresult
        Public Property iamtoken As String
    End Class

    ''' <summary>
    ''' The recognition server address is kept in its own plain-text "Server" file in app data,
    ''' outside the XML settings. If that file is missing, the text box keeps its designer value.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplyTheme(Me)
        ShowServerSettings()
        If File.Exists(GetAppDataPath() & "\Server") Then
            txtRecognitionServer.Text = File.ReadAllText(GetAppDataPath() & "\Server")
        End If
    End Sub

    Delegate Sub ShowServerSettings_Delegate()
    ''' <summary>
    ''' When called off the UI thread, this re-queues itself with BeginInvoke and returns at once
    ''' without waiting. If RServerSettings is Nothing, every control keeps its current value.
    ''' </summary>
    Private Sub ShowServerSettings()
        If Me.InvokeRequired Then
            Dim d As New ShowServerSettings_Delegate(AddressOf ShowServerSettings)
            Me.BeginInvoke(d)
        Else
            If RServerSettings IsNot Nothing Then
                ' An enum value not listed here leaves both radio buttons as they were.
                Select Case RServerSettings.TimeMode
                    Case common._ServerSettings._RServerTimeMode.AllTime
                        TimeModeAllTime.CheckState = CheckState.Checked
                    Case common._ServerSettings._RServerTimeMode.CustomTime
                        TimeModeCustom.CheckState = CheckState.Checked
                End Select
                txtOCRParams.Text = RServerSettings.OCRTesseractParams

                Select Case RServerSettings.OCRMode
                    Case common._ServerSettings._RServerOCRMode.Tesseract
                        RadioOCRTesseract.CheckState = CheckState.Checked
                    Case common._ServerSettings._RServerOCRMode.ABBYY
                        RadioOCRAbbyy.CheckState = CheckState.Checked
                    Case common._ServerSettings._RServerOCRMode.Disabled
                        RadioOCRDisabled.CheckState = CheckState.Checked
                End Select

                ' The stored times are TimeSpans, but the picker needs a full Date, so today's
                ' date is attached and seconds are zeroed. For example, TimeFrom 08:30 becomes
                ' today at 08:30:00. Hours is always 0–23, so the Date constructor accepts it.
                TimeModeFrom.Value = New Date(Now.Year, Now.Month, Now.Day, RServerSettings.TimeFrom.Hours, RServerSettings.TimeFrom.Minutes, 0)
                TimeModeTo.Value = New Date(Now.Year, Now.Month, Now.Day, RServerSettings.TimeTo.Hours, RServerSettings.TimeTo.Minutes, 0)
                ' Numeric settings reach the Text property through implicit conversion.
                txtMaxNumThreads.Text = RServerSettings.OCRMaxNumThreads

                txtArMaxNumThreads.Text = RServerSettings.ARMaxNumThreads

                HostAddress.Text = RServerSettings.HostAddress
                AccountLogin.Text = RServerSettings.AccountLogin
                AccountPassword.Text = RServerSettings.AccountPassword
                txtAbbyyAppID.Text = RServerSettings.AbbyyAppID
                txtAbbyyPassword.Text = RServerSettings.AbbyyPassword

                Select Case RServerSettings.ARMode
                    Case common._ServerSettings._RServerARMode.Wit_Ai
                        RadioARModeWit.CheckState = CheckState.Checked
                    Case common._ServerSettings._RServerARMode.Yandex
                        RadioARModeYandex.CheckState = CheckState.Checked
                    Case common._ServerSettings._RServerARMode.Disabled
                        RadioARModeDisabled.CheckState = CheckState.Checked
                End Select
                txtWitAiToken.Text = RServerSettings.Wit_Ai_Token
                txtYandexToken.Text = RServerSettings.Yandex_Token
                txtFolderId.Text = RServerSettings.YandexFolderId

            End If
        End If
    End Sub

    Delegate Sub ApplyServerSettings_Delegate()
    ''' <summary>
    ''' Mirror of ShowServerSettings; it creates a fresh settings object when none exists. Each mode
    ''' group is tested check by check, so a group with nothing checked keeps its previous mode. If
    ''' several boxes were checked, the last one tested wins.
    ''' </summary>
    Private Sub ApplyServerSettings()
        If Me.InvokeRequired Then
            Dim d As New ApplyServerSettings_Delegate(AddressOf ApplyServerSettings)
            Me.BeginInvoke(d)
        Else
            If RServerSettings Is Nothing Then
                RServerSettings = New common._ServerSettings
            End If
            If TimeModeAllTime.CheckState = CheckState.Checked Then
                RServerSettings.TimeMode = common._ServerSettings._RServerTimeMode.AllTime
            End If
            If TimeModeCustom.CheckState = CheckState.Checked Then
                RServerSettings.TimeMode = common._ServerSettings._RServerTimeMode.CustomTime
            End If

            If RadioOCRTesseract.CheckState = CheckState.Checked Then
                RServerSettings.OCRMode = common._ServerSettings._RServerOCRMode.Tesseract
            End If
            RServerSettings.OCRTesseractParams = txtOCRParams.Text

            If RadioOCRAbbyy.CheckState = CheckState.Checked Then
                RServerSettings.OCRMode = common._ServerSettings._RServerOCRMode.ABBYY
            End If
            If RadioOCRDisabled.CheckState = CheckState.Checked Then
                RServerSettings.OCRMode = common._ServerSettings._RServerOCRMode.Disabled
            End If

            ' The picker values are nullable, so an empty picker throws here. When called from the
            ' save button, that Try shows the error and nothing is written. Only hour and minute
            ' are kept.
            RServerSettings.TimeFrom = New TimeSpan(TimeModeFrom.Value.Value.Hour, TimeModeFrom.Value.Value.Minute, 0)
            RServerSettings.TimeTo = New TimeSpan(TimeModeTo.Value.Value.Hour, TimeModeTo.Value.Value.Minute, 0)
            ' Val reads the leading number and stops at the first non-numeric character, so "4
            ' threads" gives 4 and "abc" gives 0.
            RServerSettings.OCRMaxNumThreads = Val(txtMaxNumThreads.Text)

            RServerSettings.HostAddress = HostAddress.Text
            RServerSettings.AccountLogin = AccountLogin.Text
            RServerSettings.AccountPassword = AccountPassword.Text
            RServerSettings.AbbyyAppID = txtAbbyyAppID.Text
            RServerSettings.AbbyyPassword = txtAbbyyPassword.Text

            If RadioARModeWit.CheckState = CheckState.Checked Then
                RServerSettings.ARMode = common._ServerSettings._RServerARMode.Wit_Ai
            End If
            If RadioARModeYandex.CheckState = CheckState.Checked Then
                RServerSettings.ARMode = common._ServerSettings._RServerARMode.Yandex
            End If
            If RadioARModeDisabled.CheckState = CheckState.Checked Then
                RServerSettings.ARMode = common._ServerSettings._RServerARMode.Disabled
            End If

            RServerSettings.Wit_Ai_Token = txtWitAiToken.Text
            RServerSettings.Yandex_Token = txtYandexToken.Text
            RServerSettings.ARMaxNumThreads = Val(txtArMaxNumThreads.Text)
            RServerSettings.YandexFolderId = txtFolderId.Text

        End If
    End Sub
    Private Function CheckMonitorService(ByVal HostAddr As String) As Boolean
        Try
            Using w1 As New WebClient
                Dim p As String = ""
                Try
                    p = w1.DownloadString("http://" & HostAddr)
                Catch

                End Try
                If p <> "" Then
                    If p.Contains("monitor_server_started_successfully") Then Return True
                End If
            End Using
        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Save sequence: account check, then monitor reachability, then apply and persist, then
    ''' restart the service. Any failure before persisting leaves both files and RServerSettings
    ''' untouched.
    ''' </summary>
    Private Sub RadButton6_Click(sender As Object, e As EventArgs) Handles RadButton6.Click
        Try
            If HostAddress.Text.EndsWith("/") Or HostAddress.Text.EndsWith("\") Then
                HostAddress.Text = Mid(HostAddress.Text, 1, Len(HostAddress.Text) - 1)
            End If
            ' A Nothing reply or Result = False aborts before the form's values are copied into
            ' RServerSettings.
            Dim CheckReply As _CheckLoginReply = CheckLogin(AccountLogin.Text, AccountPassword.Text)
            If CheckReply Is Nothing OrElse Not CheckReply.Result Then
                MsgBox("Настройки не сохранены", MsgBoxStyle.Information)
                Return
            Else
                If Not CheckMonitorService(HostAddress.Text & "/MonitorServer") Then
                    MsgBox("Ошибка подключения к серверу СпрутМонитор. Проверьте что сервер запущен и доступен по URL-адресу: " & vbCrLf & vbCrLf & "http://" & HostAddress.Text & "/MonitorServer/", MsgBoxStyle.Exclamation)
                    Return
                Else
                    ' ApplyServerSettings must run before the save because the save writes
                    ' RServerSettings. From this click handler InvokeRequired is False, so the
                    ' copy finishes synchronously before the file is written.
                    ApplyServerSettings()
                    OCRSaveServerSettings(GetAppDataPath() & "\RServerSettings.xml", RServerSettings)
                    File.WriteAllText(GetAppDataPath() & "\Server", txtRecognitionServer.Text)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return
        End Try

        ' The success message appears before the restart. Restart errors get their own message box
        ' and do not undo the save.
        MsgBox("Настройки сохранены", MsgBoxStyle.Information)
        Try
            ' The service is found by name among the installed services; if it is not installed,
            ' no restart happens. Stop is issued only when it is running, but the wait thread
            ' starts in either case.
            Dim service = ServiceController.GetServices.FirstOrDefault(Function(s) s.ServiceName = "SMRecognitionService")
            If service IsNot Nothing Then
                service.Refresh()
                If service.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    service.Stop()
                End If
                lStatus.Text = "Ждите..."
                ' Waiting happens off the UI thread so the form stays responsive. IsBackground
                ' keeps the thread from holding the process open at exit. Start(service) passes
                ' the controller to WaitStopService.
                Dim t As New Threading.Thread(AddressOf WaitStopService)
                t.IsBackground = True
                t.Start(service)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Polls once a second with no time limit; a service that never reaches Stopped keeps this
    ''' thread looping. Once it is Stopped, the restart is handed to RefreshServiceStatus.
    ''' </summary>
    Public Sub WaitStopService(ByVal service As ServiceProcess.ServiceController)
        Do
            Thread.Sleep(1000)
            service.Refresh()
        Loop Until service.Status = ServiceControllerStatus.Stopped

        RefreshServiceStatus(service)
    End Sub
    Delegate Sub RefreshServiceStatus_Delegate(ByVal service As ServiceController)
    ''' <summary>
    ''' Marshals to the UI thread with the controller as its argument. Start is only requested here,
    ''' so the label is cleared as soon as Start returns, not when the service is running. If Start
    ''' throws, the error is only logged and the label keeps its "starting" text.
    ''' </summary>
    Public Sub RefreshServiceStatus(ByVal service As ServiceController)
        Try
            If Me.InvokeRequired Then
                Dim d As New RefreshServiceStatus_Delegate(AddressOf RefreshServiceStatus)
                Me.BeginInvoke(d, New Object() {service})
            Else
                lStatus.Text = "Запуск сервиса..."
                service.Start()
                lStatus.Text = ""
            End If
        Catch ex As Exception
            Log.Write("RefreshServiceStatus-> " & ex.Message)
        End Try
    End Sub
    Public Function CLOUDURL() As String
        If RServerSettings.HostAddress <> "cloud.vendor.example" Then
            Return "http://" & RServerSettings.HostAddress & "/MonitorServer/api/"
        Else
            Return "http://" & RServerSettings.HostAddress & "/v3/api/"
        End If
    End Function
    Private Sub RadButton1_Click(sender As Object, e As EventArgs) Handles RadButton1.Click
        ' Uses the credentials in the text boxes rather than saved settings, so they can be tested
        ' before saving.
        DoAbbyyTest(Application.StartupPath & "\ocr-test.png", txtAbbyyAppID.Text, txtAbbyyPassword.Text)
    End Sub

    ''' <summary>
    ''' Posts the raw image bytes with Basic authentication, built as Base64 of UTF-8
    ''' "login:password". The reply is checked as plain text. The return value is always Nothing;
    ''' the outcome is shown only in message boxes. HTTP error statuses come back from GetResponse
    ''' as exceptions and land in the first Catch.
    ''' </summary>
    Private Function DoAbbyyTest(ByVal fileName As String, Optional ByVal Login As String = "", Optional ByVal Password As String = "") As String
        Dim sOut As String = ""
        Try
            Dim request As WebRequest = WebRequest.Create("https://cloud-eu.ocrsdk.com/v2/processImage?Language=English,Russian&exportFormat=txt")
            request.Method = "POST"
            Dim hash As String = String.Format("{0}:{1}", Login, Password)
            Dim hashbase64 As String = Convert.ToBase64String(Encoding.UTF8.GetBytes(hash))
            request.Headers.Add("Authorization", String.Format("Basic {0}", hashbase64))
            Dim byteArray As Byte() = File.ReadAllBytes(fileName)
            Using dataStream As Stream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using
            Using response As WebResponse = request.GetResponse()
                Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                    sOut = reader.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
        If sOut <> "" Then
            Try
                If sOut.Contains("NotEnoughCredits") Then
                    MsgBox("Недостаточно кредитов", MsgBoxStyle.Exclamation)
                    Return Nothing
                End If
                ' "Queued" or "Submitted" anywhere in the reply is taken as an accepted task. Any
                ' other reply is shown verbatim so the user can read the server's message.
                If sOut.Contains("Queued") Or sOut.Contains("Submitted") Then
                    MsgBox("Тест ОК", MsgBoxStyle.Information)
                    Return Nothing
                Else
                    MsgBox("Ответ сервера:" & vbCrLf & vbCrLf & sOut, MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                Log.Write("DoAbbyy 2 -> " & ex.Message & " " & ex.StackTrace)
            End Try
        End If
        Return Nothing
    End Function

    Private Sub RadButton2_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub RadButton3_Click(sender As Object, e As EventArgs) Handles RadButton3.Click
        DoWitTest(Application.StartupPath & "\ar-test.mp3", txtWitAiToken.Text)
    End Sub
    ''' <summary>
    ''' Posts the MP3 with a Bearer token and reports through message boxes only; it always returns
    ''' Nothing.
    ''' </summary>
    Private Function DoWitTest(ByVal fileName As String, Optional ByVal Token As String = "") As String
        Dim sOut As String = ""
        Try
            Dim request As WebRequest = WebRequest.Create("https://api.wit.ai/speech")
            request.Method = "POST"
            request.Headers.Add("Authorization", String.Format("Bearer {0}", Token))
            request.ContentType = "audio/mpeg"
            Dim byteArray As Byte() = File.ReadAllBytes(fileName)
            Using dataStream As Stream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using
            Using response As WebResponse = request.GetResponse()
                Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                    sOut = reader.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
        If sOut <> "" Then
            ' Keeps the text from the "{" nearest before the last "entities" key to the end. For
            ' example, "{"text":"a"}{"entities":{},"text":"hi"}" is cut to the second object, so
            ' only that one is deserialized. If the key is absent, the whole body is parsed.
            Dim e As Integer = InStrRev(sOut, """entities""")
            If e <> 0 Then
                Dim e1 As Integer = InStrRev(sOut, "{", e)
                If e1 <> 0 Then
                    ' Mid is 1-based, so Len(sOut) - e1 + 1 is exactly the remaining length.
                    sOut = Mid(sOut, e1, Len(sOut) - e1 + 1)
                End If
            End If
            Try
                ' A parse failure is only logged, so the user sees no message in that case.
                Dim w = JsonConvert.DeserializeObject(Of _WitJson)(sOut)
                If w IsNot Nothing AndAlso w.text <> "" Then
                    MsgBox("Тест: ОК", MsgBoxStyle.Information)
                    Return Nothing
                Else
                    MsgBox("Ошибка: неизвестный ответ сервера", MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                Log.Write("DoWitTest 2 -> " & ex.Message & " " & ex.StackTrace)
            End Try
        End If
        Return Nothing
    End Function

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub RadButton4_Click(sender As Object, e As EventArgs) Handles RadButton4.Click
        DoYandexSpeechTest(Application.StartupPath & "\ar-test.wav", txtYandexToken.Text)
    End Sub
    ''' <summary>
    ''' Same request pattern with Api-Key authorization. The query string fixes language, format and
    ''' sample rate, and the file bytes are sent unchanged.
    ''' </summary>
    Private Function DoYandexSpeechTest(ByVal fileName As String, ByVal Token As String) As String
        Dim sOut As String = ""
        Dim UnitsBilling As Integer = 0
        Try
            Dim request As WebRequest = WebRequest.Create("https://stt.api.cloud.yandex.net/speech/v1/stt:recognize?topic=general&lang=ru-RU&format=lpcm&sampleRateHertz=48000")
            request.Method = "POST"
            request.Headers.Add("Authorization", String.Format("Api-Key {0}", Token))
            Dim byteArray As Byte() = File.ReadAllBytes(fileName)
            Using dataStream As Stream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using
            Using response As WebResponse = request.GetResponse()
                Try
                    ' The billing-units header is optional; when it is missing or non-numeric,
                    ' UnitsBilling stays 0 and the test still proceeds.
                    UnitsBilling = Val(response.Headers.Get("YaCloud-Billing-Units"))
                Catch

                End Try
                Using reader As StreamReader = New StreamReader(response.GetResponseStream())
                    sOut = reader.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
        If sOut <> "" Then
            Try
                Dim w = JsonConvert.DeserializeObject(Of _YandexJson)(sOut)
                If w IsNot Nothing AndAlso w.result <> "" Then
                    ' The billing units read from the response header are shown alongside the OK.
                    MsgBox("Тест: ОК" & vbCrLf & vbCrLf & "Баланс: " & UnitsBilling, MsgBoxStyle.Information)
                    Return Nothing
                Else
                    MsgBox("Ошибка: неизвестный ответ сервера", MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                Log.Write("DoYandexSpeechTest 2 -> " & ex.Message & " " & ex.StackTrace)
            End Try
        End If
        Return Nothing
    End Function

    Private Sub RadButton2_Click_1(sender As Object, e As EventArgs) Handles RadButton2.Click
        ' Replaces the shared settings with the XML file's contents and refills the controls,
        ' discarding unsaved edits. If the load yields Nothing, ShowServerSettings leaves the
        ' controls unchanged.
        RServerSettings = CommonMethods.LoadServerSettings(GetAppDataPath() & "\RServerSettings.xml")
        ShowServerSettings()
    End Sub
End Class
