' Declares the shapes exchanged as data contracts under the shared namespace "Z" (file-filter
' results, profiles, timesheets, alias schedule settings and geo points), along with a few small
' WinForms helpers. The serializer matches types by contract name and namespace, so both ends of
' an exchange must keep "Z" and the member names unchanged. Nested lists are filled by callers and
' read back after deserialization. The helpers handle a borderless tool strip, combo box entries
' and a chart axis formatter that turns numeric seconds into a time string.
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Web
Imports HtmlAgilityPack
Imports System.DirectoryServices.AccountManagement
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json


<DataContract(Namespace:="Z")>
Public Class _FileFilterResult
    <DataMember> Public Property UserID As Integer
    <DataMember> Public Property ResultType As _FileFilterResultType
    <DataMember> Public Property RuleID As Integer
    <DataMember> Public Property StringParam1 As String
    <DataMember> Public Property [DateTime] As Date
    <DataMember> Public Property Body As Byte()
    <DataMember> Public Property Additional As _FileFilterNotifyAdditionalParam
    <DataMember> Public Property ProcessName As String
    <DataMember> Public Property VidPid As String
    ''' <summary>
    ''' Returns 0 both when Body is Nothing and when it is empty, because returning Nothing from an
    ''' Integer property yields the default value 0.
    ''' </summary>
    Public ReadOnly Property tmpLen() As Integer
        Get
            If Body Is Nothing Then Return Nothing
            Return Body.Length
        End Get
    End Property
End Class
<DataContract(Namespace:="Z")>
Public Class _ProfileItem
    <DataMember> Public Property IsDefault As Boolean
    <DataMember> Public Property ID As Integer
    <DataMember> Public Property Name As String
End Class
<DataContract(Namespace:="Z")>
Public Class _Profile
    ''' <summary>
    ''' DataContractSerializer does not run constructors or field initializers when it deserializes,
    ''' so this list and the other "As New List" members are Nothing if the incoming data leaves
    ''' them out.
    ''' </summary>
    <DataMember> Public ProfileItems As New List(Of _ProfileItem)
    <DataMember> Public Property ActiveID As Integer
End Class
Public Class MySR
    Inherits ToolStripSystemRenderer
    ''' <summary>
    ''' The override is left empty so the base renderer never draws the tool strip's outer border,
    ''' while the rest of the system-style rendering stays as it is.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
    End Sub
End Class
Public Class ComboboxItem
    Public Property Text As String
    Public Property Value As Object
    Public Property IsDefault As Boolean

    ''' <summary>
    ''' ComboBox displays an item through ToString, so Text is what the user sees while Value
    ''' carries the payload.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
Public Class ChartProductivityYAxisFormatter
    Implements IFormatProvider, ICustomFormatter

    ''' <summary>
    ''' Returns itself only when asked for ICustomFormatter; any other request gets Nothing, so the
    ''' framework falls back to its default formatting.
    ''' </summary>
    Public Function GetFormat(ByVal formatType As Type) As Object Implements IFormatProvider.GetFormat
        If formatType Is GetType(ICustomFormatter) Then
            Return Me
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' format1 and formatProvider are ignored. Any argument whose text parses as a Double is
    ''' converted to whole seconds before being turned into the label.
    ''' </summary>
    Public Function Format(ByVal format1 As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements ICustomFormatter.Format
        If arg Is Nothing Then Throw New ArgumentNullException("arg")
        Dim refarg As Double
        ' Text that is not numeric also raises ArgumentNullException, not a format exception, so
        ' callers catching by type see the same exception for both cases.
        If Not Double.TryParse(arg.ToString(), refarg) Then Throw New ArgumentNullException("arg")
        ' CLng uses banker's rounding: 90.5 becomes 90 and 91.5 becomes 92, so half-second values
        ' can move a label by one second.
        Return CommonMethods.TimeFromSeconds2(CLng(refarg)).ToString()
    End Function

End Class
<System.Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class ListViewTimeSheet
    <DataMember> Public Property [DateTime] As Date
    <DataMember> Public Property TimeFrom As Date
    <DataMember> Public Property TimeTo As Date
    ''' <summary>
    ''' Hidden has no DataMember attribute, so it is not serialized and comes back False after a
    ''' round trip.
    ''' </summary>
    Public Property Hidden As Boolean
End Class
<System.Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class ListViewTimeSheetAliases
    <DataMember> Public Property AliasName As String
    <DataMember> Public Property AliasID As Integer
    <DataMember> Public Property AliasType As Integer
    <DataMember> Public Property [ListView] As New List(Of ListViewTimeSheet)
    <DataMember> Public Property Settings As _AliasProfileSettings
    <DataMember> Public Property DornezoUsersID As Integer
End Class
<DataContract([Namespace]:="Z")>
Public Class _AliasProfileSettings
    <DataMember> Public ProfileName As String
    <DataMember> Public ProfileID As Integer
    <DataMember> Public Day1 As Boolean
    <DataMember> Public Day2 As Boolean
    <DataMember> Public Day3 As Boolean
    <DataMember> Public Day4 As Boolean
    <DataMember> Public Day5 As Boolean
    <DataMember> Public Day6 As Boolean
    <DataMember> Public Day7 As Boolean
    <DataMember> Public Day1WorkingTime As String
    <DataMember> Public Day2WorkingTime As String
    <DataMember> Public Day3WorkingTime As String
    <DataMember> Public Day4WorkingTime As String
    <DataMember> Public Day5WorkingTime As String
    <DataMember> Public Day6WorkingTime As String
    <DataMember> Public Day7WorkingTime As String
    <DataMember> Public Day1BreakTime As String
    <DataMember> Public Day2BreakTime As String
    <DataMember> Public Day3BreakTime As String
    <DataMember> Public Day4BreakTime As String
    <DataMember> Public Day5BreakTime As String
    <DataMember> Public Day6BreakTime As String
    <DataMember> Public Day7BreakTime As String
    <DataMember> Public Day1Hours As Decimal
    <DataMember> Public Day2Hours As Decimal
    <DataMember> Public Day3Hours As Decimal
    <DataMember> Public Day4Hours As Decimal
    <DataMember> Public Day5Hours As Decimal
    <DataMember> Public Day6Hours As Decimal
    <DataMember> Public Day7Hours As Decimal
    <DataMember> Public AllowedDelay As Integer
    ''' <summary>
    ''' This member is a property while its neighbours are fields; the serializer handles both, but
    ''' the missing-initializer rule above applies here as well.
    ''' </summary>
    <DataMember> Property DaysOff As New List(Of _DaysOff)
    <DataMember> Public GMTOffset As Integer
End Class
<System.Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class TypeTimeSheet
    <DataMember> Public Property TotalRecords As Integer
    <DataMember> Public Property StartFrom As Integer
    <DataMember> Public Property NumRecords As Integer
    <DataMember> Public Property [Aliases] As New List(Of ListViewTimeSheetAliases)
End Class
<System.Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class _GeoMap
    <DataMember> Public Users As New List(Of _GeoMapUser)
    <DataContract([Namespace]:="Z")>
    Public Class _GeoMapUser
        <DataMember> Public Property UserID As Integer
        <DataMember> Public Property AliasName As String
        <DataMember> Public Property GeoList As New List(Of _UserGeoPoint)
        <DataMember> Public Property Color1 As Color
        <DataContract([Namespace]:="Z")>
        Public Class _UserGeoPoint
            <DataMember> Public Latitude As Double
            <DataMember> Public Longitude As Double
            <DataMember> Public City As String
            <DataMember> Public DateTime1 As Date
        End Class
    End Class

    ''' <summary>
    ''' The class carries no DataContract attribute. Unlike _GeoMapUser, it holds one point per item
    ''' together with the alias and colour, so it suits flat lists rather than the grouped per-user
    ''' form.
    ''' </summary>
    Public Class _UserGeoItem
        Public Property AliasID As Integer
        Public Property AliasName As String
        Public Latitude As Double
        Public Longitude As Double
        Public City As String
        Public DateTime1 As Date
        Public Color1 As Color
    End Class
End Class
