' Sets up and runs a desktop server tool. main ensures a data folder exists under the common
' application data directory and opens a log there. It then loads or creates an XML settings file
' and shows the main form modally. RServerSettings and Log are module-wide state shared by these
' routines; main assigns Log before the save and login routines write to it. CheckSQLDB and
' CheckLogin validate database credentials and an online account, showing message boxes on failure
' and returning a success flag.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Web
Imports System.Xml
Imports common
Imports Newtonsoft.Json.Linq
Imports Telerik.WinControls

Module Module1

    ''' <summary>
    ''' Starts as a fresh default instance; main replaces it with the file's contents when the
    ''' settings file already exists.
    ''' </summary>
    Public RServerSettings As _ServerSettings = New _ServerSettings

    Public Sub ApplyTheme(ByVal frm As Form)
        ' Set the theme resolution suitable to the requested theme.
        ThemeResolutionService.ApplyThemeToControlTree(frm, "Fluent")

    End Sub
    ''' <summary>
    ''' Gives the common application data folder joined with "SOLLAZAServer"; main uses it only to
    ''' look for an older settings file.
    ''' </summary>
    Public Function GetAppDataPathSOLLAZAServer() As String
        Try
            Dim AppName = "SOLLAZAServer"

            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + AppName

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Gives this application's own folder under common application data, which holds both the log
    ''' and RServerSettings.xml.
    ''' </summary>
    Public Function GetAppDataPath() As String
        Try
            Dim AppName = "SPMOCRServer"

            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + AppName

        Catch ex As Exception

        End Try
    End Function

    <STAThread>
    Public Sub main()
        ' A failure to create the folder is reported, but main continues; later steps then fail
        ' inside their own Try blocks.
        If System.IO.Directory.Exists(GetAppDataPath()) = False Then
            Try
                System.IO.Directory.CreateDirectory(GetAppDataPath())

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If

        Try
            ' Every later Log.Write in this module depends on this assignment succeeding.
            Module1.Log = New common.MainLog(GetAppDataPath() + "\Log-OCRServer.txt")

        Catch ex As Exception

        End Try

        Try

            ' No settings file in the application's own folder is treated as a first run.
            If System.IO.File.Exists(GetAppDataPath() + "\RServerSettings.xml") = False Then
                Dim OldSettings As _ServerSettings

                ' The older file is loaded only to test for its presence; the loaded object is
                ' checked for being non-null and nothing else.
                If IO.File.Exists(GetAppDataPathSOLLAZAServer() + "\serversettings.xml") Then
                    OldSettings = common.CommonMethods.LoadServerSettings(GetAppDataPathSOLLAZAServer() + "\serversettings.xml")
                End If

                ' When that file was found, defaults are set: OCR and AR modes Disabled, a 23:00
                ' to 07:00 window with AllTime mode, up to 5 OCR threads and 1 AR thread.
                If OldSettings Is Nothing = False Then
                    RServerSettings.OCRMode = _ServerSettings._RServerOCRMode.Disabled
                    RServerSettings.TimeFrom = New TimeSpan(23, 0, 0)
                    RServerSettings.TimeTo = New TimeSpan(7, 0, 0)
                    RServerSettings.TimeMode = _ServerSettings._RServerTimeMode.AllTime
                    RServerSettings.OCRMaxNumThreads = 5
                    RServerSettings.ARMaxNumThreads = 1
                    RServerSettings.ARMode = _ServerSettings._RServerARMode.Disabled

                End If


                ' Written on every first run, so the next start takes the Else branch and loads
                ' from this file.
                Module1.OCRSaveServerSettings(GetAppDataPath() + "\RServerSettings.xml", RServerSettings)
            Else
                RServerSettings = common.CommonMethods.LoadServerSettings(GetAppDataPath() + "\RServerSettings.xml")
            End If


        Catch ex As Exception

        End Try

        Try
            Dim frm As New Form1
            ' ShowDialog blocks until the form closes; main then returns, ending the application.
            frm.ShowDialog()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Serializes into an in-memory writer first, so the file is written in one WriteAllText call
    ''' only after serialization completes; any exception is logged and leaves an existing file
    ''' unchanged.
    ''' </summary>
    Public Sub OCRSaveServerSettings(ByVal fName As String, ByVal SR As common._ServerSettings)
        Try

            Dim writer As TextWriter = New common.Utf8StringWriter()

            Dim xmlWrite As XmlTextWriter = Nothing
            Try

                xmlWrite = New XmlTextWriter(writer)
                Dim dcs As New DataContractSerializer(SR.GetType())
                dcs.WriteObject(xmlWrite, SR)

            Finally
                If xmlWrite IsNot Nothing Then
                    ' Flushing before Close puts all XML into the string writer before ToString
                    ' reads it.
                    xmlWrite.Flush()
                    xmlWrite.Close()
                End If
            End Try
            xmlWrite.Dispose()
            xmlWrite = Nothing

            Dim xml As String = writer.ToString()

            File.WriteAllText(fName, xml)

        Catch ex As Exception
            Log.Write("SaveServerSettings->" + ex.Message + " - " + ex.Source + " - " + ex.TargetSite.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Tests credentials by opening and closing a connection built with SqlConnectionStringBuilder,
    ''' which quotes the values; a successful Open gives True, and any exception shows a "could not
    ''' open database" message and gives False.
    ''' </summary>
    Public Function CheckSQLDB(ByVal SqlServer As String, ByVal SqlDB As String, ByVal SqlLogin As String, ByVal SqlPassword As String) As Boolean
        Try
            Using conn As New SqlConnection()
                Dim csb As New SqlConnectionStringBuilder()
                csb.DataSource = SqlServer
                csb.InitialCatalog = SqlDB
                csb.UserID = SqlLogin
                csb.Password = SqlPassword
                conn.ConnectionString = csb.ConnectionString

                conn.Open()
                conn.Close()
            End Using

        Catch ex As Exception

            MsgBox("Не удалось открыть базу данных!" + vbCrLf + vbCrLf +
                   ex.Message, MsgBoxStyle.Exclamation)

            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends the URL-encoded email and password to the login endpoint and maps the numeric Result
    ''' in the JSON reply. Codes 0, 10 and 11 succeed and return PublicID. Codes -1, 1, 2 and 3 show
    ''' messages for a bad login, a wrong password, a missing account and an unactivated account.
    ''' Any other code shows itself with Description.
    ''' </summary>
    Public Function CheckLogin(ByVal UserName As String, ByVal Password As String) As _CheckLoginReply
        Try
            Dim json As String = CommonMethods.DownloadAsync("https://cloud.service.example/v3/api/account/login?email=" + HttpUtility.UrlEncode(UserName) + "&password=" + HttpUtility.UrlEncode(Password) + "&local=1", False)
            ' An empty reply skips parsing and reaches the False reply below without a message.
            If json <> "" Then
                Dim Response As AccountResponse = JObject.Parse(json).ToObject(Of AccountResponse)()

                Select Case Response.Result
                    Case -1
                        MsgBox("Ошибка: проверьте правильность написания логина (email-адрес)", MsgBoxStyle.Exclamation)
                        Return New _CheckLoginReply With {.Result = False}
                    Case 1
                        MsgBox("Ошибка: неверный пароль от аккаунта https://service.example/account/", MsgBoxStyle.Exclamation)
                        Return New _CheckLoginReply With {.Result = False}
                    Case 2
                        MsgBox("Ошибка: аккаунт не существует на сервере ОблакоСервис https://service.example/account/", MsgBoxStyle.Exclamation)
                        Return New _CheckLoginReply With {.Result = False}
                    Case 3
                        MsgBox("Ошибка: аккаунт не активирован в личном кабинете ОблакоСервис https://service.example/account/", MsgBoxStyle.Exclamation)
                        Return New _CheckLoginReply With {.Result = False}
                    Case 0
                        Return New _CheckLoginReply With {.Result = True, .PublicID = Response.PublicID}
                    Case 10
                        Return New _CheckLoginReply With {.Result = True, .PublicID = Response.PublicID}

                    Case 11
                        Return New _CheckLoginReply With {.Result = True, .PublicID = Response.PublicID}


                    Case Else
                        MsgBox("Непредвиденная ошибка: " & Response.Result & vbCrLf & vbCrLf & Response.Description, MsgBoxStyle.Exclamation)

                        Return New _CheckLoginReply With {.Result = False}
                End Select
            End If

            Return New _CheckLoginReply With {.Result = False}

        Catch ex As Exception
            Log.Write("CheckLogin-> " & ex.Message)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Assigned in main and used by OCRSaveServerSettings and CheckLogin for error logging.
    ''' </summary>
    Public Log As common.MainLog

End Module
