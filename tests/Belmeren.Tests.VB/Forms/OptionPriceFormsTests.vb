Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class OptionPriceFormsTests

        Public Sub New()
            Prepare()
        End Sub

        <Fact>
        Public Sub SearchListsTheOptionPricesWhoseNameStartsWithTheText()
            ' Unique appends 8 hex characters to the two-character prefix, so Substring(0, 6)
            ' below types the prefix plus 4 of them, a start only this row is expected to match.
            Dim name = Unique("付加")
            ' The two kubun ids inserted here are the ones shown as 課税 and 距離 in cells 03 and 04
            ' below.
            Execute("insert into m_ryoukin_fuka (ryoukin_shubetsu_mei, fuka_ryoukin_kubun_id, fuka_suuryou_kubun_id, unit_name, price, sakujo_flg) values (@p0, 1, 2, 'km', 1500, 0)", name)

            Open(New OptionPriceSearchForm(), Sub(form)
                Find(Of ExGcTextBox)(form, "ctxtPriceClass").Text = name.Substring(0, 6)
                Find(Of ExButton)(form, "btnSearch").PerformClick()

                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                Assert.Equal(1, grid.RowCount)
                ' Cells are read by their designer names: 02 holds the name, 03 the tax kind, 04
                ' the quantity kind.
                Assert.Equal(name, grid.Rows(0).Cells("textBoxCell02").Value)
                Assert.Equal("課税", grid.Rows(0).Cells("textBoxCell03").Value)
                Assert.Equal("距離", grid.Rows(0).Cells("textBoxCell04").Value)
                Assert.True(Find(Of ExButton)(form, "cbtnDetail").Enabled)
            End Sub)
        End Sub

        <Fact>
        Public Sub RegisteringANewOptionPriceStoresItAfterConfirmation()
            Dim name = Unique("登録")
            ' A message shown while the edit form opens fails the test in Open.
            Open(New OptionPriceEditForm(), Sub(form)
            Find(Of ExGcTextBox)(form, "ctxtPriceClass").Text = name
            Find(Of ExGcTextBox)(form, "ctxtUnit").Text = "回"
            Find(Of ExGcNumber)(form, "cnumPrice").Value = 2500D

            ' The confirmation is answered Yes; the returned captions show that the question was
            ' asked.
            Dim captions = Answering(Sub() Find(Of Button)(form, "cbtnRegist").PerformClick(), DialogResult.Yes)

            ' Matching regist_operator_id ties the stored row to the operator Open gave the
            ' screen.
            Assert.Equal(1, CInt(Scalar("select count(*) from m_ryoukin_fuka where ryoukin_shubetsu_mei = @p0 and price = 2500 and unit_name = '回' and regist_operator_id = @p1", name, SignedIn.OperatorId)))
            Assert.Contains(Belmeren.Tools.Utilities.Message.Caption.ConfirmRegister, captions)
            ' Registering closes or hides the form, so Open has nothing left to close.
            Assert.True(form.IsDisposed OrElse Not form.Visible)
            End Sub)
        End Sub

        <Fact>
        Public Sub ANameAlreadyInUseOrAMissingUnitIsRefused()
            Dim name = Unique("重複")
            ' A stored row with the same name makes the later registration a duplicate.
            Execute("insert into m_ryoukin_fuka (ryoukin_shubetsu_mei, fuka_ryoukin_kubun_id, fuka_suuryou_kubun_id, unit_name, price, sakujo_flg) values (@p0, 1, 1, '回', 100, 0)", name)
            Open(New OptionPriceEditForm(), Sub(form)
                Find(Of ExGcTextBox)(form, "ctxtPriceClass").Text = name
                ' The unit is left empty for the first attempt.
                Find(Of ExGcNumber)(form, "cnumPrice").Value = 100D

                Dim captions = Answering(Sub() Find(Of Button)(form, "cbtnRegist").PerformClick(), DialogResult.OK)
                ' The only dialog is the input warning, so the empty unit is refused without
                ' reaching the duplicate check.
                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.WarnInput}, captions)

                Find(Of ExGcTextBox)(form, "ctxtUnit").Text = "回"
                captions = Answering(Sub() Find(Of Button)(form, "cbtnRegist").PerformClick(), DialogResult.OK)
                ' With the unit filled, the duplicate name now gives the register error.
                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.ErrorRegister}, captions)

                ' Still one row: neither refused attempt stored anything.
                Assert.Equal(1, CInt(Scalar("select count(*) from m_ryoukin_fuka where ryoukin_shubetsu_mei = @p0", name)))
                ' The form is closed here with any question answered Yes, so Open finds it closed.
                Answering(Sub() form.Close(), DialogResult.Yes)
            End Sub)
        End Sub

    End Class

End Namespace
