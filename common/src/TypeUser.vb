Imports System.Runtime.Serialization
''' <summary>
''' Дополнительные роли пользователя
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _AdditionalUserRoles
    ''' <summary>
    ''' Группы пользователей
    ''' </summary>
    <DataMember()>
    Public Property UsersGroups As New List(Of _AdditionalUserRolesUsersGroups)
    ''' <summary>
    ''' Объекты мониторинга
    ''' </summary>
    <DataMember()>
    Public Property Objects As New _AdditionalUserRolesObjects
End Class
''' <summary>
''' Дополнительный оператор
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _AdditionalUser
    ''' <summary>
    ''' Ид
    ''' </summary>
    <DataMember()>
    Public Property ID As Integer
    ''' <summary>
    ''' Имя пользователя
    ''' </summary>
    <DataMember()>
    Public Property UserName As String
    ''' <summary>
    ''' Пароль пользователя
    ''' </summary>
    <DataMember()>
    Public Property UserPassword As String
    ''' <summary>
    ''' ФИО пользователя
    ''' </summary>
    <DataMember()>
    Public Property FIO As String
    ''' <summary>
    ''' Роли пользователя
    ''' </summary>
    <DataMember()>
    Public Property Roles As New _AdditionalUserRoles
    ''' <summary>
    ''' Наименование пользователя
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            ' FIO wins only when it is neither Nothing nor empty. A whitespace-only FIO is still
            ' returned. If FIO is unusable and UserName is Nothing, Name is Nothing.
            Return If(FIO Is Nothing OrElse FIO = "", UserName, FIO)
        End Get
    End Property
    ''' <summary>
    ''' Пользователи
    ''' </summary>
    Public Property Users As String
    ''' <summary>
    ''' Группы пользователей
    ''' </summary>
    Public Property Groups As String
    ''' <summary>
    ''' Объекты мониторинга
    ''' </summary>
    Public Property MonitoringObjects As String
    ''' <summary>
    ''' Текст режимов доступа только для чтения пользователя
    ''' </summary>
    Public Property ReadOnlyModeText As String
End Class
''' <summary>
''' Период производительности сотрудника
''' </summary>
Public Class ProductivityTimePeriod
    ''' <summary>
    ''' Unlike the surrounding types, this class carries no DataContract attribute. It is not bound
    ''' to the "Z" contract namespace the other types share.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Property ColGroup As String
    Public Property TotalTime As Integer
    Public Property ProductiveTime As Integer
    Public Property UnproductiveTime As Integer
    Public Property NeutralTime As Integer
    Public Property ActiveTime As Integer
    Public Property InactiveTime As Integer
End Class
''' <summary>
''' Тип для взаимодействия времени пользователя по дням
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _TypeUserTimeByDay
    ''' <summary>
    ''' The empty public constructor lets binding and UI code create instances directly.
    ''' Deserialization does not call it.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Активное время (секунды)
    ''' </summary>
    <DataMember()>
    Public Property ActiveTime As Integer
    ''' <summary>
    ''' Неактивное время (секунды)
    ''' </summary>
    <DataMember()>
    Public Property InactiveTime As Integer
    ''' <summary>
    ''' Дата и время
    ''' </summary>
    <DataMember()>
    Public Property Date1 As DateTime
    ''' <summary>
    ''' Активное время (интервал)
    ''' </summary>
    Public ReadOnly Property ActiveTimeString As TimeSpan
        Get
            ' The name ends in String, but the value is a TimeSpan built from ActiveTime, which is
            ' stored in seconds. It has no DataMember, so it is never serialized and is recomputed
            ' on every read from the received ActiveTime.
            Return CommonMethods.TimeFromSeconds2(ActiveTime)
        End Get
    End Property
    ''' <summary>
    ''' Неактивное время (интервал)
    ''' </summary>
    Public ReadOnly Property InactiveTimeString As TimeSpan
        Get
            ' Same rule as ActiveTimeString: derived from InactiveTime in seconds, not serialized,
            ' and recomputed on each read.
            Return CommonMethods.TimeFromSeconds2(InactiveTime)
        End Get
    End Property
End Class
''' <summary>
''' Тип для взаимодействия данных по пользователю
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class TypeUserData
    ''' <summary>
    ''' DataContractSerializer does not run constructors or property initializers when it
    ''' deserializes. So TimeByDay, Applications and Websites come back as Nothing when the incoming
    ''' data omits them, not as empty lists.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Количество Url
    ''' </summary>
    <DataMember()>
    Public Property NumURLs As Integer
    ''' <summary>
    ''' Количество приложений
    ''' </summary>
    <DataMember()>
    Public Property NumApps As Integer
    ''' <summary>
    ''' Количество клавиш
    ''' </summary>
    <DataMember()>
    Public Property NumKeys As Integer
    ''' <summary>
    ''' Количество запросов
    ''' </summary>
    <DataMember()>
    Public Property NumQueries As Integer
    ''' <summary>
    ''' Количество скриншотов
    ''' </summary>
    <DataMember()>
    Public Property NumScreens As Integer
    ''' <summary>
    ''' Количество чатов
    ''' </summary>
    <DataMember()>
    Public Property NumChats As Integer
    ''' <summary>
    ''' Количество буфера обмена
    ''' </summary>
    <DataMember()>
    Public Property NumClipboard As Integer
    ''' <summary>
    ''' Количество запусков веб-камер
    ''' </summary>
    <DataMember()>
    Public Property NumWebcams As Integer
    ''' <summary>
    ''' Количество запусков файлов
    ''' </summary>
    <DataMember()>
    Public Property NumFiles As Integer
    ''' <summary>
    ''' Количество печатаемых страниц
    ''' </summary>
    <DataMember()>
    Public Property NumPrints As Integer

    ''' <summary>
    ''' No units are stated for these sum and average fields. The per-day type alongside them stores
    ''' times in seconds.
    ''' </summary>
    <DataMember()>
    Public Property ActiveTimeSum As Integer
    <DataMember()>
    Public Property ActiveTimeAvg As Integer
    <DataMember()>
    Public Property TotalTimeSum As Integer
    <DataMember()>
    Public Property TotalTimeAvg As Integer
    ''' <summary>
    ''' 1ый день и начало рабочего дня (худший)
    ''' </summary>
    <DataMember()>
    Public Property DayStartMin1 As DateTime
    ''' <summary>
    ''' 2ой день и начало рабочего дня (худший)
    ''' </summary>
    <DataMember()>
    Public Property DayStartMin2 As DateTime
    ''' <summary>
    ''' Средний день и начало рабочего дня
    ''' </summary>
    <DataMember()>
    Public Property DayStartAvg As DateTime
    ''' <summary>
    ''' 1ый день и конец рабочего дня (худший)
    ''' </summary>
    <DataMember()>
    Public Property DayEndMax1 As DateTime
    ''' <summary>
    ''' 2ой день и конец рабочего дня (худший)
    ''' </summary>
    <DataMember()>
    Public Property DayEndMax2 As DateTime
    ''' <summary>
    ''' Средний день и конец рабочего дня
    ''' </summary>
    <DataMember()>
    Public Property DayEndAvg As DateTime
    ''' <summary>
    ''' Количество рабочих дней
    ''' </summary>
    <DataMember()>
    Public Property NumWorkDays As Integer
    ''' <summary>
    ''' Количество пропусков дней
    ''' </summary>
    <DataMember()>
    Public Property NumProgul As Integer
    ''' <summary>
    ''' Количество опоздания
    ''' </summary>
    <DataMember()>
    Public Property NumLateness As Integer
    ''' <summary>
    ''' Количество ранних уходов
    ''' </summary>
    <DataMember()>
    Public Property NumEarlyCare As Integer
    ''' <summary>
    ''' Время пользователя по дням
    ''' </summary>
    <DataMember()>
    Public Property TimeByDay As New List(Of _TypeUserTimeByDay)
    ''' <summary>
    ''' Список программ
    ''' </summary>
    <DataMember()>
    Public Property Applications As New List(Of _ChartDataTableInner)
    ''' <summary>
    ''' Список сайтов
    ''' </summary>
    <DataMember()>
    Public Property Websites As New List(Of _ChartDataTableInner)
    ''' <summary>
    ''' Количество рисков
    ''' </summary>
    <DataMember()>
    Public Property RisksNum As Integer
    ''' <summary>
    ''' Наименование группы
    ''' </summary>
    <DataMember()>
    Public Property GroupName As String
End Class
