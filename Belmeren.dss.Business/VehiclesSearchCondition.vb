''' <summary>
''' Bundles the inputs of a vehicle search: text fields, an all-types flag, and the chosen options
''' and types, with no logic.
''' </summary>
Public NotInheritable Class VehiclesSearchCondition
    Public Property Code As String
    Public Property IsAllTypes As Boolean
    Public Property ModelNumber As String
    Public Property Name As String
    Public Property Number As String
    Public Property SelectedOptions As ObjectModel.ObservableCollection(Of VehicleOption)
    Public Property SelectedTypes As IEnumerable(Of VehicleType)
End Class
