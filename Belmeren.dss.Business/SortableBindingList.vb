Imports System.ComponentModel

''' <summary>
''' 列見出しのクリックで並べ替えられるバインディングリストです。項目の公開プロパティの値で並べます。
''' </summary>
Public Class SortableBindingList(Of T)
    Inherits BindingList(Of T)

    Private _isSorted As Boolean
    Private _sortProperty As PropertyDescriptor
    Private _sortDirection As ListSortDirection

    ''' <summary>
    ''' BindingList keeps the given list as its Items, so sorting also reorders the caller's list.
    ''' </summary>
    Public Sub New(ByVal list As IList(Of T))
        MyBase.New(list)
    End Sub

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
        ' Sorting needs Items to be a List(Of T); if the constructor was given any other list
        ' type, this cast fails.
        Dim list = DirectCast(Me.Items, List(Of T))
        ' The default object comparer orders values through IComparable and puts Nothing before
        ' everything else.
        Dim valueComparer = Collections.Generic.Comparer(Of Object).Default
        list.Sort(Function(x, y)
                      Dim result = valueComparer.Compare(prop.GetValue(x), prop.GetValue(y))
                      ' Descending order just negates the ascending result.
                      Return If(direction = ListSortDirection.Ascending, result, -result)
                  End Function)
        _sortProperty = prop
        _sortDirection = direction
        _isSorted = True
        ' A Reset notice makes bound grids read every row again.
        OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    Protected Overrides Sub RemoveSortCore()
        ' Clearing the sort state leaves the items in their sorted order and raises no change
        ' notice.
        _isSorted = False
        _sortProperty = Nothing
    End Sub

End Class
