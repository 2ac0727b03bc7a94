Imports System.Runtime.Serialization
Imports common.Base

<DataContract([Namespace]:="Z")>
Public Class _Price
    ''' <summary>
    ''' Тип объекта цены
    ''' </summary>
    <DataMember()> Property ObjectType As _PriceObjectType
    ''' <summary>
    ''' ИД пользователя, для обoзначения перечня доступных печатающих устройств
    ''' </summary>
    <DataMember()> Property UserID As Integer
    ''' <summary>
    ''' ИД группы, для обозначения перечня доступных печатающих устройств
    ''' </summary>
    <DataMember()> Property GroupID As Integer
    ''' <summary>
    ''' Наименование печатающего устройства
    ''' </summary>
    <DataMember()> Property PrinterName As String
    ''' <summary>
    ''' Цена
    ''' </summary>
    <DataMember()> Property Price As Double

    ''' <summary>
    ''' Тип распространения цены (активна для всех или только для конкретного пользователя)
    ''' </summary>
    <DataMember()> Property UserOrGroupPriceType As _PriceUserOrGroupPriceType

    ''' <summary>
    ''' Not a DataMember, so Currency is not serialized and must be set on the receiving side.
    ''' </summary>
    Property Currency As String


    ''' <summary>
    ''' Caption per ObjectType, not serialized; e.g. TypePrinter, PrinterName "P1", Price 2,
    ''' Currency "X" gives "Принтер: P1. Цена: 2 X/страница".
    ''' </summary>
    ReadOnly Property ColName As String
        Get
            ' Any ObjectType not listed below yields an empty caption, not an error.
            Dim temp As String = ""
            Select Case ObjectType
                ' Price is formatted with the current culture, so decimals may differ between
                ' machines.
                Case _PriceObjectType.TypeAllPrinters : temp = "Все принтеры. Цена: " & Price & " " & Currency & "/страница"
                Case _PriceObjectType.TypeAllUsersOrGroup : temp = "Все пользователи/группы. Цена: " & Price & " " & Currency & "/страница"
                Case _PriceObjectType.TypeGroup : temp = "Группа пользователей. Цена: " & Price & " " & Currency & "/страница"
                Case _PriceObjectType.TypePrinter : temp = "Принтер: " & PrinterName & ". Цена: " & Price & " " & Currency & "/страница"
                Case _PriceObjectType.TypeUser : temp = "Пользователь. Цена: " & Price & " " & Currency & "/страница"
            End Select

            Return temp
        End Get
    End Property
End Class
