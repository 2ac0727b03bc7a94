Imports System.Runtime.Serialization

<DataContract([Namespace]:="Z")>
Public Class ViewerUsersClass
    ''' <summary>
    ''' This list has no initializer, so a new instance holds Nothing until a list is assigned.
    ''' </summary>
    <DataMember()>
    Public Property Items As List(Of ItemClass)
    <DataContract([Namespace]:="Z")>
    Public Class ItemClass
        ''' <summary>
        ''' Checked is not serialized and arrives False.
        ''' </summary>
        Public Property Checked As Boolean
        <DataMember()>
        Public Property NameInner As String
        Public ReadOnly Property Name As String
            Get
                ' A Type outside the three members leaves StrResult unassigned, so Name is
                ' Nothing.
                Dim StrResult As String
                Select Case Type
                    Case ItemType.AllUsers
                        StrResult = "Все пользователи"
                    Case ItemType.Group
                        ' A group named Sales with 4 users shows as "Sales (4)".
                        StrResult = NameInner & " (" & GroupUsersCount & ")"
                    Case ItemType.User
                        StrResult = NameInner
                End Select
                Return StrResult
            End Get
        End Property
        <DataMember()>
        Public Property ID As Integer 'UserID или GroupID
        <DataMember()>
        Public Property GroupUsersCount As Integer
        <DataMember()>
        Public Property Type As ItemType
        <DataMember()>
        Public Property GroupID As Integer
    End Class
    <DataContract([Namespace]:="Z")>
    Public Enum ItemType
        <EnumMember()> AllUsers
        <EnumMember()> Group
        <EnumMember()> User
    End Enum
End Class
