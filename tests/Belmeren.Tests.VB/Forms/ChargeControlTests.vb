' Drives ChargeControl on a real form against the database. The constructor adds a distance
' pattern, and Host docks a control named "charge" in a shown form. Each test finds the inner
' number boxes by name and sets values as a user would. It then reads the computed fields, the
' ChargeChanged event or the control's ChargeTable.
Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class ChargeControlTests

        Private ReadOnly _patternId As Integer

        ''' <summary>A pattern charged by route distance: 1,000 yen for each 10 km begun.</summary>
        Public Sub New()
            Prepare()
            ' The next free pattern id is one above the highest, or 1 when the table is empty, so
            ' the new rows cannot join an existing pattern.
            _patternId = CInt(Scalar("select coalesce(max(pattern_id), 0) + 1 from m_ryoukin_kihon"))
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (@p0, 1, @p1, 10, 1000, 2)", _patternId, Unique("距離"))
        End Sub

        Private Shared Function Host() As Form
            Dim form As New Form With {.Size = New Drawing.Size(900, 700)}
            form.Controls.Add(New ChargeControl With {.Name = "charge", .Dock = DockStyle.Fill, .OperatorInfo = SignedIn})
            ' The form is shown so the control is created and live before the tests set its state.
            form.Show()
            Return form
        End Function

        <Fact>
        Public Sub TheBasePriceComesFromThePatternsRateAndTheTotalsFollow()
            Using form = Host()
                Dim control = Find(Of ChargeControl)(form, "charge")
                control.SetEditState(EditState.Edit)
                control.SetPattern(_patternId)
                control.TaxRate = 10D
                Dim changed As ChargeEventArgs = Nothing
                ' Keeps the last event args so the total they carried can be checked after the
                ' edit.
                AddHandler control.ChargeChanged, Sub(sender, e) changed = e

                ' Worked example: 25 km begins three 10 km units, so 3 × 1,000 = 3,000 for both
                ' base and sales; 10% tax is 300 and the total is 3,300.
                Find(Of ExGcNumber)(control, "numBase").Value = 25D

                Assert.Equal("km", control.Unit)
                Assert.Equal(3000D, Find(Of ExGcNumber)(control, "numPriceBase").Value.Value)
                Assert.Equal(3000D, Find(Of ExGcNumber)(control, "numPriceSales").Value.Value)
                Assert.Equal(300D, Find(Of ExGcNumber)(control, "numPriceTax").Value.Value)
                Assert.Equal(3300D, Find(Of ExGcNumber)(control, "numPriceTotal").Value.Value)
                Assert.Equal(3300D, changed.Total.Value)
                ' The basic row of the charge table must hold the typed 25 km and the computed
                ' 3,000 yen, not only the displayed boxes.
                Dim basic = control.ChargeTable.Select("ryoukin_kubun_id = " & CInt(PriceTypes.Basic)).Single()
                Assert.Equal(25D, CDec(basic("unit_size")))
                Assert.Equal(3000D, CDec(basic("price")))
            End Using
        End Sub

        <Fact>
        Public Sub AnOrdersSavedChargeIsShownWithTheTaxRateOfItsAccountDate()
            Dim code = Unique("C")
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, pattern_id, sakujo_flg, touroku_date, account_date) values (@p0, 10, 100, @p1, 0, now(), '2015-06-01')", code, _patternId)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            ' These are the order's saved charge rows: basic 12 units at 5,000, subtotal 5,000,
            ' tax 400 and total 5,400.
            Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, @p1, 12, 5000), (@p0, @p2, 0, 5000), (@p0, @p3, 0, 400), (@p0, @p4, 0, 5400)",
                    orderId, CInt(PriceTypes.Basic), CInt(PriceTypes.SalesSubtotalTF), CInt(PriceTypes.SalesTax), CInt(PriceTypes.Total))
            Using form = Host()
                Dim control = Find(Of ChargeControl)(form, "charge")
                control.SetEditState(EditState.Reference)

                control.SetData(orderId)

                ' The rate comes from the order's 2015 account date rather than any set rate; 400
                ' is 8% of 5,000.
                Assert.Equal(8D, control.TaxRate)
                Assert.Equal(12D, Find(Of ExGcNumber)(control, "numBase").Value.Value)
                Assert.Equal(5000D, control.PriceBase)
                Assert.Equal(400D, control.PriceTax)
                Assert.Equal(5400D, Find(Of ExGcNumber)(control, "numPriceTotal").Value.Value)
            End Using
        End Sub

        <Fact>
        Public Sub LeavingCancelModeShowsTheCustomerDiscountAgain()
            Using form = Host()
                Dim control = Find(Of ChargeControl)(form, "charge")
                control.SetEditState(EditState.Edit)
                control.SetPattern(_patternId)
                control.IsCancelMode = True
                ' Cancel mode is switched on and off before the discount is set. The test then
                ' checks that the discount box is filled again after cancel mode is left, even
                ' with no account set.
                control.IsCancelMode = False

                control.CustomerDiscount = 300D
                control.Account = Nothing

                Assert.Equal(300D, Find(Of ExGcNumber)(control, "numPriceCustomerDiscount").Value.Value)
            End Using
        End Sub

    End Class

End Namespace
