''' <summary>
''' The tax dialog that ChargeViewModel's TaxCommand opens: OK works the sales amount out of the tax-inclusive price
''' (TaxViewModel.Ok) and closes; cancel leaves the view model's result None.
''' </summary>
Public Class TaxCalculateWindow

    Private Sub OnOkClick(sender As Object, e As RoutedEventArgs)
        DirectCast(DataContext, TaxViewModel).Ok()
        Close()
    End Sub

End Class
