' Lets a bound grid sort by one property through BindingList's sort hooks: ApplySortCore reorders
' the items by that property's values, records the property and direction that the Core properties
' report, and raises a single Reset so bound views redraw.
Imports System.ComponentModel

''' <summary>
''' A BindingList that a bound grid can sort by one property, ascending or descending. The items
''' are reordered in place, so everyone holding the list sees the new order.
''' </summary>
Public Class SortableBindingList(Of T)
    Inherits BindingList(Of T)

    Private _sortProperty As PropertyDescriptor
    Private _sortDirection As ListSortDirection
    Private _isSorted As Boolean

    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return _isSorted
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return _sortProperty
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return _sortDirection
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        ' OrderBy is stable and uses the default object comparer, so the values must be comparable
        ' with one another; for example, 3, 1, 2 becomes 1, 2, 3, and descending reverses that to
        ' 3, 2, 1.
        Dim sorted As List(Of T) = Items.OrderBy(Function(item) prop.GetValue(item), Comparer(Of Object).Default).ToList()
        If direction = ListSortDirection.Descending Then sorted.Reverse()
        For i As Integer = 0 To sorted.Count - 1
            Items(i) = sorted(i)
        Next
        _sortProperty = prop
        _sortDirection = direction
        _isSorted = True
        ' Writing through Items raises no per-item events, so this one Reset makes bound views
        ' reread the whole list.
        OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        _isSorted = False
        _sortProperty = Nothing
    End Sub
End Class
