''' <summary>
''' Members travel under their property names in namespace "Z", so any rename changes the wire
''' format.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
Public Class usbExplorerClass
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property List As List(Of usbExplorerItem)
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMemberAttribute()>
    Public Property NumRecords As Integer

    ''' <summary>
    ''' Constructors do not run on deserialization, so a received object can still have List as
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        List = New List(Of usbExplorerItem)
    End Sub

    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class usbExplorerItem
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property ID As Integer
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DeviceID As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AliasID As Integer
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property AliasName As String
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property DateTime As Date
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property IsGroup As Boolean
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property GroupID As Integer

        ''' <summary>
        ''' The prefix keeps a device and a group that share an ID apart. For example, ID 5 gives
        ''' "item5" for a device and "group5" for a group.
        ''' </summary>
        Public ReadOnly Property IDForGrouping As String
            Get
                Select Case IsGroup
                    Case False
                        Return "item" & ID
                    Case True
                        Return "group" & ID
                End Select
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gives the key the parent group has under IDForGrouping. For example, GroupID 7 yields
        ''' "group7", matching the group with ID 7. Groups themselves, and GroupID 0, get Nothing.
        ''' </summary>
        Public ReadOnly Property GroupIDForGrouping As String
            Get
                If IsGroup = True Then Return Nothing
                If GroupID <> 0 Then Return "group" & GroupID
                Return Nothing
            End Get
        End Property

    End Class
End Class
