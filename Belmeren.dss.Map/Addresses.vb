''' <summary>
''' Sets IsChecked on each given address and, recursively, on all of its descendants.
''' </summary>
Public NotInheritable Class Addresses

    Public Shared Sub SetIsChecked(ByVal addresses As IEnumerable(Of Address), ByVal isChecked As Boolean)
        For Each item In addresses
            item.IsChecked = isChecked
            SetIsChecked(item.Children, isChecked)
        Next
    End Sub

End Class
