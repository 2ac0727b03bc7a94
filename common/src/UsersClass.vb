''' <summary>
''' Describes a serializable list of users and groups that share one item type, with IsGroup
''' deciding which kind an item is. Besides the stored profile, activity and grouping fields, each
''' item exposes computed strings for display and for linking items into a parent-child grouping.
''' IDForGrouping names the item itself, and GroupIDForGrouping names the group a user belongs to.
''' Both use the same prefix scheme, so the keys match. The computed properties and Checked carry no
''' DataMember attribute, so only the stored fields cross the serializer.
''' </summary>
<System.Runtime.Serialization.DataContract (Namespace:="Z")>
Public Class UsersClass
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class UsersItem
        <System.Runtime.Serialization.DataMember()>
        Public Property ID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property Name As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ComputerName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property LastActivityTime As DateTime
        <System.Runtime.Serialization.DataMember()>
        Public Property IsBlocked As Boolean
        <System.Runtime.Serialization.DataMember()>
        Public Property Version As String
        <System.Runtime.Serialization.DataMember()>
        Public Property IP As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileSettingsName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileSettingsID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileRulesName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileRulesID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileTimeTableName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileTimeTableID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property IsGroup As Boolean
        <System.Runtime.Serialization.DataMember()>
        Public Property GroupID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property GroupSortIndex As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property ComputerGuid As String
        <System.Runtime.Serialization.DataMember()>
        Public Property MergeID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property UserName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileSettingsIsDefault As Boolean
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileRulesIsDefault As Boolean
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileTimeTableIsDefault As Boolean
        <System.Runtime.Serialization.DataMember()>
        Public Property LastActivityTimeString As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileComputerName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileComputerID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property ProfileComputerIsDefault As Integer

        ''' <summary>
        ''' Gives the Russian yes or no text for a user's blocked state, and an empty string for a
        ''' group, so a group row shows blank whatever its IsBlocked value.
        ''' </summary>
        Public ReadOnly Property IsBlockedString As String
            Get
                If Not IsGroup Then
                    If IsBlocked Then
                        Return "Да"
                    Else
                        Return "Нет"
                    End If
                Else
                    Return ""
                End If
            End Get
        End Property

        ''' <summary>
        ''' Prefixing the kind keeps keys distinct when users and groups share numeric IDs: a user
        ''' with ID 5 yields user5 and a group with ID 5 yields group5.
        ''' </summary>
        Public ReadOnly Property IDForGrouping As String
            Get
                Select Case IsGroup
                    Case False
                        Return "user" & ID
                    Case True
                        Return "group" & ID
                End Select
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' A user with GroupID 3 gets group3, which equals IDForGrouping of the group item with ID
        ''' 3. A GroupID of 0 yields Nothing, and any group item yields Nothing, so groups never get
        ''' a parent key.
        ''' </summary>
        Public ReadOnly Property GroupIDForGrouping As String
            Get
                If Not IsGroup Then
                    If GroupID <> 0 Then
                        Return "group" & GroupID
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If

            End Get
        End Property
        ''' <summary>
        ''' Not a data member, so this flag is never sent and is False on every deserialized item.
        ''' </summary>
        Public Property Checked As Boolean

    End Class
    <System.Runtime.Serialization.DataMember()>
    Public Property List As New List(Of UsersItem)
End Class
