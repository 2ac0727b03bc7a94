Imports System.Runtime.Serialization

''' <summary>
''' Enum values serialize by member name, so renaming a member breaks stored and exchanged data.
''' </summary>
<DataContract(Namespace:="Z")> Public Enum _AliasTYpe
    ''' <summary>
    ''' The values are explicit, so User stays 0 and Group stays 1 wherever the number is stored.
    ''' </summary>
    <EnumMember> User = 0
    <EnumMember> Group = 1
End Enum

<DataContract(Namespace:="Z")> Public Enum _AlertType
    <EnumMember> WebsiteOrAppAnomaly = 0
    <EnumMember> Lateness = 1
    <EnumMember> EarlyCare = 2
    <EnumMember> Progul = 3
    <EnumMember> NewLocation = 4
    <EnumMember> OverTime = 5
End Enum

<DataContract(Namespace:="Z")> Public Enum _RecordType
    ''' <summary>
    ''' TypeFiles is the only record type for which IsFileUploadOutsideDomain can return True.
    ''' </summary>
    <EnumMember> TypeFiles = 0
    <EnumMember> TypeSocial = 1
    <EnumMember> TypeAlertMail = 2
    <EnumMember> TypeAlertURL = 3
    <EnumMember> TypeAlertURLKeywords = 4
    <EnumMember> TypeBlockedURLOpened = 5
    <EnumMember> TypeAlertUninstall = 6
    <EnumMember> TypeAlertRemovable = 7
    <EnumMember> TypeAlertHardwareChanged = 8
    <EnumMember> TypeAlertHardwareLost = 9
End Enum

''' <summary>
''' No member has an explicit value, so each one's number is its position counted from 0. Inserting
''' or reordering members changes the numbers of every member after it, which matters where the
''' number is passed as an Integer, as in IsFileUploadOutsideDomain.
''' </summary>
<DataContract(Namespace:="Z")> Public Enum _NewRuleObjectType
    <EnumMember> AppInCategory
    <EnumMember> AppInList
    <EnumMember> AppInNeutral
    <EnumMember> AppInProductive
    <EnumMember> AppInUnproductive
    <EnumMember> AppKeywordInList
    <EnumMember> AppKeywordNOTInList
    <EnumMember> SiteInCategory
    <EnumMember> SiteInList
    <EnumMember> SiteInNeutral
    <EnumMember> SiteInProductive
    <EnumMember> SiteInUnproductive
    <EnumMember> SiteKeywordInList
    <EnumMember> SiteKeywordNOTInList
    <EnumMember> ChatContains
    <EnumMember> ChatNotContains
    <EnumMember> ClipboardContains
    <EnumMember> ClipboardNotContains
    <EnumMember> EmailContains
    <EnumMember> EmailNotContains
    <EnumMember> EmailBodyContains
    <EnumMember> EmailBodyNotContains
    <EnumMember> EmailRecipientContains
    <EnumMember> EmailRecipientNotContains
    <EnumMember> EmailSenderContains
    <EnumMember> EmailSenderNotContains
    <EnumMember> EmailTitleContains
    <EnumMember> EmailTitleNotContains
    ''' <summary>
    ''' By position this member is 28, and the next three are 29 to 31. These four are the only
    ''' object types that IsFileUploadOutsideDomain accepts, and only for TypeFiles records.
    ''' </summary>
    <EnumMember> FilesUploadFileNameContains
    <EnumMember> FilesUploadFileNameNOTContains
    <EnumMember> FilesUploadURLContains
    <EnumMember> FilesUploadURLNOTContains
    <EnumMember> FilesWriteContains
    <EnumMember> FilesWriteNOTContains
    <EnumMember> FilesWriteToRemovableContains
    <EnumMember> FilesWriteToRemovableNOTContains
    <EnumMember> KeystrokesContains
    <EnumMember> KeystrokesNOTContains
    <EnumMember> OCRContains
    <EnumMember> OCRNotContains
    <EnumMember> PrintsDocumentNameContains
    <EnumMember> PrintsDocumentNameNotContains
    <EnumMember> PrintsPrinterNameContains
    <EnumMember> PrintsPrinterNameNotContains
    <EnumMember> SearchQueriesContains
    ''' <summary>
    ''' This is the last member, number 45, giving 46 members in all.
    ''' </summary>
    <EnumMember> SearchQueriesNotContains
End Enum

<DataContract(Namespace:="Z")> Public Enum _NewRuleActionType
    <EnumMember> Notify = 0
End Enum

''' <summary>
''' Neutral is 0, the default value. PrepareProductivity2 also assigns it to records with no known
''' group when UnknownAsNeutral is set. Any value other than Productive or Unproductive puts the
''' active time into NeutralTime.
''' </summary>
<DataContract(Namespace:="Z")> Public Enum _Productivity
    <EnumMember> Neutral = 0
    <EnumMember> Productive = 1
    <EnumMember> Unproductive = 2
End Enum

''' <summary>
''' Stored as an integer in Chats.ChatType2. Only the outgoing mail types count as sent emails.
''' </summary>
<DataContract(Namespace:="Z")> Public Enum _Social2ResultType
    ''' <summary>
    ''' The values 0 to 4 are what Chats.ChatType2 holds, so changing a number changes how stored
    ''' rows are read.
    ''' </summary>
    <EnumMember> GoogleMailOut = 0
    <EnumMember> MailRuOut = 1
    <EnumMember> YandexMailOut = 2
    <EnumMember> RoundCubeOut = 3
    <EnumMember> SMTP = 4
End Enum

<DataContract(Namespace:="Z")> Public Enum _Rule2ConditionObjectType
    <EnumMember> Text = 0
End Enum

<DataContract(Namespace:="Z")> Public Enum _Rule2Condition
    <EnumMember> Contains = 0
    <EnumMember> NotContains = 1
End Enum

<DataContract(Namespace:="Z")> Public Enum _Rule2ObjectType
    <EnumMember> Activity = 0
End Enum

<DataContract(Namespace:="Z")> Public Enum _Rule2ConditionMode
    ''' <summary>
    ''' AllConditions is 0, the default value.
    ''' </summary>
    <EnumMember> AllConditions = 0
    <EnumMember> AnyCondition = 1
End Enum

<DataContract(Namespace:="Z")> Public Enum _FileFilterResultType
    <EnumMember> Allowed = 0
    <EnumMember> Blocked = 1
End Enum

<DataContract(Namespace:="Z")> Public Enum _ExceptionObjectType
    <EnumMember> Application = 0
    <EnumMember> Website = 1
End Enum

<DataContract(Namespace:="Z")> Public Enum _TypeReport
    <EnumMember> Productivity = 0
End Enum

Namespace Base
    ''' <summary>
    ''' This type sits in the Base namespace and has the same member names and values as _AliasTYpe,
    ''' but it is a separate type. Passing one as the other needs a conversion.
    ''' </summary>
    <DataContract(Namespace:="Z")> Public Enum _TypeNodeID
        <EnumMember> User = 0
        <EnumMember> Group = 1
    End Enum

    ''' <summary>
    ''' The values 0 to 4 are explicit, so the all-printers and all-users entries keep their numbers
    ''' even if members are reordered.
    ''' </summary>
    <DataContract(Namespace:="Z")> Public Enum _PriceObjectType
        <EnumMember> TypeAllPrinters = 0
        <EnumMember> TypePrinter = 1
        <EnumMember> TypeAllUsersOrGroup = 2
        <EnumMember> TypeUser = 3
        <EnumMember> TypeGroup = 4
    End Enum

    ''' <summary>
    ''' Тип распространения цены: для всех или только для конкретного пользователя или группы
    ''' </summary>
    <DataContract(Namespace:="Z")> Public Enum _PriceUserOrGroupPriceType
        ''' <summary>
        ''' ForAll is 0, the default value of this enum.
        ''' </summary>
        <EnumMember> ForAll = 0
        <EnumMember> ForUserOrGroup = 1
    End Enum
End Namespace
