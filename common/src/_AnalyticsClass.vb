Imports System.Drawing
Imports System.Runtime.Serialization

''' <summary>
''' Namespace "Z" and these property names form the serialized contract, so other components must
''' use the same ones.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class AnalyticsDiscipClass
    <DataMember()>
    Public Property LatenessAndEarlyCare As New List(Of AnalyticsClass1)
    <DataMember()>
    Public Property OverTime As New List(Of AnalyticsClass1)
    <DataMember()>
    Public Property TotalRecords As Integer
    <DataMember()>
    Public Property StartFrom As Integer
    <DataMember()>
    Public Property NumRecords As Integer
End Class
<DataContract([Namespace]:="Z")>
Public Class AnalyticsClass1
    Public ReadOnly Property ComparsionDifference As Integer
        Get
            ' Percent change from the average, rounded to Integer: Value 15 and ValueAvg 10 give
            ' 50. A ValueAvg of 0 or below divides by 1, so Value 3 over 0 gives 300.
            Return ((Value - ValueAvg) / IIf(ValueAvg > 0, ValueAvg, 1)) * 100
        End Get
    End Property
    ''' <summary>
    ''' LastWidth, _ComparsionImage and Mode are not data members and arrive at their defaults.
    ''' </summary>
    Public Property LastWidth As Integer
    Public Property _ComparsionImage As Bitmap
    Public Property Mode As Boolean
    <DataMember()>
    Public Property Type As AnalyticsClass1Type
    ''' <summary>
    ''' Numbering starts at 1, so an unset Type of 0 matches no member.
    ''' </summary>
    <DataContract([Namespace]:="Z")>
    Enum AnalyticsClass1Type
        <EnumMember()>
        LatenessAndEarlyCare = 1
        <EnumMember()>
        OverTime
        <EnumMember()>
        TotalTime
        <EnumMember()>
        ActivityAvg
        <EnumMember()>
        ActivityApps
        <EnumMember()>
        ActivitySites
        <EnumMember()>
        ActivityKeystrokes
        <EnumMember()>
        ActivityEmails
        <EnumMember()>
        UnproductiveAvg
        <EnumMember()>
        ProductiveAvg
    End Enum
    <DataMember()>
    Public Property AliasName As String
    <DataMember()>
    Public Property AliasID As Integer
    <DataMember()>
    Public Property GroupID As Integer
    <DataMember()>
    Public Property IsGroup As Boolean
    ''' <summary>
    ''' The prefix keeps a user and a group with the same number apart as keys.
    ''' </summary>
    Public ReadOnly Property IDForGrouping As String
        Get
            Select Case IsGroup
                Case False
                    Return "user" & AliasID
                Case True
                    Return "group" & AliasID
            End Select
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property GroupIDForGrouping As String
        Get
            If IsGroup Then Return Nothing
            ' Against Nothing, an Integer compares with 0, so GroupID 0 means no group. GroupID 5
            ' gives "group5", which matches that group's key.
            If GroupID <> Nothing Then
                Return "group" & GroupID
            End If
            Return Nothing
        End Get
    End Property
    <DataMember()>
    Public Property Value As Integer
    <DataMember()>
    Public Property ValueAvg As Integer
    <DataMember()>
    Public Property ValueMax As Integer
End Class
