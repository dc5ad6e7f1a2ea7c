Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class OptionChargeFormTests

        ''' <summary>
        ''' xUnit builds a new instance for each test, so each test inserts its own two option
        ''' prices under new names and finds them by name.
        ''' </summary>
        Private ReadOnly _taxed As String = Unique("課税付加")
        Private ReadOnly _advance As String = Unique("立替付加")

        ''' <summary>Two option prices: 1,500 yen a km with tax, and 800 yen a time advanced without tax.</summary>
        Public Sub New()
            Prepare()
            ' One statement inserts both rows; @p0 and @p1 take the two names in order.
            Execute("insert into m_ryoukin_fuka (ryoukin_shubetsu_mei, fuka_ryoukin_kubun_id, fuka_suuryou_kubun_id, unit_name, price, sakujo_flg) values (@p0, 1, 2, 'km', 1500, 0), (@p1, 2, 1, '回', 800, 0)", _taxed, _advance)
        End Sub

        ''' <summary>
        ''' FindIndex gives -1 when no item has the name, and a SelectedIndex of -1 clears the
        ''' selection instead of failing. The count is set only after the option is chosen.
        ''' </summary>
        Private Shared Sub Choose(ByVal form As OptionChargeForm, ByVal name As String, ByVal count As Decimal)
            Dim box = Find(Of ComboBox)(form, "cboChargeType")
            box.SelectedIndex = box.Items.Cast(Of PriceOption)().ToList().FindIndex(Function(o) o.Name = name)
            Find(Of ExGcNumber)(form, "numCount").Value = count
        End Sub

        <Fact>
        Public Sub AddedOptionsArePricedAndGivenToTheChargeAsSalesAndAdvance()
            ' The rate is set before the screen opens, and the option totals are read from this
            ' same Charge after the screen has closed.
            Dim charge As New Charge With {.TaxRate = 10D}
            Open(New OptionChargeForm(charge), Sub(form)
            ' Edit, unlike Reference in the last test, leaves Add enabled.
            form.SetEditState(EditState.Edit)

            Choose(form, _taxed, 3D)
            Assert.True(Find(Of RadioButton)(form, "rdoUriage").Checked)
            Assert.True(Find(Of RadioButton)(form, "rdoDistance").Checked)
            ' 1,500 a km times 3 km is 4,500.
            Assert.Equal(4500D, Find(Of ExGcNumber)(form, "numPrice").Value.Value)
            Find(Of Button)(form, "btnAdd").PerformClick()
            Choose(form, _advance, 2D)
            Assert.True(Find(Of RadioButton)(form, "rdoTatekae").Checked)
            Find(Of Button)(form, "btnAdd").PerformClick()
            ' Each Add puts one row in the grid, so the two options give two rows.
            Assert.Equal(2, Find(Of DataGridView)(form, "grdOption").RowCount)
            End Sub)

            ' The taxed option lands in the sales total (4,500) and the advanced one apart from it
            ' (800 × 2 = 1,600).
            Assert.Equal(4500D, CDec(charge.PriceSalesOption))
            Assert.Equal(1600D, CDec(charge.PriceAdvanceOption))
            Assert.Equal(2, charge.PriceOptions.Count)
        End Sub

        <Fact>
        Public Sub TheChosenOptionShowsItsUnitName()
            Dim charge As New Charge With {.TaxRate = 10D}
            Open(New OptionChargeForm(charge), Sub(form)
                form.SetEditState(EditState.Edit)

                Choose(form, _taxed, 3D)
                Assert.Equal("km", Find(Of Control)(form, "txtUnit").Text)
            End Sub)
        End Sub

        <Fact>
        Public Sub OptionsAreOnlyShownWhenTheOrderIsNotEdited()
            Dim charge As New Charge With {.TaxRate = 10D}
            Open(New OptionChargeForm(charge), Sub(form)
                form.SetEditState(EditState.Reference)

                Assert.False(Find(Of Button)(form, "btnAdd").Enabled)
                Assert.False(Find(Of Button)(form, "btnDelete").Enabled)
                ' In Reference the combo stays enabled but read-only; ReadOnly is reached through
                ' the BizComboBox cast.
                Assert.True(Find(Of ComboBox)(form, "cboChargeType").Enabled AndAlso DirectCast(Find(Of Control)(form, "cboChargeType"), BizComboBox).ReadOnly)
            End Sub)
        End Sub

    End Class

End Namespace
