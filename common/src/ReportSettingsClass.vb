Imports System.Runtime.Serialization

''' <summary>
''' The enums below number from 0, so a new instance reports EveryDay and PDF.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class ReportSettingsClass
    <DataMember()>
    Public Property ReportTypes As New List(Of _TypeReport)
    <DataMember()>
    Public Property ID As Integer
    <DataMember()>
    Public Property LastDateTime As Date
    <DataMember()>
    Public Property Emails As String
    <DataMember()>
    Public Property Format As FormatEnum
    <DataContract([Namespace]:="Z")>
    Public Enum FormatEnum
        <EnumMember> PDF
        <EnumMember> XLS
    End Enum
    <DataMember()>
    Public Property PeriodType As PeriodTypeEnum
    <DataMember()>
    Public Property IntParam1 As Integer
    <DataMember()>
    Public Property StrParam1 As String
    <DataContract([Namespace]:="Z")>
    Public Enum PeriodTypeEnum
        <EnumMember> EveryDay
        <EnumMember> EveryWeek
        <EnumMember> EveryMonth
        <EnumMember> EveryXMinutes
        <EnumMember> EveryXHours
        <EnumMember> EveryXDays
    End Enum
    ''' <summary>
    ''' DornezoUsersID, UserName and Password are not data members, so they never leave the side
    ''' that set them.
    ''' </summary>
    Public Property DornezoUsersID As Integer
    Property UserName As String
    Property Password As String
End Class
