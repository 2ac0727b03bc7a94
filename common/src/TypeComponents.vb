Imports System.Runtime.Serialization

''' <summary>
''' DataContractSerializer does not run initializers when reading, so a list missing from incoming
''' data stays Nothing instead of empty.
''' </summary>
<DataContract(Namespace:="Z")> Public Class _HWInfo
    ''' <summary>
    ''' Each list starts empty when an object is built in code, so the collecting side can call Add
    ''' on it without creating the list first.
    ''' </summary>
    <DataMember> Public Property HDD As List(Of HDDInfo) = New List(Of HDDInfo)()
    <DataMember> Public Property RAM As List(Of RAMInfo) = New List(Of RAMInfo)()
    <DataMember> Public Property CPU As List(Of CPUInfo) = New List(Of CPUInfo)()
    <DataMember> Public Property Video As List(Of VideoInfo) = New List(Of VideoInfo)()
    <DataMember> Public Property Audio As List(Of AudioInfo) = New List(Of AudioInfo)()
End Class

''' <summary>
''' Every contract here uses namespace Z with its class name as the contract name, so renaming a
''' class or changing the namespace breaks matching with data written under the old names.
''' </summary>
<DataContract(Namespace:="Z")> Public Class VideoInfo
    <DataMember> Public Property Name As String
    <DataMember> Public Property DeviceID As String
    <DataMember> Public Property AdapterRAM As String
End Class

<DataContract(Namespace:="Z")> Public Class AudioInfo
    <DataMember> Public Property ProductName As String
    <DataMember> Public Property Manufacturer As String
End Class

<DataContract(Namespace:="Z")> Public Class HDDInfo
    <DataMember> Public Property Model As String
    <DataMember> Public Property SerialNumber As String
    ''' <summary>
    ''' Sizes and capacities are kept as strings, so they must be parsed before any arithmetic.
    ''' </summary>
    <DataMember> Public Property Size As String
    <DataMember> Public Property Manufacturer As String
End Class

<DataContract(Namespace:="Z")> Public Class RAMInfo
    <DataMember> Public Property Capacity As String
    <DataMember> Public Property Manufacturer As String
    <DataMember> Public Property SerialNumber As String
End Class

<DataContract(Namespace:="Z")> Public Class CPUInfo
    <DataMember> Public Property Name As String
    <DataMember> Public Property ProcessorId As String

    <DataMember> Public Property Manufacturer As String
    ''' <summary>
    ''' The core count also travels as text, so it must be parsed before being summed or compared.
    ''' </summary>
    <DataMember> Public Property NumberOfCores As String
End Class
''' <summary>
''' Wraps one machine's hardware lists together with its computer name and a date and time value.
''' </summary>
<DataContract(Namespace:="Z")> Public Class TypeComponents
    <DataMember> Public Property HWInfo As _HWInfo = New _HWInfo
    <DataMember> Public Property ComputerName As String
    ''' <summary>
    ''' A default DateTime here is still written out when serialized, as the minimum date, rather
    ''' than being left out.
    ''' </summary>
    <DataMember> Public Property DateTime As DateTime
End Class
