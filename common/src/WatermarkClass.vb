Imports System.Runtime.Serialization

''' <summary>
''' Rules starts empty, but deserialization skips initializers, so a payload without Rules leaves it
''' Nothing.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class WatermarkClass
    <DataMember()>
    Public Property Enabled As Boolean
    <DataMember()>
    Public Property ControlText As String
    'Текст выводится с указанным интервалом ControlText
    <DataMember()>
    Public Property IntervalHor As Integer
    <DataMember()>
    Public Property IntervalVert As Integer
    <DataMember()>
    Public Property TextOpacity As Integer
    <DataMember()>
    Public Property TextHtmlColor1 As String
    <DataMember()>
    Public Property TextHtmlColor2 As String
    <DataMember()>
    Public Property TextAngle As Integer
    <DataMember()>
    Public Property FontSize As Integer
    <DataMember()>
    Public Property Rules As New List(Of RulesClass)
    <DataContract([Namespace]:="Z")>
    Public Class RulesClass
        <DataMember()>
        Public Property Mode As WatermarkMode
        <DataMember()>
        Public Property TextValue As String
    End Class
    <DataContract([Namespace]:="Z")>
    Public Enum WatermarkMode
        ''' <summary>
        ''' These values are fixed explicitly, so a new rule defaults to Always.
        ''' </summary>
        <EnumMember()> Always = 0
        <EnumMember()> ProgramName = 1
        <EnumMember()> URL = 2
        <EnumMember()> WindowTitle = 3
    End Enum
End Class
