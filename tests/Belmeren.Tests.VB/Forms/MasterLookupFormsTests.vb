Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    ''' <summary>
    ''' The constructor's Prepare call returns at once once an operator has signed in, so every test
    ''' class can call it; only the first call reads the settings and signs in.
    ''' </summary>
    <Collection("Database")>
    Public Class MasterLookupFormsTests

        Public Sub New()
            Prepare()
        End Sub

        <Fact>
        Public Sub TheCustomerGroupLookupReturnsTheChosenGroupsCode()
            ' A fresh code keeps this company apart from rows earlier runs left behind, so the
            ' search finds exactly one row.
            Dim code = Unique("G")
            Execute("insert into m_kaisha_code (kaisha_code, kaisha_mei, juusho1_id, juusho2, tel, current_flg, sakujo_flg) values (@p0, '検索テスト商事', 13, '千代田区1-1', '03-0000-0000', 1, 0)", code)
            ' Refer mode is set before Open; Open returns the closed screen, so DialogResult and
            ' KaishaCode are read after it has closed.
            Dim closed = Open(New KaishaSearchForm With {.EditModeType = BaseMasterForm.eEditModeType.Refer}, Sub(form)
                Find(Of ExGcTextBox)(form, "ctxtCompanyCD").Text = code
                ' Inside Answering, a message the search shows is answered OK instead of blocking
                ' the steps.
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                Assert.Equal(1, grid.RowCount)
                ' Only the row moves to 0 and the current cell index is kept, so the detail button
                ' acts on the one row found.
                grid.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(0, grid.CurrentCellPosition.CellIndex)

                Answering(Sub() Find(Of ExButton)(form, "cbtnDetail").PerformClick())
            End Sub)

            Assert.Equal(DialogResult.OK, closed.DialogResult)
            Assert.Equal(code, closed.KaishaCode)
        End Sub

        <Fact>
        Public Sub TheCancelFeeDialogKeepsThePatternsFeeAndItsTax()
            ' Deleting first leaves exactly one cancel fee row for pattern 0, whatever earlier
            ' runs stored, so the form must load 3000.
            Execute("delete from m_ryoukin_kihon where pattern_id = 0 and ryoukin_kbn_id = @p0", CInt(PriceTypes.Cancel))
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, unit_size, price) values (0, @p0, 0, 3000)", CInt(PriceTypes.Cancel))
            Open(New CancelForm(), Sub(form)
                Assert.Equal(3000D, Find(Of ExGcNumber)(form, "cnumCancelPrice").Value.Value)
                Find(Of ExGcNumber)(form, "cnumCancelPrice").Value = 2000D

                Answering(Sub() Find(Of ExButton)(form, "cbtnYes").PerformClick())

                Assert.Equal(DialogResult.Yes, form.DialogResult)
                Assert.Equal(2000D, form.CancelPrice)
                ' The expected tax uses the same Tax calculation at the server's date, so the test
                ' holds whatever rate is current.
                Dim rate = Belmeren.dss.Forms2.Tax.Create(Belmeren.Tools.Utilities.ServerDate.Now()).Rate
                Assert.Equal(Belmeren.dss.Forms2.Tax.Calculate(2000D, rate), form.SalesTax)
                ' The total is the edited price plus its tax, e.g. 2000 plus Tax.Calculate(2000,
                ' rate).
                Assert.Equal(2000D + form.SalesTax, form.TotalPrice)
            End Sub)
        End Sub

    End Class

End Namespace
