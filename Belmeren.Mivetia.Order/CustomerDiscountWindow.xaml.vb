''' <summary>
''' The customer discount dialog that ChargeViewModel's DiscountCommand opens: it edits the order's Charge itself
''' (CustomerDiscountViewModel.Charge).
''' </summary>
Public Class CustomerDiscountWindow

    Private Sub OnCloseClick(sender As Object, e As RoutedEventArgs)
        Close()
    End Sub

End Class
