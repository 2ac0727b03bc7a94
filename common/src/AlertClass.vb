''' <summary>
''' Marks the outer class for data contract serialization under namespace "Z"; only its members
''' tagged DataMember are serialized.
''' </summary>
<System.Runtime.Serialization.DataContract(Namespace:="Z")>
Public Class AlertClass
    <System.Runtime.Serialization.DataMember>
    Public Property TotalRecords As Integer
    <System.Runtime.Serialization.DataMember>
    Public Property StartFrom As Integer
    <System.Runtime.Serialization.DataMember>
    Public Property NumRecords As Integer
    <System.Runtime.Serialization.DataMember>
    Public Property HiddenNum As Integer 'количество спрятанных
    <System.Runtime.Serialization.DataMember>
    Public Property List() As List(Of AlertItem) = New List(Of AlertItem)
    Public Class AlertItem
        <System.Runtime.Serialization.DataMember>
        Public Property ID As Integer
        Public Property Hidden As Boolean
        <System.Runtime.Serialization.DataMember>
        Public Property AliasName As String
        <System.Runtime.Serialization.DataMember>
        Public Property AliasID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property [DateTime]() As DateTime
        <System.Runtime.Serialization.DataMember>
        Public Property ActivityID As Integer
        Public Property AlertDescription() As String
        <System.Runtime.Serialization.DataMember>
        Public Property AlertType() As common._AlertType
        ''' <summary>
        ''' Computed on every read from AlertType, so it follows any later change to AlertType and
        ''' holds no state of its own.
        ''' </summary>
        Public ReadOnly Property Rule As String
            Get
                Dim t As String
                Select Case AlertType
                    Case common._AlertType.WebsiteOrAppAnomaly
                        t = "Аномалии активности"
                    ' Lateness and EarlyCare share one label, so Rule alone cannot tell them
                    ' apart.
                    Case common._AlertType.Lateness, common._AlertType.EarlyCare
                        t = "Опозданиe/Ранний уход"
                    Case common._AlertType.Progul
                        t = "Прогул"
                    Case common._AlertType.NewLocation
                        t = "Геолокация"
                    Case common._AlertType.OverTime
                        t = "Сверхурочно"
                End Select
                ' Any AlertType value not listed above leaves t unassigned, so Rule returns
                ' Nothing for it.
                Return t
            End Get
        End Property
        Public Property DateTimeString() As String
        <System.Runtime.Serialization.DataMember>
        Public Property DecimalValue() As Decimal
        <System.Runtime.Serialization.DataMember>
        Public Property StringValue() As String
        <System.Runtime.Serialization.DataMember>
        Public Property Marker() As String
        Public Property AlertsCount() As Integer
    End Class
End Class
