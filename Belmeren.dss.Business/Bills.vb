' Builds a one-bill collection for an order. The customer is loaded from the order's account, and
' the charge line of kind 49 supplies both present charge and present balance; every previous
' amount and the carry-over are zero.
Imports System.Collections.ObjectModel
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

Public MustInherit Class Bills

  Protected Sub New()

  End Sub

  Public Shared Function Create(order As Order) As ObservableCollection(Of Bill)
    Dim result As New ObservableCollection(Of Bill)

    Dim _customer As New BillCustomer
    _customer.AccountCode = Customer.Create(order.AccountId).Code

    ' FirstOrDefault yields 0 when the order has no such line, so the bill's amounts are then 0.
    Dim _amount = (From row As DataRow In order.ChargeTable
      Where row.ToInt32("ryoukin_kubun_id") = 49
      Select row.ToDecimal("price")).FirstOrDefault()

    Dim _bill As New Bill With {
      .Customer = _customer,
      .CarryOver = 0,
      .PresentBalance = _amount,
      .PresentCharge = _amount,
      .PreviousAdjustment = 0,
      .PreviousBalance = 0,
      .PreviousReceipt = 0
    }

    result.Add(_bill)

    Return result
  End Function
End Class
