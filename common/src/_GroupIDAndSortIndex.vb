Imports System.Runtime.Serialization

''' <summary>
''' The contract name follows the class name, not the file name.
''' </summary>
<DataContract([Namespace]:="Z")>
Public Class _GroupIDAndSortIndex
    ''' <summary>
    ''' Ид группы
    ''' </summary>
    <DataMember()> Public Property GroupID As Integer
    ''' <summary>
    ''' Сортировка
    ''' </summary>
    <DataMember()> Public Property SortIndex As Integer
End Class
