' Server configuration serialized as a data contract in namespace "Z": database, mail, account,
' remote-access, scheduling, text-recognition and speech-recognition settings. A few members are
' computed rather than stored. BinaryPath normalizes its value on read. DBPATH_DB3 builds a
' database connection string from the four Sql fields. The nested enums select the time,
' text-recognition and speech-recognition modes.
Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")> Public Class _ServerSettings
    <DataMember()> Public Property SqlIP As String
    <DataMember()> Public Property SqlDB As String
    <DataMember()> Public Property SqlLogin As String
    <DataMember()> Public Property SqlPassword As String
    <DataMember()> Public Property SendReports As Boolean
    <DataMember()> Public Property SendReportsInterval As Integer
    <DataMember()> Public Property ProcessAlerts As Boolean
    <DataMember()> Public Property ProcessAlertsInterval As Integer
    <DataMember()> Public Property SMTPServer As String
    <DataMember()> Public Property SMTPLogin As String
    <DataMember()> Public Property SMTPPassword As String
    <DataMember()> Public Property SMTPSSL As Boolean
    <DataMember()> Public Property SMTPPort As String
    <DataMember()> Public Property HostAddress As String
    <DataMember()> Public Property AccountLogin As String
    <DataMember()> Public Property AccountPassword As String
    <DataMember()> Public Property VNCEnabled As Boolean
    <DataMember()> Public Property LastVersion As String
    <DataMember()> Public Property IPCheckToken As String
    <DataMember()> Public Property SQLDailyServiceEnabled As Boolean
    <DataMember()> Public Property SQLHourlyServiceEnabled As Boolean
    <DataMember()> Public Property SQLDailyServiceTime As String
    <DataMember()> Public Property SQLHourlyServiceTime As String
    <DataMember()> Public Property AudioProxy As Boolean

    Private _BinaryPath As String
    ''' <summary>
    ''' The getter drops one trailing backslash, so "C:\bin\" reads as "C:\bin" and "C:\bin\\" as
    ''' "C:\bin\". Serialization reads through the getter, so a round trip stores the trimmed form.
    ''' For Nothing, the VB comparison with "" is equal, so Nothing is returned unchanged.
    ''' </summary>
    <DataMember()> Public Property BinaryPath As String
        Get
            If _BinaryPath <> "" AndAlso _BinaryPath.EndsWith("\") Then
                Return Mid(_BinaryPath, 1, Len(_BinaryPath) - 1)
            Else
                Return _BinaryPath
            End If
        End Get
        Set(ByVal value As String)
            _BinaryPath = value
        End Set
    End Property


    <DataMember()> Public Property TimeMode As _RServerTimeMode
    <DataMember()> Public Property TimeFrom As TimeSpan
    <DataMember()> Public Property TimeTo As TimeSpan


    <DataMember()> Public Property OCRMode As _RServerOCRMode
    <DataMember()> Public Property OCRTesseractParams As String
    <DataMember()> Public Property OCRMaxNumThreads As Integer


    <DataMember()> Public Property ARMaxNumThreads As Integer
    <DataMember()> Public Property RecognitionServer As String
    <DataMember()> Public Property AbbyyAppID As String
    <DataMember()> Public Property AbbyyPassword As String
    <DataMember()> Public Property ARMode As _RServerARMode


    <DataMember()> Public Property Wit_Ai_Token As String
    <DataMember()> Public Property Yandex_Token As String
    <DataMember()> Public Property YandexFolderId As String


    ''' <summary>
    ''' This is a public field, not a property, yet it is still serialized because it carries
    ''' DataMember.
    ''' </summary>
    <DataMember()> Public CloudMainDBString As String



    <DataContract(Namespace:="Z")> Public Enum _RServerTimeMode
        <EnumMember> AllTime = 0
        <EnumMember> CustomTime = 1
    End Enum

    ''' <summary>
    ''' Disabled is -1, not the zero default, so an unset mode reads as the member valued 0.
    ''' </summary>
    <DataContract(Namespace:="Z")> Public Enum _RServerOCRMode
        <EnumMember> Tesseract = 0
        <EnumMember> ABBYY = 1
        <EnumMember> Disabled = -1
    End Enum

    <DataContract(Namespace:="Z")> Public Enum _RServerARMode
        <EnumMember> Wit_Ai = 0
        <EnumMember> Yandex = 1
        <EnumMember> Disabled = -1
    End Enum


    ''' <summary>
    ''' The string is built on each read from SqlIP, SqlDB, SqlLogin and SqlPassword in that order.
    ''' For example, "srv" and "db" give "Server=srv;Database=db;User Id=...;Password=...;". It has
    ''' no DataMember and is never serialized.
    ''' </summary>
    Public ReadOnly Property DBPATH_DB3 As String
        Get
            Return "Server=" & Me.SqlIP & ";Database=" & Me.SqlDB & ";User Id=" & Me.SqlLogin & ";Password=" & Me.SqlPassword & ";"
        End Get
    End Property

    ''' <summary>
    ''' The demo connection string is fixed and does not use any stored setting.
    ''' </summary>
    Public ReadOnly Property DBPATH_DEMO As String
        Get
            Return "Server=localhost;Database=SPRUTDBDEMO;User Id=sa;Password=<PASSWORD>;"
        End Get
    End Property
End Class
