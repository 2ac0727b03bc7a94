' Defines the data-contract types that carry activity-tracking results between parts of the
' program. All of them share the contract namespace "Z". TypeChrono holds a timeline of
' ListviewChrono entries, and each entry owns a list of ListviewChronoInner detail rows from which
' it builds HTML summaries. It uses CommonMethods for paths, icon names and time formatting.
' ListviewActivity represents a list row that can nest further rows. _ChartDataTable groups
' _ChartDataTableInner records into four lists, and _SingleScreenshot wraps one image.
Imports System.Drawing
Imports System.Runtime.Serialization

''' <summary>
''' Root container for a chronological log. Only members marked DataMember are serialized under the
''' "Z" namespace. Renaming that namespace or these members changes the contract and stops earlier
''' serialized data from matching.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class TypeChrono
    ''' <summary>
    ''' DataContractSerializer does not run constructors or field initializers on deserialization.
    ''' If the data lacks this member, the list can therefore be Nothing instead of empty.
    ''' </summary>
    <DataMemberAttribute()> Public Property ListView As New List(Of ListviewChrono)
End Class
''' <summary>
''' One detail row under a ListviewChrono entry. ActiveTime is in seconds, as it is passed to
''' SecondsToHHMMSS2. URL is only rendered when the parent entry is a website.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class ListviewChronoInner
    <DataMemberAttribute()> Public Property Marker As String
    <DataMemberAttribute()> Public Property ActiveTime As Integer
    <DataMemberAttribute()> Public Property InactiveTime As Integer
    <DataMemberAttribute()> Public Property WindowTitle As String
    <DataMemberAttribute()> Public Property URL As String
    <DataMemberAttribute()> Public Property GroupID As String
End Class
''' <summary>
''' One timeline entry for an application or website. Its totals are stored values, and nothing here
''' sums them from DetailedChrono.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class ListviewChrono
    <DataMemberAttribute()> Public Property Activity As String
    <DataMemberAttribute()> Public Property ActivityID As Integer
    <DataMemberAttribute()> Public Property IsWebsite As Boolean
    <DataMemberAttribute()> Public Property DateTime As Date
    <DataMemberAttribute()> Public Property DetailedChrono As New List(Of ListviewChronoInner)
    <DataMemberAttribute()> Public Property ActiveTime As Integer
    <DataMemberAttribute()> Public Property InactiveTime As Integer
    <DataMemberAttribute()> Public Property ActivityAppPath As String
    <DataMemberAttribute()> Public Property AliasName As String
    ''' <summary>
    ''' Drops the time of day so entries can be grouped or compared by calendar day. It is not a
    ''' data member, so it is recomputed after deserialization.
    ''' </summary>
    Public ReadOnly Property DateTimeDate As Date
        Get
            Return DateTime.Date
        End Get
    End Property
    ''' <summary>
    ''' Returns a fixed caption that is the same for every instance, so a column bound to it shows
    ''' constant text.
    ''' </summary>
    Public ReadOnly Property ColDayViewer As String
        Get
            Return "Просмотр дня"
        End Get
    End Property
    ''' <summary>
    ''' Builds a markup summary. It starts with "&lt;html&gt;", then an optional cached icon, then
    ''' the bold activity name, then one indented line per detail row in list order. With an empty
    ''' DetailedChrono, only the header is returned.
    ''' </summary>
    Public ReadOnly Property DetailedChronoHTML As String
        Get
            Dim retString As String = "<html>"
            Dim sIcon As String = ""
            ' Websites look up the cached icon by Activity, and applications by ActivityAppPath.
            ' The name is passed through GetValidIconName first, and the img tag is added only if
            ' that PNG already exists under AppData\Cache.
            If IsWebsite Then
                Dim sIconPath As String = CommonMethods.GetAppDataPath & "\Cache\Icon_" & CommonMethods.GetValidIconName(Activity) & ".png"
                If IO.File.Exists(sIconPath) Then sIcon = "<img src=" & sIconPath & ">"
            Else
                Dim sIconPath As String = CommonMethods.GetAppDataPath & "\Cache\Icon_" & CommonMethods.GetValidIconName(ActivityAppPath) & ".png"
                If IO.File.Exists(sIconPath) Then sIcon = "<img src=" & sIconPath & ">"
            End If

            ' Only < and > are escaped here, so an activity "a<b" is shown as "a&lt;b" while & and
            ' quotes pass through unchanged.
            retString = retString & sIcon & " <b>" & Activity.Replace("<", "&lt;").Replace(">", "&gt;") & "</b><br><br>"
            For Each X In DetailedChrono
                Dim sTitle As String = ""
                If IsWebsite Then
                    ' The href is fully HtmlEncoded. The visible text is WindowTitle, or the URL
                    ' when the title is empty, and gets only the < > escaping.
                    sTitle = "<a href='" & System.Web.HttpUtility.HtmlEncode(X.URL) & "'>" & IIf(X.WindowTitle <> "", X.WindowTitle, X.URL).Replace("<", "&lt;").Replace(">", "&gt;") & "</a>"
                Else
                    sTitle = X.WindowTitle.Replace("<", "&lt;").Replace(">", "&gt;")
                End If
                ' Each row is five non-breaking spaces, then a grey time stamp, then the title in
                ' black. The colours use <color=r,g,b> tags rather than HTML styling. For
                ' ActiveTime 75, the brackets hold whatever SecondsToHHMMSS2(75, False) returns.
                retString = retString & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & "<color= 128, 128, 128>" & "[" & CommonMethods.SecondsToHHMMSS2(X.ActiveTime, False) & "]" & "<color=0,0,0> " & sTitle & "<br>"
            Next
            Return retString
        End Get
    End Property
    ''' <summary>
    ''' Plain variant of DetailedChronoHTML, with no &lt;html&gt; prefix, no icon and no colour
    ''' tags. Titles here are fully HtmlEncoded, so &amp; and quotes are escaped too.
    ''' </summary>
    Public ReadOnly Property DetailedChronoNoHTML As String
        Get
            ' The result begins with the space.
            Dim retString As String = " <b>" & Activity.Replace("<", "&lt;").Replace(">", "&gt;") & "</b><br><br>"
            For Each X In DetailedChrono
                Dim sTitle As String = ""
                If IsWebsite Then
                    ' For websites, both the link target and the link text are the encoded URL,
                    ' and WindowTitle is ignored.
                    sTitle = "<a href='" & System.Web.HttpUtility.HtmlEncode(X.URL) & "'>" & System.Web.HttpUtility.HtmlEncode(X.URL) & "</a>"
                Else
                    sTitle = System.Web.HttpUtility.HtmlEncode(X.WindowTitle)
                End If
                retString = retString & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & "[" & CommonMethods.SecondsToHHMMSS2(X.ActiveTime, False) & "]" & " " & sTitle & "<br>"
            Next
            Return retString
        End Get
    End Property

End Class

''' <summary>
''' Row model for activity lists. DetailedActivity nests child rows of the same type, allowing a
''' tree.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class ListviewActivity

    Private _ColNaim As String
    Private _ColActive As String
    Private _ColInactive As String
    Private _Tag As Long
    Private _Icon As Integer
    Private _AppIcon As Bitmap
    Private _IsWebsite As Boolean
    Private _ColScreenTime As String
    Private _ColScreenID As String
    ''' <summary>
    ''' This property carries no DataMember, so it is not serialized and reads False after
    ''' deserialization.
    ''' </summary>
    Public Property noUpdate As Boolean
    <DataMemberAttribute()> Public Property AppPath As String
    ''' <summary>
    ''' This flag is stored separately, and nothing in this class sets it from the contents of
    ''' DetailedActivity.
    ''' </summary>
    <DataMemberAttribute()> Public Property DetailedActivityExists As Boolean
    <DataMemberAttribute()> Public Property DetailedActivity As New List(Of ListviewActivity)
    Private _ColCategory As String
    Private _InnerCategory As New _ListViewActivityCategory
    <DataMemberAttribute()> Public Property WebsiteOrAppID As Integer
    <DataMemberAttribute()> Public Property Marker As String
    <DataMemberAttribute()> Public Property AliasName As String
    <DataMemberAttribute()> Public Property AliasType As _AliasTYpe
    <DataMemberAttribute()> Public Property AliasID As Integer
    ''' <summary>
    ''' These are public fields, not properties, but DataMember still includes them in the contract.
    ''' The constructor does not set them, so they start at 0.
    ''' </summary>
    <DataMemberAttribute()> Public sActiveTime As Integer
    <DataMemberAttribute()> Public sInactiveTime As Integer
    <DataMemberAttribute()> Public Property GroupID As String
    ''' <summary>
    ''' Naim and sMarker are trimmed before they are stored, so "  Editor " becomes "Editor".
    ''' ColIcon, ColCategory and the detailed list keep their defaults.
    ''' </summary>
    Public Sub New(ByVal sMarker As String, ByVal Naim As String _
                   , ByVal Active As String, ByVal Inactive As String _
                   , ByVal Tag As Long, ByVal sAppIcon As Bitmap, ByVal sIsWebsite As Boolean, ByVal sColScreenTime As Date, ByVal sGroupID As String, ByVal sWebsiteOrAppID As Integer _
                   , ByVal _AliasName As String, ByVal _AliasType As _AliasTYpe, ByVal _AliasID As Integer, ByVal _AppPath As String)
        ColNaim = Trim(Naim)
        ColActive = Active
        ColInactive = Inactive
        ColTag = Tag
        AppIcon = sAppIcon
        IsWebsite = sIsWebsite
        WebsiteOrAppID = sWebsiteOrAppID
        Marker = Trim(sMarker)
        AliasName = _AliasName
        AliasType = _AliasType
        AliasID = _AliasID
        AppPath = _AppPath
        GroupID = sGroupID
    End Sub
    <DataMemberAttribute()> Public Property InnerCategory As _ListViewActivityCategory
        Get
            Return _InnerCategory
        End Get
        Set(ByVal value As _ListViewActivityCategory)
            _InnerCategory = value
        End Set
    End Property
    <DataMemberAttribute()> Public Property ColCategory As String
        Get
            Return _ColCategory
        End Get
        Set(ByVal value As String)
            _ColCategory = value
        End Set
    End Property

    <DataMemberAttribute()> Public Property IsWebsite As Boolean
        Get
            Return _IsWebsite
        End Get
        Set(ByVal value As Boolean)
            _IsWebsite = value
        End Set
    End Property

    <DataMemberAttribute()> Public Property AppIcon As Bitmap
        Get
            Return _AppIcon
        End Get
        Set(ByVal value As Bitmap)
            _AppIcon = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by _Icon. It is not set by the constructor and starts at 0.
    ''' </summary>
    <DataMemberAttribute()> Public Property ColIcon As Integer
        Get
            Return _Icon
        End Get
        Set(ByVal value As Integer)
            _Icon = value
        End Set
    End Property

    <DataMemberAttribute()> Public Property ColTag As Long
        Get
            Return _Tag
        End Get
        Set(ByVal value As Long)
            _Tag = value
        End Set
    End Property

    <DataMemberAttribute()> Public Property ColNaim As String
        Get
            Return _ColNaim
        End Get
        Set(ByVal value As String)
            _ColNaim = value
        End Set
    End Property
    <DataMemberAttribute()> Public Property ColActive As String
        Get
            Return _ColActive
        End Get
        Set(ByVal value As String)
            _ColActive = value
        End Set
    End Property
    <DataMemberAttribute()> Public Property ColInactive As String
        Get
            Return _ColInactive
        End Get
        Set(ByVal value As String)
            _ColInactive = value
        End Set
    End Property
End Class
''' <summary>
''' One chart record. TotalTime is stored, not computed from ActiveTime and InactiveTime, so callers
''' must keep the three consistent.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class _ChartDataTableInner
    <DataMemberAttribute()> Public Property Name As String
    <DataMemberAttribute()> Public Property ActiveTime As Integer
    <DataMemberAttribute()> Public Property InactiveTime As Integer
    <DataMemberAttribute()> Public Property TotalTime As Integer
    <DataMemberAttribute()> Public Property IsWebsite As Boolean
    <DataMemberAttribute()> Public Property MarkedColor As String
    <DataMemberAttribute()> Public Property AliasName As String
    <DataMemberAttribute()> Public Property Marker As String
    <DataMemberAttribute()> Public Property InnerCategory As _ListViewActivityCategory
    ''' <summary>
    ''' Icon and ProductivityType have no DataMember, so a serialized record loses them.
    ''' </summary>
    Public Property Icon As Bitmap
    <DataMemberAttribute()> Public Property NameDetailed As String
    Public Property ProductivityType As _Productivity
    ''' <summary>
    ''' Despite the name, this returns a TimeSpan built by TimeFromSeconds2 from the seconds count,
    ''' not a string. It is derived on each read and not serialized.
    ''' </summary>
    Public ReadOnly Property ActiveTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(ActiveTime)
        End Get
    End Property
    Public ReadOnly Property InactiveTimeString As TimeSpan
        Get
            Return CommonMethods.TimeFromSeconds2(InactiveTime)
        End Get
    End Property
End Class
''' <summary>
''' Holds the same record type in four separate lists, for activities, websites, users and
''' categories, so each chart reads its own list.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class _ChartDataTable
    <DataMemberAttribute()> Public Property RecordsActivity As New List(Of _ChartDataTableInner)
    <DataMemberAttribute()> Public Property RecordsWebsites As New List(Of _ChartDataTableInner)
    <DataMemberAttribute()> Public Property RecordsUsers As New List(Of _ChartDataTableInner)
    <DataMemberAttribute()> Public Property RecordsCategories As New List(Of _ChartDataTableInner)
End Class
''' <summary>
''' Wraps a single Bitmap so one image can travel as a data contract.
''' </summary>
<DataContractAttribute(Namespace:="Z")>
Public Class _SingleScreenshot
    <DataMemberAttribute()> Public Property Img As Bitmap
End Class
