Imports System.Runtime.Serialization

<DataContract(Namespace:="Z")>
Public Class _UsersGroups
    ''' <summary>
    ''' Both lists start empty only when the object is constructed.
    ''' </summary>
    <DataMember()> Public Property Groups2 As New List(Of ListviewDashboardGroups2)

    <DataMember()> Public Property Users2 As New List(Of ListviewDashboardUsers)
End Class
