' Holds the data-contract types for rules, rule conditions and per-user settings, and a
' thread-safe in-memory cache of users. A caller fills the cache with SetUsers or Add, then
' resolves a user ID by name or SID and uses that ID to fetch the user's rules or settings. The ID
' lookups return -1 when no user matches, and the rule and settings lookups return Nothing for -1,
' so they can be chained. _Rule2ConditionObject.ValuesContain checks a piece of text against a
' condition's value list.
Imports System.Net.Mail
Imports System.Runtime.Serialization
Imports Newtonsoft.Json
Imports System.Web
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.DirectoryServices.AccountManagement
Imports System.ComponentModel
Imports System.Security.Cryptography

#Region "UserList"
''' <summary>
''' Serialized in namespace "Z". It pairs a condition with the list of text values the condition is
''' tested against.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class _Rule2ConditionObject
    <DataMember> _
    Public Property ConditionObjectType As _Rule2ConditionObjectType
    <DataMember> _
    Public Property Condition As _Rule2Condition
    <DataMember> _
    Public Property Values As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Returns True as soon as one value matches CheckText. Both sides are trimmed and lowercased
    ''' first, so the match ignores case and outer spaces.
    ''' </summary>
    Public Function ValuesContain(ByVal CheckText As String) As Boolean
        ' In Visual Basic, Nothing compares equal to "", so a Nothing input also returns False
        ' here.
        If CheckText = "" Then Return False

        If Me.Values Is Nothing OrElse Me.Values.Count = 0 Then Return False
        Dim CheckText2 As String = Trim(CheckText.ToLower)

        'Проверка на разбор слов
        Dim CheckText_Words As List(Of String) = Nothing
        ' The word list is built only when at least one value does not start with "~" and still
        ' contains a space after trimming. For example, Values {"foo bar"} builds it, but {"~foo
        ' bar", "baz"} does not, and Nothing is then passed below.
        If (Me.Values.FirstOrDefault(Function(m As String) Not m.StartsWith("~") AndAlso Trim(m).Contains(" "))) Is Nothing = False Then
            CheckText_Words = CommonMethods.GetTextWords(CheckText)
        End If

        For Each Str As String In Me.Values
            If Str = "" Then Continue For
            ' A "*" value matches any non-empty text. Empty values are skipped and never match.
            If Str = "*" Then
                Return True
            End If

            Dim SearchIn As String = Trim(Str.ToLower)

            ' Each value is tested in AutoMode, and the word list from above is passed along.
            If CommonMethods.TextSearchNew(CheckText2, SearchIn, CommonMethods.TextSearchNew_SearchMode.AutoMode, CheckText_Words) Then Return True
        Next

        Return False
    End Function
End Class

''' <summary>
''' Groups a rule's conditions, actions, metadata and schedule flag into one serialized object.
''' </summary>
<DataContract(Namespace:="Z")> _
Public Class _Rule2
    <DataMember> _
    Public Property ObjectType As _Rule2ObjectType
    <DataMember> _
    Public Property Conditions As List(Of _Rule2ConditionObject) = New List(Of _Rule2ConditionObject)
    <DataMember> _
    Public Property ConditionsMode As _Rule2ConditionMode
    <DataMember> _
    Public Property Actions As List(Of _Rule2Action) = New List(Of _Rule2Action)

    <DataMember> _
    Public Property RuleID As Integer
    <DataMember> _
    Public Property RuleName As String
    <DataMember> _
    Public Property RuleDescription As String
    <DataMember> _
    Public Property RaspCondition As Boolean
    <DataMember> _
    Public Property Rasp As List(Of _DayZ)
    <DataMember> _
    Public Property ProfileRulesID As Integer

    ''' <summary>
    ''' Builds an HTML label with the rule name in bold on the first line and the description after
    ''' a line break.
    ''' </summary>
    Public ReadOnly Property Rendered As String
        Get
            Return "<html><b>" & Me.RuleName & "</b><br>" & Me.RuleDescription
        End Get
    End Property
End Class

<DataContract(Namespace:="Z")> _
Public Class _UsersCloudServiceSettings
    <DataMember> Public Property MessageBlockDomain As String
    <DataMember> Public Property RecordChats As Boolean
    <DataMember> Public Property WebFilterExceptions As String
    <DataMember> Public Property RecordFiles As Boolean

    <DataMember> Public Social_WhatsApp As Boolean
    <DataMember> Public Social_Telegram As Boolean
    <DataMember> Public Social_YandexMail As Boolean
    <DataMember> Public Social_MailRu As Boolean
    <DataMember> Public Social_Gmail As Boolean
    <DataMember> Public Social_Skype As Boolean
    <DataMember> Public Social_Zoom As Boolean
    <DataMember> Public Social_Hangouts As Boolean
    <DataMember> Public Social_ICQ As Boolean
    <DataMember> Public Social_Facebook As Boolean
    <DataMember> Public Social_Vkontakte As Boolean
    <DataMember> Public Social_POP3 As Boolean
    <DataMember> Public Social_SMTP As Boolean
    <DataMember> Public Social_YandexDisk As Boolean
    <DataMember> Public Social_GoogleDrive As Boolean
    <DataMember> Public Social_DropMeFiles As Boolean
    <DataMember> Public Social_GoFileIo As Boolean
    ''' <summary>
    ''' Unlike FFilterExts, FFilterFolders and FShadowExts, this list has no initializer, so it
    ''' starts as Nothing.
    ''' </summary>
    <DataMember> Public SkipSSLDomainsList As List(Of String)

    <DataMember> Public Social_RoundCube As Boolean

    <DataMember> Public FFilterExts As List(Of String) = New List(Of String)
    <DataMember> Public FFilterCreate As Boolean
    <DataMember> Public FFilterRead As Boolean
    <DataMember> Public FFilterWrite As Boolean
    <DataMember> Public FFilterRenameMove As Boolean
    <DataMember> Public FFilterDelete As Boolean
    <DataMember> Public FFilterRemovable As Boolean
    <DataMember> Public FFilterShared As Boolean
    <DataMember> Public FFilterUserFolders As Boolean
    <DataMember> Public FFilterFolders As List(Of String) = New List(Of String)

    <DataMember> Public FShadowExts As List(Of String) = New List(Of String)
    <DataMember> Public FShadowMaxSize As Integer
    <DataMember> Public FShadowSaveEmpty As Boolean
    <DataMember> Public FShadowRemovableCopy As Boolean
    <DataMember> Public FShadowRemovableChanged As Boolean
    <DataMember> Public FShadowSharing As Boolean

    <DataMember> Public FFilterBlockRemovableRead As Boolean
    <DataMember> Public FFilterBlockRemovableWrite As Boolean
    <DataMember> Public OutdoingFileShare As Boolean

End Class

''' <summary>
''' Every read takes the shared read lock and every change takes the write lock, so lookups can run
''' at the same time while changes run alone.
''' </summary>
Public Class _UsersListClass
    Private cacheLock As New ReaderWriterLockSlim
    Private UsersList As New List(Of _UsersList2)

    Public Function GetUserIDByUserName(ByVal UserName As String) As Integer
        Try
            cacheLock.EnterReadLock()
            If UsersList Is Nothing OrElse UsersList.Count = 0 Then Return -1
            ' When exactly one user is cached, that user's ID is returned without comparing the
            ' name. GetUserIDBySID, GetRuleByUserID and GetUserSettingsByUserID do the same with
            ' their keys.
            If UsersList.Count = 1 Then Return UsersList(0).UserID

            ' The name comparison ignores case. Find returns the first match, so a duplicate added
            ' through Add is shadowed by the earlier entry.
            Dim FoundUser = UsersList.Find(Function(m As _UsersList2) m.UserName.ToLower = UserName.ToLower)
            If FoundUser IsNot Nothing Then Return FoundUser.UserID
        Finally
            cacheLock.ExitReadLock()
        End Try

        Return -1
    End Function

    Public Function GetUserIDBySID(ByVal SID As String) As Integer
        Try
            cacheLock.EnterReadLock()
            If UsersList Is Nothing OrElse UsersList.Count = 0 Then Return -1
            If UsersList.Count = 1 Then Return UsersList(0).UserID

            Dim FoundUser = UsersList.Find(Function(m As _UsersList2) m.SID = SID)
            If FoundUser IsNot Nothing Then Return FoundUser.UserID
        Finally
            cacheLock.ExitReadLock()
        End Try

        Return -1
    End Function
    Public Function GetRuleByUserID(ByVal UserID As Integer) As List(Of common._Rule2)
        ' A -1 from the ID lookups short-circuits to Nothing here, before any lock is taken. The
        ' list that comes back is the cached user's own Rules2 instance.
        If UserID = -1 Then Return Nothing
        Try
            cacheLock.EnterReadLock()
            If UsersList Is Nothing OrElse UsersList.Count = 0 Then Return Nothing
            If UsersList.Count = 1 Then Return UsersList(0).Rules2

            Dim FoundUser = UsersList.Find(Function(m As _UsersList2) m.UserID = UserID)
            If FoundUser IsNot Nothing Then Return FoundUser.Rules2
        Finally
            cacheLock.ExitReadLock()
        End Try

        Return Nothing
    End Function
    Public Function GetUserSettingsByUserID(ByVal UserID As Integer) As common._UsersCloudServiceSettings
        If UserID = -1 Then Return Nothing
        Try
            cacheLock.EnterReadLock()
            If UsersList Is Nothing OrElse UsersList.Count = 0 Then Return Nothing
            If UsersList.Count = 1 Then Return UsersList(0).UserSettings

            Dim FoundUser = UsersList.Find(Function(m As _UsersList2) m.UserID = UserID)
            If FoundUser IsNot Nothing Then Return FoundUser.UserSettings
        Finally
            cacheLock.ExitReadLock()
        End Try

        Return Nothing
    End Function

    Public Sub SetUsers(ByVal _Users As List(Of _UsersList2))
        Try
            cacheLock.EnterWriteLock()

            ' The cache is cleared before the input is checked, so a Nothing or empty list leaves
            ' it empty. Exit Sub and Return inside the Try still run the Finally, which releases
            ' the lock.
            UsersList.Clear()
            If _Users Is Nothing OrElse _Users.Count = 0 Then Exit Sub
            UsersList.AddRange(_Users)
        Finally
            cacheLock.ExitWriteLock()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the user without checking for an existing entry with the same ID, name or SID.
    ''' </summary>
    Public Sub Add(ByVal _User As _UsersList2)
        Try
            cacheLock.EnterWriteLock()
            UsersList.Add(_User)
        Finally
            cacheLock.ExitWriteLock()
        End Try

    End Sub
End Class
#End Region
