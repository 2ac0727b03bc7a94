' Carries a set of independent on/off permission flags, one per area of the program, as a WCF data
' contract with no logic of its own. Callers set or read the flags, and the serializer moves them
' across the wire. Each flag starts as False, and a flag missing from incoming data stays False.
Imports System.Runtime.Serialization

''' <summary>
''' The contract namespace "Z" and the property names become the serialized element names, so both
''' sides must match; renaming a property breaks exchange with peers built on the old contract.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _AdditionalUserRolesObjects
    <DataMember()> Public Property Activity As Boolean
    <DataMember()> Public Property Applications As Boolean
    <DataMember()> Public Property Websites As Boolean
    <DataMember()> Public Property Keystrokes As Boolean
    <DataMember()> Public Property SearchQueries As Boolean
    <DataMember()> Public Property Screenshots As Boolean
    <DataMember()> Public Property ChatsAndMail As Boolean
    <DataMember()> Public Property Clipboard As Boolean
    <DataMember()> Public Property Webcam As Boolean
    <DataMember()> Public Property Files As Boolean
    <DataMember()> Public Property Prints As Boolean
    <DataMember()> Public Property Online As Boolean
    <DataMember()> Public Property Risks As Boolean
    <DataMember()> Public Property Productivity As Boolean
    <DataMember()> Public Property Alerts As Boolean
    <DataMember()> Public Property TimeSheet As Boolean
    <DataMember()> Public Property Users As Boolean
    <DataMember()> Public Property Settings As Boolean
    <DataMember()> Public Property Reports As Boolean
    <DataMember()> Public Property Dashboard As Boolean
    <DataMember()> Public Property GlobalSearch As Boolean
    <DataMember()> Public Property IsAdditionalUser As Boolean
    <DataMember()> Public Property ReadOnlyMode As Boolean
    <DataMember()> Public Property Chrono As Boolean
    <DataMember()> Public Property Passwords As Boolean
    <DataMember()> Public Property Geo As Boolean
    <DataMember()> Public Property DayStructure As Boolean
    <DataMember()> Public Property Analytics As Boolean
    <DataMember()> Public Property InstallUtility As Boolean
End Class
