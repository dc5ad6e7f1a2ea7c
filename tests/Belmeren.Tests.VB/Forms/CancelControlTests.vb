' Checks that CancelControl writes a typed cancellation fee into its bound Charge only while
' editable: each test hosts the control on a shown form, sets Cancel, then compares the Charge's
' fields with the control's.
Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Xunit
Namespace Forms

    Public Class CancelControlTests

        <Fact>
        Public Sub AnEditableFeeIsWrittenToTheChargeAndItsTotalsShown()
            Dim charge As New Charge With {.TaxRate = 10D}
            Using form As New Form(), control As New CancelControl With {.Charge = charge}
                form.Controls.Add(control)
                form.Show()
                ' Editability is switched on only after the control sits on a shown form; the
                ' second test leaves it off.
                control.IsEditable = True

                control.Cancel = 3000D

                Assert.Equal(3000D, charge.PriceCancel)
                Assert.Equal(charge.PriceTax, control.Tax)
                Assert.Equal(charge.PriceTotal, control.Total)
            End Using
        End Sub

        <Fact>
        Public Sub AReadOnlyFeeIsShownOnly()
            Dim charge As New Charge With {.TaxRate = 10D}
            Using form As New Form(), control As New CancelControl With {.Charge = charge}
                form.Controls.Add(control)
                form.Show()

                control.Cancel = 3000D

                Assert.Equal(3000D, control.Cancel)
                ' The shown fee does not reach the Charge, whose cancel price stays Nothing.
                Assert.Null(charge.PriceCancel)
            End Using
        End Sub

    End Class

End Namespace
