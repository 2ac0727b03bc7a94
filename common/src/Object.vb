' Defines serializable data classes for monitoring rules. A rule carries a name, a description,
' conditions, objects and actions. Each object pairs a list of object types with a list of values
' and formats both for display. Only members marked DataMember cross a DataContract round trip, so
' the computed text properties and the user ids on _NewRule are not carried. _RulesCache pairs a
' single object type with plain strings and user ids, and _FBReply_messages is a standalone holder
' outside the contract.
Imports System.Runtime.Serialization

Public Class _FBReply_messages
    ''' <summary>
    ''' Public field created with each instance, so a new object starts with an empty list rather
    ''' than Nothing.
    ''' </summary>
    Public nodes As New List(Of _FB_Reply_nodes)
End Class
''' <summary>
''' The contract namespace "Z" is part of every serialized name, so both ends of an exchange must
''' use the same value or deserialization will not match the members.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _NewRuleObjectValue
    <DataMember>
    Property StringValue As String
    <DataMember>
    Property IntegerValue As Integer
End Class
<DataContract(Namespace:="Z")>
Public Class _NewRuleObject
    <DataMember>
    Property Types As New List(Of _NewRuleObjectType)
    <DataMember>
    Property List As New List(Of _NewRuleObjectValue)
    ''' <summary>
    ''' Builds one Russian display label per entry in Types, each followed by CRLF, including the
    ''' last. For example, {SiteInList, ChatContains} yields "Сайт в списке" CRLF "Чат содержит"
    ''' CRLF. A Nothing or empty list gives "".
    ''' </summary>
    ReadOnly Property ColObjectTypeLW As String
        Get
            Dim ret As String = ""
            If Me.Types IsNot Nothing Then
                For Each item In Me.Types
                    Dim kol As String = ""
                    Select Case item
                        Case _NewRuleObjectType.AppInCategory
                            kol = "Приложение в категории"
                        Case _NewRuleObjectType.AppInList
                            kol = "Приложение в списке"
                        Case _NewRuleObjectType.AppInNeutral
                            kol = "Приложение в категории Нейтральных"
                        Case _NewRuleObjectType.AppInProductive
                            kol = "Приложение в категории Продуктивных"
                        Case _NewRuleObjectType.AppInUnproductive
                            kol = "Приложение в категории Непродуктивных"
                        Case _NewRuleObjectType.AppKeywordInList
                            kol = "Приложение содержит"
                        Case _NewRuleObjectType.AppKeywordNOTInList
                            kol = "Приложение НЕ содержит"
                        Case _NewRuleObjectType.ChatContains
                            kol = "Чат содержит"
                        Case _NewRuleObjectType.ChatNotContains
                            kol = "Чат НЕ содержит"
                        Case _NewRuleObjectType.ClipboardContains
                            kol = "Буфер обмена содержит"
                        Case _NewRuleObjectType.ClipboardNotContains
                            kol = "Буфер обмена НЕ содержит"
                        Case _NewRuleObjectType.EmailBodyContains
                            kol = "Тело письма содержит"
                        Case _NewRuleObjectType.EmailBodyNotContains
                            kol = "Тело письма НЕ содержит"
                        Case _NewRuleObjectType.EmailContains
                            kol = "Письмо содержит"
                        Case _NewRuleObjectType.EmailNotContains
                            kol = "Письмо НЕ содержит"
                        Case _NewRuleObjectType.EmailRecipientContains
                            kol = "Получатель письма содежит"
                        Case _NewRuleObjectType.EmailRecipientNotContains
                            kol = "Получатель письма НЕ содержит"
                        Case _NewRuleObjectType.EmailSenderContains
                            kol = "Отправитель письма содержит"
                        Case _NewRuleObjectType.EmailSenderNotContains
                            kol = "Отправитель письма НЕ содержит"
                        Case _NewRuleObjectType.EmailTitleContains
                            kol = "Заголовок письма содержит"
                        Case _NewRuleObjectType.EmailTitleNotContains
                            kol = "Заголовок письма НЕ содержит"
                        Case _NewRuleObjectType.FilesUploadFileNameContains
                            kol = "Загружаемый файл содержит"
                        Case _NewRuleObjectType.FilesUploadFileNameNOTContains
                            kol = "Загружаемый файл НЕ содержит"
                        Case _NewRuleObjectType.FilesUploadURLContains
                            kol = "URL загружаемого файла содержит"
                        Case _NewRuleObjectType.FilesUploadURLNOTContains
                            kol = "URL загружаемого файла НЕ содержит"
                        Case _NewRuleObjectType.FilesWriteContains
                            kol = "Изменяемый файл содежит"
                        Case _NewRuleObjectType.FilesWriteNOTContains
                            kol = "Изменяемый файл НЕ содержит"
                        Case _NewRuleObjectType.FilesWriteToRemovableContains
                            kol = "Изменяемый файл на внешнем носителе содержит"
                        Case _NewRuleObjectType.FilesWriteToRemovableNOTContains
                            kol = "Изменяемый файл на внешнем носителе НЕ содержит"
                        Case _NewRuleObjectType.KeystrokesContains
                            kol = "Нажатые клавиши содержат"
                        Case _NewRuleObjectType.KeystrokesNOTContains
                            kol = "Нажатые клавиши НЕ содержат"
                        Case _NewRuleObjectType.OCRContains
                            kol = "Результат OCR содержит"
                        Case _NewRuleObjectType.OCRNotContains
                            kol = "Результат OCR НЕ содержит"
                        Case _NewRuleObjectType.PrintsDocumentNameContains
                            kol = "Имя напечатанного документа содержит"
                        Case _NewRuleObjectType.PrintsDocumentNameNotContains
                            kol = "Имя напечатанного документа НЕ содержит"
                        Case _NewRuleObjectType.PrintsPrinterNameContains
                            kol = "Название принтера содержит"
                        Case _NewRuleObjectType.PrintsPrinterNameNotContains
                            kol = "Название принтера НЕ содержит"
                        Case _NewRuleObjectType.SearchQueriesContains
                            kol = "Поисковый запрос содержит"
                        Case _NewRuleObjectType.SearchQueriesNotContains
                            kol = "Поисковый запрос НЕ содержит"
                        Case _NewRuleObjectType.SiteInCategory
                            kol = "Сайт в категории"
                        Case _NewRuleObjectType.SiteInList
                            kol = "Сайт в списке"
                        Case _NewRuleObjectType.SiteInNeutral
                            kol = "Сайт в категории Нейтральных"
                        Case _NewRuleObjectType.SiteInProductive
                            kol = "Сайт в категории Продуктивных"
                        Case _NewRuleObjectType.SiteInUnproductive
                            kol = "Сайт в категории Непродуктивных"
                        Case _NewRuleObjectType.SiteKeywordInList
                            kol = "Сайт содержит"
                        Case _NewRuleObjectType.SiteKeywordNOTInList
                            kol = "Сайт НЕ содержит"
                    End Select
                    ' A type with no Case branch leaves kol empty and still adds a CRLF, so the
                    ' number of lines always equals Types.Count.
                    ret += kol & vbCrLf
                Next
            End If
            Return ret
        End Get
    End Property
    ''' <summary>
    ''' Joins the values with ", " and counts only the characters of the values themselves. Once
    ''' that count passes 50, it stops and appends "... (N)", where N is the full List.Count. For
    ''' example, three values of lengths 30, 25 and 5 give col 30, then 55, so it stops and returns
    ''' "first, second... (3)". An empty list gives "". When List is Nothing, the empty Else branch
    ''' lets the property return Nothing.
    ''' </summary>
    ReadOnly Property ColObjectValueLW As String
        Get
            If Me.List IsNot Nothing Then
                Dim col As Integer = 0
                Dim ret As String = ""
                Dim flagMuchColList As Boolean = False
                For Each item In Me.List
                    ' VB string comparison treats Nothing as equal to "", so a value with no text
                    ' falls through to IntegerValue, which shows 0 when unset.
                    If item.StringValue <> "" Then
                        ret &= item.StringValue & ", "
                        col += Len(item.StringValue)
                    Else
                        ret &= item.IntegerValue & ", "
                        col += Len(item.IntegerValue.ToString)
                    End If
                    ' The limit is checked after appending, so the value that crosses 50
                    ' characters is still shown in full.
                    If col > 50 Then
                        flagMuchColList = True
                        Exit For
                    End If
                Next
                ' Removes the trailing ", " left by the last appended item; a trailing space is
                ' trimmed first so the comma is then at the end.
                If ret <> "" Then ret = ret.TrimEnd(" ").TrimEnd(",")
                ' N is the total number of values, not the number shown, so the reader can see how
                ' many were cut.
                If flagMuchColList Then ret &= "... (" & Me.List.Count & ")"
                Return ret
            Else

            End If
        End Get
    End Property
End Class
<DataContract(Namespace:="Z")>
Public Class _NewRuleAction
    <DataMember>
    Property ActionType As _NewRuleActionType
    <DataMember>
    Property StringValue As String
End Class
''' <summary>
''' Unlike _NewRule, UserID and DornezoUsersID are DataMembers here and survive serialization.
''' </summary>
<DataContract(Namespace:="Z")>
Public Class _RulesCache
    <DataMember>
    Property RuleType As _NewRuleObjectType
    ''' <summary>
    ''' Values are plain strings here rather than _NewRuleObjectValue, so numeric values must
    ''' already be text.
    ''' </summary>
    <DataMember>
    Property List As New List(Of String)
    <DataMember>
    Property UserID As Integer
    <DataMember>
    Property DornezoUsersID As Integer
End Class
<DataContract(Namespace:="Z")>
Public Class _NewRule
    <DataMember>
    Property Name As String
    <DataMember>
    Property Conditions As New List(Of _NewRuleCondition)
    <DataMember>
    Property Objects As New List(Of _NewRuleObject)
    <DataMember>
    Property Actions As New List(Of _NewRuleAction)
    <DataMember>
    Property ID As Integer
    <DataMember>
    Property Description As String
    ''' <summary>
    ''' UserID and DornezoUsersID are not DataMembers, so they are lost on a serialization round trip
    ''' and must be set again afterwards.
    ''' </summary>
    Property UserID As Integer
    Property DornezoUsersID As Integer

    ''' <summary>
    ''' No As clause is given, so the property is typed Object. Concatenation with &amp; turns
    ''' Nothing into empty text, so Name "A" with no Description returns "A" followed by CRLF.
    ''' </summary>
    ReadOnly Property NameAndDescription
        Get
            Return Name & vbCrLf & Description
        End Get
    End Property
End Class
