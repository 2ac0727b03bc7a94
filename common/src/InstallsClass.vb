''' <summary>
''' Data contract for a page of install and uninstall records: the outer class carries paging counts
''' next to a list of items, and both classes serialize under the "Z" namespace. ModeString is not a
''' data member, so it is never serialized and is derived on each side from Mode.
''' </summary>
<System.Runtime.Serialization.DataContract([Namespace]:="Z")>
Public Class InstallsClass
    <System.Runtime.Serialization.DataContract([Namespace]:="Z")>
    Public Class InstallsItem
        <System.Runtime.Serialization.DataMember>
        Public Property Marker As String

        <System.Runtime.Serialization.DataMember>
        Public Property ID As Integer

        <System.Runtime.Serialization.DataMember>
        Public Property IsComputer As Boolean

        <System.Runtime.Serialization.DataMember>
        Public Property DateTime As DateTime

        <System.Runtime.Serialization.DataMember>
        Public Property Mode As Integer
        ''' <summary>
        ''' Mode 0 gives "Install" and 1 gives "Uninstall"; any other value matches no case, so the
        ''' getter returns Nothing.
        ''' </summary>
        Public ReadOnly Property ModeString
            Get
                Select Case Mode
                    Case 0
                        Return "Install"
                    Case 1
                        Return "Uninstall"
                End Select
            End Get
        End Property

        <System.Runtime.Serialization.DataMember>
        Public Property AliasName As String

        <System.Runtime.Serialization.DataMember>
        Public Property AliasID As Integer

        <System.Runtime.Serialization.DataMember>
        Public Property Name As String

        <System.Runtime.Serialization.DataMember>
        Public Property Version As String

        <System.Runtime.Serialization.DataMember>
        Public Property Publisher As String

        <System.Runtime.Serialization.DataMember>
        Public Property Uninstall As String

        <System.Runtime.Serialization.DataMember>
        Public Property [GUID] As String
    End Class

    ''' <summary>
    ''' Nothing in this class keeps TotalRecords, StartFrom or NumRecords in step with List.Count.
    ''' </summary>
    <System.Runtime.Serialization.DataMember>
    Public Property TotalRecords As Integer

    <System.Runtime.Serialization.DataMember>
    Public Property StartFrom As Integer

    <System.Runtime.Serialization.DataMember>
    Public Property NumRecords As Integer

    ''' <summary>
    ''' New instances start with an empty list; DataContractSerializer skips this initializer when
    ''' deserializing, so List comes only from the payload.
    ''' </summary>
    <System.Runtime.Serialization.DataMember>
    Public Property List As New List(Of InstallsItem)
End Class
