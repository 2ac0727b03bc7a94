''' <summary>
''' Holds a serializable result set of per-user day rows plus separate day comments, under data
''' contract namespace Z. Each Users entry nests its own DayItem list. Comments are flat RaspComment
''' rows keyed by date and AliasID rather than nested under a user. Only members marked DataMember
''' cross a DataContractSerializer, so TypeList and its detail types stay in the local process.
''' </summary>
<System.Runtime.Serialization.DataContract (Namespace:="Z")>
Public Class RaspClass
    <System.Runtime.Serialization.DataMember()>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMember()>
    Public Property NumRecords As Integer

    ''' <summary>
    ''' The initializer runs only on construction. DataContractSerializer builds objects without
    ''' running initializers, so after deserialization this list is Nothing when the payload omits
    ''' it; the same holds for the other initialized lists here.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()>
    Public Property Users As New List(Of UsersItem)

    <System.Runtime.Serialization.DataMember()>
    Public Property Comments As New List(Of RaspComment)


    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class UsersItem
        <System.Runtime.Serialization.DataMember()>
        Public Property AliasName As String
        <System.Runtime.Serialization.DataMember()>
        Public Property AliasID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property List As List(Of DayItem) = New List(Of DayItem)()
        <System.Runtime.Serialization.DataMember()>
        Public Property Settings As _AliasProfileSettings
        ''' <summary>
        ''' Friend rather than Public, yet DataContractSerializer still reads and writes it, because
        ''' the attribute, not visibility, decides membership in the contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMember()>
        Friend Property DornezoUsersID As Integer
    End Class

    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class DayItem

        <System.Runtime.Serialization.DataMember()>
        Public Property DateValue As Date
        <System.Runtime.Serialization.DataMember()>
        Public Property TimeFrom As Date
        <System.Runtime.Serialization.DataMember()>
        Public Property TimeTo As Date
        <System.Runtime.Serialization.DataMember()>
        Public Property Comment As String
        <System.Runtime.Serialization.DataMember()>
        Public Property FixDayStart As String
        <System.Runtime.Serialization.DataMember()>
        Public Property FixDayEnd As String
        <System.Runtime.Serialization.DataMember()>
        Public Property FixHours As String
        <System.Runtime.Serialization.DataMember()>
        Public Property FixVacation As Boolean

        ''' <summary>
        ''' Has no DataMember attribute, so it is dropped when serialized, and on a deserialized
        ''' DayItem it is Nothing because the initializer is skipped.
        ''' </summary>
        Public Property TypeList As List(Of DayItemDetails) = New List(Of DayItemDetails)()

        ''' <summary>
        ''' Values are explicit and non-contiguous, so a cast of a stored integer such as 3 yields
        ''' an unnamed value rather than failing.
        ''' </summary>
        Public Enum DayType
            Normal = 0
            Lateness = 2
            EarlyCare = 4
            Progul = 5
            OverTime = 7
            Holiday = 10
        End Enum

        Public Class DayItemDetails
            Public Property [Type] As DayType
            Public Property DifferenceMinutes As Integer
        End Class

    End Class

    <System.Runtime.Serialization.DataContractAttribute(Namespace:="Z")>
    Public Class RaspComment
        <System.Runtime.Serialization.DataMember()>
        Public Property DateValue As Date
        <System.Runtime.Serialization.DataMember()>
        Public Property AliasID As Integer
        <System.Runtime.Serialization.DataMember()>
        Public Property Comment As String
        <System.Runtime.Serialization.DataMember()>
        Public Property DayStart As String
        <System.Runtime.Serialization.DataMember()>
        Public Property DayEnd As String
        <System.Runtime.Serialization.DataMember()>
        Public Property Hours As String
        <System.Runtime.Serialization.DataMember()>
        Public Property IsVacation As Boolean
    End Class
End Class
